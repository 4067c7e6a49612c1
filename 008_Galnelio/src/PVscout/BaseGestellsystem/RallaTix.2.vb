' Configures a RALLATIX mounting system. It keeps the chosen hook, carrier rail, base rail and
' clamp system in private fields. Once erzeugeIGestellsystem has built a one-layer, two-layer or
' insertion system into the base class's m_IGestellsystem, the Dachhaken, TraegerProfilArt and
' GrundProfilArt getters report that built system's values instead of the stored ones. Callers
' therefore set the properties first, for example through setzeStandardWerteFuerAllgemein or
' getDefaultGestellsystem, and then call erzeugeIGestellsystem or Initialize. Setting Klemmsystem
' also copies its module gap into both spacing fields. GestellsystemName turns the current rail,
' hook and manufacturer or layer count into a display name.
Imports RALLATIX.Artikel
Imports RALLATIX.Typ
Imports Galnelio.Artikel.Photovoltaik
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Typ

Namespace PVscout.BaseGestellsystem

    Partial Public Class RallaTix
        Inherits Dachzeichnung.BaseGestellsystem

#Region "Eigenschaften"

#Region "Öffentliche Einstellungseigenschaften"

#End Region

        ''' <summary>
        ''' Builds the display name from the current rail type and hook. Placeholders that cannot be
        ''' filled stay empty strings rather than Nothing, so String.Format always receives all
        ''' three arguments.
        ''' </summary>
        Public Overrides ReadOnly Property GestellsystemName As String
            Get
                Dim returnValue As String = ""
                Dim schiene As String = String.Empty
                ' This goes through the TraegerProfilArt getter, so after erzeugeIGestellsystem
                ' the name shows the built system's carrier rail, not the stored one.
                If Me.TraegerProfilArt IsNot Nothing Then
                    schiene = Me.TraegerProfilArt.ToString
                End If
                Dim typ As String = String.Empty
                ' The hook's name appears only when the hook is a RALLATIX Haken. Otherwise that
                ' placeholder stays empty.
                If Me.Dachhaken IsNot Nothing AndAlso TypeOf Me.Dachhaken Is Global.RALLATIX.Artikel.Haken Then
                    typ = CType(Me.Dachhaken, Global.RALLATIX.Artikel.Haken).ToString
                End If
                returnValue = ""
                ' Each branch fills the format placeholders in its own order. The manufacturer
                ' variant passes rail, manufacturer with a trailing space, then hook. The other
                ' variant passes the layer count first, then rail and hook.
                If Me.istHerstellerImNamen Then
                    returnValue = String.Format(Sprache.Sprache.getText(""), schiene, Me.Hersteller.ToString & " ", typ)
                Else
                    returnValue = String.Format(Sprache.Sprache.getText(""), Me.AnzahlSchienenLagen, schiene, typ)
                End If
                Return returnValue
            End Get
        End Property

        ''' <summary>
        ''' Returns the settings control type for this system as a Type, not an instance.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI As Type
            Get
                Return GetType(UserGestellsystemRALLATIX)
            End Get
        End Property

        ''' <summary>
        ''' Setzt die Allgemeingültigen Standardwerte 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub setzeStandardWerteFuerAllgemein()
            ' Writes only the stored fields. If a system is already built, the hook and rail
            ' getters keep reporting the built system's values until erzeugeIGestellsystem runs
            ' again.
            Me.Dachhaken = ModDatenbankRALLATIX.getDatabaseHakenRALLATIX("MPA 15EW")
            Me.TraegerProfilArt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("")
            Me.GrundProfilArt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("")
            ' Going through the Klemmsystem setter also resets both module spacings to this clamp
            ' system's gap.
            Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM
        End Sub


        ''' <summary>
        ''' Only a flat roof gets the general default values. For any other roof type the new
        ''' instance keeps its field defaults. In neither case is a system built yet.
        ''' </summary>
        Public Shared Function getDefaultGestellsystem(ByVal p_Dachart As Galnelio.Typ.Dachart) As RallaTix
            Dim mp As RallaTix
            mp = New RallaTix
            If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                mp.setzeStandardGestellsystem(0)
            End If

            Return mp
        End Function

        Public Property Dachhaken As Galnelio.Interface.Statik.IDachbefestigung
            Get
                ' The built system's Befestigungsmittel is converted back to IDachbefestigung, so
                ' the getter can return a different object than the one last set.
                Dim returnValue As Galnelio.Interface.Statik.IDachbefestigung = m_Dachhaken
                If Me.IGestellsystem IsNot Nothing Then
                    ' Once a system is built, its hook wins over the value set here, and the built
                    ' system must derive from BasisGestellRallaTix or this cast throws. A new hook
                    ' takes effect only at the next erzeugeIGestellsystem.
                    returnValue = CType(DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Befestigungsmittel, Galnelio.Interface.Statik.IDachbefestigung)
                End If
                Return returnValue
            End Get
            Set(ByVal value As Galnelio.Interface.Statik.IDachbefestigung)
                m_Dachhaken = value
            End Set
        End Property

        Public Property TraegerProfilArt As Global.RALLATIX.Typ.Schienentyp
            Get
                ' The built system's top rail takes precedence. The stored field is returned when
                ' no system is built, when the built system is none of the three RALLATIX
                ' variants, or when its rail is Nothing.
                If getIGestellsystemTraegerSchieneTyp() Is Nothing Then
                    Return m_TraegerProfilArt
                Else
                    Return getIGestellsystemTraegerSchieneTyp()
                End If
            End Get
            Set(ByVal value As Global.RALLATIX.Typ.Schienentyp)
                m_TraegerProfilArt = value
            End Set
        End Property

        Public Property GrundProfilArt As Global.RALLATIX.Typ.Schienentyp
            Get
                ' A value set here is stored, but it is shown only while no built system supplies
                ' a base rail.
                If getIGestellsystemGrundTraegerSchieneTyp() Is Nothing Then
                    Return m_GrundProfilArt
                Else
                    Return getIGestellsystemGrundTraegerSchieneTyp()
                End If
            End Get
            Set(ByVal value As Global.RALLATIX.Typ.Schienentyp)
                m_GrundProfilArt = value
            End Set
        End Property

        Public Property Klemmsystem As Global.RALLATIX.Typ.Klemmsystem
            Get
                ' Unlike the hook and rail properties, the clamp system is never read back from a
                ' built system.
                Return m_Klemmsystem
            End Get
            Set(ByVal value As Global.RALLATIX.Typ.Klemmsystem)
                m_Klemmsystem = value
                ' Setting Nothing keeps the previous spacings. Otherwise the horizontal and
                ' vertical gaps get the same value: a clamp system with a 20 mm gap gives 20 mm in
                ' each direction.
                If Not m_Klemmsystem Is Nothing Then
                    Me.m_AbstandPVModuleHorizontal_mm = getAbstand(m_Klemmsystem)
                    Me.m_AbstandPVModuleVertikal_mm = getAbstand(m_Klemmsystem)
                End If

            End Set
        End Property




        Public Property UnterstuetzterModultyp As ModulTyp
            Get
                Return Me.m_UnterstuetzterModultyp
            End Get
            Set(ByVal value As ModulTyp)
                Me.m_UnterstuetzterModultyp = value
            End Set
        End Property

        Public ReadOnly Property Hammerkopfschraube As Boolean
            Get
                ' Holds the flag last passed to erzeugeIGestellsystem. There is no setter, so only
                ' that call changes it, and Initialize passes the current value back in.
                Return m_HammerkopfSchraubeZwischenBFMundSchiene
            End Get
        End Property

        ''' <summary>
        ''' Copies each article field across to turn a RALLATIX rail into a PVscout rail.
        ''' </summary>
        Private Function konvertiereRallaTixSchieneZuGalnelioSchiene(p As Global.RALLATIX.Artikel.Schiene) As PVscout.Artikel.Schiene
            ' A new object is created on each call and filled field by field. A field added to
            ' either rail class is carried over only if it is also assigned here.
            Dim returnValue As New PVscout.Artikel.Schiene
            returnValue.Artikelnummer = p.Artikelnummer
            returnValue.Bezeichnung = p.Bezeichnung
            returnValue.Beschreibung = p.Beschreibung
            returnValue.Materialnummer = p.Materialnummer
            returnValue.Hersteller = p.Hersteller
            returnValue.Bruttogewicht_in_kg = p.Bruttogewicht_in_kg
            returnValue.Nettogewicht_in_kg = p.Nettogewicht_in_kg
            returnValue.Masseinheit = p.Masseinheit
            returnValue.Verpackungseinheit = p.Verpackungseinheit
            returnValue.Artikeltyp = p.Artikeltyp
            returnValue.Laenge_mm = p.Laenge_mm
            returnValue.Breite_mm = p.Breite_mm
            returnValue.Hoehe_mm = p.Hoehe_mm
            returnValue.ProfilTyp = p.ProfilTyp
            returnValue.Schienentyp = p.Schienentyp
            Return returnValue
        End Function
#End Region

#Region "Methoden"

        ''' <summary>
        ''' Builds one of three concrete systems from the stored settings and the load values, using
        ''' the first database entry for a missing hook or rail, and stores it in the base class. If
        ''' p_Art matches none of the three variants, Nothing is stored, which clears any earlier
        ''' system.
        ''' </summary>
        Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean, ByVal p_TrapezAktiv As Boolean)
            Dim haken As Global.RALLATIX.Artikel.Haken = Nothing
            Dim schienentyp As Global.RALLATIX.Typ.Schienentyp = Nothing
            Dim m_modul As Galnelio.Artikel.PVModul
            Dim m_Neigung As Decimal
            Dim m_Winddruck As Decimal
            Dim m_SchneelastAmBoden As Decimal

            Dim neuesGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem
            Dim ersteSchienenlage As Global.RALLATIX.Typ.Schienentyp = Nothing
            Dim zweiteSchienenlage As Global.RALLATIX.Typ.Schienentyp = Nothing

            neuesGestellsystem = Nothing
            ' The flag is stored before building, so Hammerkopfschraube reflects this call. Each
            ' constructor also receives it directly.
            Me.m_HammerkopfSchraubeZwischenBFMundSchiene = p_HammerkopfSchraubeZwischenBFMundSchiene

            ' Dachhaken must be a RALLATIX Haken or Nothing, since any other IDachbefestigung
            ' makes this conversion fail.
            haken = CType(Me.Dachhaken, Global.RALLATIX.Artikel.Haken)
            If Me.Dachhaken Is Nothing Then
                haken = ModDatenbankRALLATIX.getDatabaseHakenRALLATIX()(0)
            End If
            m_modul = p_modul
            m_Winddruck = p_Winddruck_kN_m2
            m_SchneelastAmBoden = p_SchneelastAmBoden_kN_m2
            m_Neigung = p_Neigung_Grad

            ' A missing carrier rail falls back to the first entry of the database rail list. The
            ' base rail below does the same, so both layers can end up with the same type.
            schienentyp = Me.TraegerProfilArt
            If schienentyp Is Nothing Then
                schienentyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp()(0)
            End If

            zweiteSchienenlage = Me.GrundProfilArt
            If zweiteSchienenlage Is Nothing Then
                zweiteSchienenlage = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp()(0)
            End If

            Dim einlagig As Boolean = False
            ' einlagig is true only for the ALUMINIUM_ELOXIERT clamp system. It is passed to every
            ' variant, whatever p_Art is.
            If Me.Klemmsystem = Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM_ELOXIERT Then
                einlagig = True
            End If

            ' A p_Art of Nothing also selects the one-layer system.
            If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then
                ' Einlagiges Klemmsystem
                ersteSchienenlage = zweiteSchienenlage
                If ersteSchienenlage Is Nothing AndAlso schienentyp IsNot Nothing Then
                    ersteSchienenlage = schienentyp
                End If
                ' Only the one-layer variant receives the roof construction and the trapezoid
                ' flag. The other two variants get neither.
                neuesGestellsystem = New PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem(haken, m_modul, m_Winddruck, m_SchneelastAmBoden, m_Neigung, ersteSchienenlage, p_Dachkonstruktion, einlagig, Me.Klemmsystem, p_HammerkopfSchraubeZwischenBFMundSchiene, p_TrapezAktiv)
            ElseIf p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then
                neuesGestellsystem = New PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem(haken, m_modul, m_Winddruck, m_SchneelastAmBoden, m_Neigung, einlagig, schienentyp, zweiteSchienenlage, Me.Klemmsystem, p_HammerkopfSchraubeZwischenBFMundSchiene)
            ElseIf p_Art = Galnelio.Typ.Gestellsystem.Einlegesystem Then
                ' The insertion system is built without the clamp system. It gets the same two
                ' rail choices as the two-layer system.
                neuesGestellsystem = New PVscout.Gestellsystem.RALLATIX.EinlegeSystem(haken, m_modul, m_Winddruck, m_SchneelastAmBoden, m_Neigung, einlagig, schienentyp, zweiteSchienenlage, p_HammerkopfSchraubeZwischenBFMundSchiene)
            End If
            ' The result is written straight into the base field, replacing any earlier system.
            ' The read-through getters pick it up via IGestellsystem.
            MyBase.m_IGestellsystem = neuesGestellsystem
        End Sub

        ''' <summary>
        ''' Replaces the built system as given. Dachhaken then casts it to BasisGestellRallaTix, so
        ''' it should derive from that class.
        ''' </summary>
        ''' <summary>Nummer der Montageart in der Auswahlliste der Oberfläche (ab 1).</summary>
        Public Property Montageart As Integer

        ''' <summary>Montage von der Vorderseite (Haken des Dialogs, von Initialize gesetzt).</summary>
        Public Property IstVorderseite As Boolean

        ''' <summary>
        ''' Legt das Gestell mit den Werten der Oberfläche an (UserGestellsystemRALLATIX.erstelleGestellsystemVonGUI):
        ''' merkt die Vorderseite und erzeugt die Variante wie erzeugeIGestellsystem; Trapezblech kommt aus der Dachzeichnung,
        ''' die Hammerkopfschraube bleibt, wie sie ist.
        ''' </summary>
        Public Sub Initialize(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachneigung As Integer, ByVal p_IstVorderseite As Boolean, ByVal p_IstZweilagig As Boolean)
            Me.IstVorderseite = p_IstVorderseite
            ' Reads the shared AktuelleDaten of the roof drawing at call time, so that data must
            ' already describe the current roof when this runs.
            Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, Me.Dachkonstruktion, Me.Hammerkopfschraube, PVscout.Dachzeichnung.DatenDachzeichnung.AktuelleDaten.Dachdeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
        End Sub

        ''' <summary>
        ''' Takes a system built elsewhere as it is, with no type check, and leaves the stored
        ''' settings and the screw flag untouched. Passing Nothing clears the current system.
        ''' </summary>
        Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            Dim neuesGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
            MyBase.m_IGestellsystem = neuesGestellsystem
        End Sub

        ''' <summary>
        ''' Returns Nothing when no system is built or when the built system is none of the three
        ''' RALLATIX variants. That Nothing is what makes TraegerProfilArt fall back to its field.
        ''' </summary>
        Private Function getIGestellsystemTraegerSchieneTyp() As Global.RALLATIX.Typ.Schienentyp
            Dim ersteSchienenlage As Global.RALLATIX.Typ.Schienentyp = Nothing

            If Me.IGestellsystem IsNot Nothing Then
                If TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem Then
                    ersteSchienenlage = DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem).SchienenTyp
                ElseIf TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then
                    ' The two-layer system keeps its top rail as ModulTraegerschienentyp, the insertion
                    ' system as EinlegeSchienenTyp.
                    ersteSchienenlage = DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).ModulTraegerschienentyp
                ElseIf TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlegeSystem Then
                    ersteSchienenlage = DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).EinlegeSchienenTyp
                End If
            End If

            Return ersteSchienenlage
        End Function

        ''' <summary>
        ''' The one-layer system has no second layer, so it yields Nothing here, and GrundProfilArt
        ''' then falls back to its stored field.
        ''' </summary>
        Private Function getIGestellsystemGrundTraegerSchieneTyp() As Global.RALLATIX.Typ.Schienentyp
            Dim zweiteSchienenlage As Global.RALLATIX.Typ.Schienentyp = Nothing

            If Me.IGestellsystem IsNot Nothing Then
                If TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then
                    zweiteSchienenlage = DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).GrundTraegerschienentyp
                ElseIf TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlegeSystem Then
                    zweiteSchienenlage = DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).GrundTraegerschienentyp
                End If
            End If

            Return zweiteSchienenlage
        End Function

#End Region

#Region "Von den Aufrufern abgeleitet"
        ' Die folgenden Mitglieder sind aus ihren Aufrufern geschrieben.
        Public Property istHerstellerImNamen As Boolean
        Public Property NurGrundschiene As Boolean
        Public Property SchienenHorizontal As Boolean
        Public Property ProduktDatenblattURL As String

        ' Aus den Aufrufern: Standardsystem setzen = die allgemeingültigen Standardwerte.
        Public Sub setzeStandardGestellsystem(ByVal p_Index As Integer)
            ' Every index gives the same general defaults.
            Me.setzeStandardWerteFuerAllgemein()
        End Sub

        ' Aus den Aufrufern: der Modulabstand, den das Klemmsystem vorgibt.
        Private Shared Function getAbstand(ByVal p_Klemmsystem As Global.RALLATIX.Typ.Klemmsystem) As Single
            ' The Klemmsystem setter uses this one gap for both the horizontal and the vertical
            ' spacing.
            Return p_Klemmsystem.SpaltZwischenDenModulen_mm
        End Function

        ' Aus den Aufrufern: die Dachkonstruktion der Seite, auf der das System liegt.
        Public ReadOnly Property ParentPage As Galnelio.Typ.Dachkonstruktion
            Get
                ' Returns the same value as Dachkonstruktion, which Initialize also passes into
                ' erzeugeIGestellsystem.
                Return Me.Dachkonstruktion
            End Get
        End Property

        ' Aus den Aufrufern: die Rahmenhöhe des Moduls in mm (nach ihr richtet sich die Inbusschraube).
        Private Shared Function PVModulbreite(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
            ' Returns the module's Dicke_mm converted to Single.
            Return CSng(p_PVModul.Dicke_mm)
        End Function

        Private Shared Function PVModulbreite(ByVal p_Koordinaten As ROKoordinaten) As Single
            ' This overload reads the grid width instead of module data.
            Return p_Koordinaten.Modulbreite_mm
        End Function

        Private Shared Function istModulhoeheUnbekannt(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
            ' A thickness of zero or less counts as unknown: 0 gives True, 35 gives False.
            Return p_PVModul.Dicke_mm <= 0
        End Function

        ' Aus den Aufrufern: die Rastermaße eines Moduls am Gestell; ohne Daten keine.
        Public Function getROKoordinaten(ByVal p_PVModul As Galnelio.Artikel.PVModul) As ROKoordinaten
            ' Returns Nothing in every case, so callers receive no grid values and must check for
            ' Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Holds only the module width, which the second PVModulbreite overload reads.
        ''' </summary>
        Public Class ROKoordinaten
            Public Property Modulbreite_mm As Single
        End Class
#End Region

    End Class

End Namespace
