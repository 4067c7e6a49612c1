' Holds the settings and geometry of a south-facing tilted rack system: a set of wind and terrain
' parameters, module spacing derived from the tilt angle, and a bill of materials built from a
' roof drawing. Geometry starts from the module height, which ModulAbmessungEffektiv_m projects by
' the cosine of the tilt. VertikalAbstand_m snaps the leftover of a 1.8 m pitch to 24 mm steps,
' and AbstandModulspitzeZuModulspitze adds the two. Assigning a module runs a width check and can
' open a dialog that swaps in the first available module that passes. ReadXmlSelect and WriteXml
' persist the same 19 parameters that the shared Equals compares.
Imports System.Xml

Namespace Renvotro.Gestellsystem
Partial Public Class TritonSuedAufstaenderung
    Inherits Basis
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

#Region "Variablen"
    ''' <summary>
    ''' Stored as an Integer, and ReadXmlSelect parses it with XmlConvert.ToInt32, so a saved value
    ''' with a fraction such as "10.5" makes loading throw a FormatException.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    Public Property HangabtriebskraftVernachlaessigbar As Boolean
        Get
            Return m_HangabtriebskraftVernachlaessigbar
        End Get
        Set(value As Boolean)
            m_HangabtriebskraftVernachlaessigbar = value
        End Set
    End Property

    ''' <summary>
    ''' Persisted under the element name "WiederkehrIntervall". XML names are case-sensitive, so
    ''' that spelling must stay identical in ReadXmlSelect and WriteXml, or saved files stop
    ''' restoring this value.
    ''' </summary>
    Public Property Wiederkehrintervall As Double
        Get
            Return m_Wiederkehrintervall
        End Get
        Set(value As Double)
            m_Wiederkehrintervall = value
        End Set
    End Property

    Public Property Topograhiebeiwert As Double
        Get
            Return m_Topograhiebeiwert
        End Get
        Set(value As Double)
            m_Topograhiebeiwert = value
        End Set
    End Property

    Public Property Haftreibungsbeiwert As Double
        Get
            Return m_Haftreibungsbeiwert
        End Get
        Set(value As Double)
            m_Haftreibungsbeiwert = value
        End Set
    End Property

    Public Property Referenzstaudruck As Double
        Get
            Return m_Referenzstaudruck
        End Get
        Set(value As Double)
            m_Referenzstaudruck = value
        End Set
    End Property

    ''' <summary>
    ''' Despite the Obsolete attribute, WriteXml still writes this value, ReadXmlSelect still reads
    ''' it, and Equals still compares it, so it remains part of the saved and compared state.
    ''' </summary>
    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")> _
    Public Property StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean
        Get
            Return m_StandortWeniger10kmVonGrenzeWz1u2Entfernt
        End Get
        Set(value As Boolean)
            m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = value
        End Set
    End Property

    ''' <summary>
    ''' Marked Obsolete but still persisted as "BasiswindgeschwindigkeitenWZ1U2_gemittelt" and still
    ''' compared in Equals, like the other two obsolete members.
    ''' </summary>
    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")> _
    Public Property BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean
        Get
            Return m_BasiswindgeschwindigkeitenWz1u2Gemittelt
        End Get
        Set(value As Boolean)
            m_BasiswindgeschwindigkeitenWz1u2Gemittelt = value
        End Set
    End Property

    <Obsolete("Diese Property kann nur benutzt werden wenn es für Polen Windlastzonen gibt.")> _
    Public Property Richtungsfaktor As Double
        Get
            Return m_Richtungsfaktor
        End Get
        Set(value As Double)
            m_Richtungsfaktor = value
        End Set
    End Property

    Public Property EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double
        Get
            Return m_EntfernungStandortZuNordseeBzwRingkobingFjord_km
        End Get
        Set(value As Double)
            m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = value
        End Set
    End Property

    Public Property GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double
        Get
            Return m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
        End Get
        Set(value As Double)
            m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = value
        End Set
    End Property

    Public Property LiegtSignifikanterGelaendeeinflussVor As Boolean
        Get
            Return m_LiegtSignifikanterGelaendeeinflussVor
        End Get
        Set(value As Boolean)
            m_LiegtSignifikanterGelaendeeinflussVor = value
        End Set
    End Property

    Public Property Gelaendefaktor As Double
        Get
            Return m_Gelaendefaktor
        End Get
        Set(value As Double)
            m_Gelaendefaktor = value
        End Set
    End Property

    Public Property GelaendeKorrekturfaktorStadtgebiet As Double
        Get
            Return m_GelaendeKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_GelaendeKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    Public Property Rauigkeitsfaktor As Double
        Get
            Return m_Rauigkeitsfaktor
        End Get
        Set(value As Double)
            m_Rauigkeitsfaktor = value
        End Set
    End Property

    Public Property RauigkeitsKorrekturfaktorStadtgebiet As Double
        Get
            Return m_RauigkeitsKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_RauigkeitsKorrekturfaktorStadtgebiet = value
        End Set
    End Property

    ''' <summary>
    ''' Saved and loaded under the element name "FaktorTurbulenzIntensitaet", not under the property
    ''' name. Keep that mapping if the property is renamed.
    ''' </summary>
    Public Property Turbulenzintensitaet As Double
        Get
            Return m_Turbulenzintensitaet
        End Get
        Set(value As Double)
            m_Turbulenzintensitaet = value
        End Set
    End Property

    Public Property TurbulenzKorrekturfaktorStadtgebiet As Double
        Get
            Return m_TurbulenzKorrekturfaktorStadtgebiet
        End Get
        Set(value As Double)
            m_TurbulenzKorrekturfaktorStadtgebiet = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Each read indexes element 0 of the list that GetDatabase_Schienentyp returns, so nothing in
    ''' this class ever picks any other rail type.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Renvotro.Typ.Schienentyp
        Get
            Return Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp()(0)
        End Get
    End Property

#Region " Properties Zwischenmethoden"
    ''' <summary>
    ''' Row pitch from one module tip to the next: the snapped gap plus the projected module height.
    ''' Example: a 1.65 m module at 10° gives a gap of 0.168 m and a projected height of 1.625 m, so
    ''' the pitch is about 1.793 m.
    ''' </summary>
    Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal
        Get
            Return CDec(Me.VertikalAbstand_m(p_Hochkant) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored tilt unchanged. The same value drives the cosine projection in
    ''' ModulAbmessungEffektiv_m, the gap in VertikalAbstand_m and the tangent in
    ''' getLaengeRueckblech_m.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return Me.m_AufstaenderungsWinkel
        End Get
    End Property

    Public Overrides Property Modul As Galnelio.Artikel.PVModul
        Get
            Return MyBase.Modul
        End Get
        Set(value As Galnelio.Artikel.PVModul)
            ' The base setter stores the value before the check. If the module is rejected, it
            ' stays assigned unless setPVModul replaces it. setPVModul writes MyBase.Modul
            ' directly, so the check does not run again from inside it.
            MyBase.Modul = value
            If Me.PVModulzugelassen(value) = False Then
                setPVModul()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Takes the drawing as Object and converts it implicitly. A Nothing drawing returns Nothing,
    ''' but a drawing without a demand list returns an empty list, so callers must handle both.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim Liste = New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        Dim Zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
        If Zeichnung Is Nothing Then Return Nothing
        Dim BedarfsListe = Zeichnung.BedarfsListe()
        If BedarfsListe Is Nothing Then Return Liste
        'maximale Modulanzahl ermitteln
        Dim maxNebeneinanderAnzahl As Integer = 0
        Dim maxModulAnzahl As Integer = 0
        If Zeichnung.ListePVModule IsNot Nothing Then
            maxNebeneinanderAnzahl = Zeichnung.ListePVModule.Count
        End If

        If Zeichnung.ListeModulfelder IsNot Nothing Then
            For Each Modulfeld As Galnelio.Dachzeichnung.Data.Modulfield In Zeichnung.ListeModulfelder
                maxModulAnzahl += Modulfeld.PVModuleNebeneinander
            Next
        End If

        Dim Unterkonstruktion As Galnelio.Artikel.Artikel = Nothing

        'Dachhaken
        If Me.Anstellwinkel_grad = 10 Then
            Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("51130-0")
            ' Each lookup in this method adds an item only when the database returns an article. A
            ' Nothing result skips that position without any message.
            If Unterkonstruktion IsNot Nothing Then
                ' Every item in this method uses the same leading -1, the third argument 1 and the
                ' drawing ID. Only the quantity and the article differ between items.
                Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (maxNebeneinanderAnzahl + maxModulAnzahl), 1, Unterkonstruktion, Zeichnung.ID))
            End If
        ElseIf Me.Anstellwinkel_grad = 15 Then
            Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("51130-2")
            If Unterkonstruktion IsNot Nothing Then
                Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (maxNebeneinanderAnzahl + maxModulAnzahl), 1, Unterkonstruktion, Zeichnung.ID))
            End If
        End If


        'Vorspannelemente
        Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("17390-0")
        If Unterkonstruktion IsNot Nothing Then
            ' Two elements per support taken from the demand list. For example, 10 supports give
            ' 20.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, (BedarfsListe.AnzahlAufstaenderungsStuetzen_St * 2), 1, Unterkonstruktion, Zeichnung.ID))
        End If

        'Laufschinen
        Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("17390-1")
        If Unterkonstruktion IsNot Nothing Then
            ' One rail per entry in ListePVModule. It uses the same count as the first summand of
            ' the hook quantity.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, maxNebeneinanderAnzahl, 1, Unterkonstruktion, Zeichnung.ID))
        End If

        'Dachhaken
        If Me.Anstellwinkel_grad = 10 Then
            ' A second hook article, also chosen by angle: 10 selects "51130-4" and 15 selects
            ' "51130-6". Its quantity is the ListePVModule count alone.
            Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("51130-4")
            If Unterkonstruktion IsNot Nothing Then
                Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, maxNebeneinanderAnzahl, 1, Unterkonstruktion, Zeichnung.ID))
            End If
        ElseIf Me.Anstellwinkel_grad = 15 Then
            Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("51130-6")
            If Unterkonstruktion IsNot Nothing Then
                Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, maxNebeneinanderAnzahl, 1, Unterkonstruktion, Zeichnung.ID))
            End If
        End If


        'mittelklemmen
        Unterkonstruktion = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("17390-7")
        If Unterkonstruktion IsNot Nothing Then
            ' The mid-clamp quantity is taken directly from the demand list and is not recomputed
            ' here.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, BedarfsListe.AnzahlMittelklemmen_St, 1, Unterkonstruktion, Zeichnung.ID))
        End If

        ' Items appear in a fixed order: hooks, pre-tension elements, rails, second hooks,
        ' mid-clamps. Any skipped lookup leaves a gap in that sequence rather than a placeholder.
        Return Liste
    End Function
#End Region

#Region " Properties Gestellsystem "

    ''' <summary>
    ''' The interface members in this region return constants. The overloads that take parameters
    ''' ignore them.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return 99999
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            ' Value in metres, like the other "_m" members.
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return 0.001D
        End Get
    End Property
#End Region

#Region " Properties Gestellsystem_Nicht_IMPLEMENTIERT "

    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Returns False for every roof construction, while QuermontageMoeglich returns True
            ' for every roof construction.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            ' A new SizeF is built on each call, so callers can change the result without
            ' affecting this class.
            Dim Dimension As New SizeF(9999, 9999)
            Return Dimension
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            Dim Dimension As New SizeF(3, 3)
            Return Dimension
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region " WechselrichterTyp"

    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Each access creates a fresh module-field object, so no state carries over between
            ' two reads of this property.
            Return New Renvotro.Modulfeld.TritonSuedAufstaenderung
        End Get
    End Property
#End Region

#Region " Properties GestellsystemEigenschaften "
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            ' A fixed 0.02 for both orientations.
            Return 0.02D
        End Get
    End Property

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' The width passes through unchanged and only the height is projected by cos(tilt).
            ' Example: 1.65 m at 10° gives 1.65 × 0.9848 ≈ 1.625 m. The result is narrowed to
            ' Single.
            Dim Aufstaenderung As New System.Drawing.SizeF(getModulBreite_m(p_Hochkant), CType(GetModulHoehe_m(p_Hochkant) * Math.Cos(CType(Me.Aufstaenderungswinkel_Grad, Double) * Math.PI / 180D), Single))
            Return Aufstaenderung
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Dim Aufstaenderung As Double
            ' The module height is read outside the Try, so an exception from GetModulHoehe_m is
            ' not turned into 0 here.
            Aufstaenderung = GetModulHoehe_m(p_Hochkant)

            Try
                ' Worked case, 1.65 m at 10°: 1.8 − 0.9848 × 1.65 = 0.1751 m, which is 175.07 mm.
                Dim C As Object = (1.8 - Math.Cos(getAlpha(Me.m_AufstaenderungsWinkel)) * Aufstaenderung) * 1000
                ' 175.07 / 24 = 7.29, which rounds to 7, and 7 × 24 / 1000 = 0.168 m. Math.Round
                ' on a Double rounds exact halves to even. Nothing clamps the result: a projected
                ' height above 1.8 m gives a negative gap, for example −0.072 m for 1.9 m at 10°.
                Return Math.Round(C / 24) * 24 / 1000
            Catch ex As Exception
                ' Any exception in the calculation yields a gap of 0, so the row pitch then equals
                ' the projected module height.
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Converts degrees to radians, for example 10 → 0.174533. getBeta and getGamma run the same
    ''' formula.
    ''' </summary>
    Private Shared Function getAlpha(anstellwinkel_grad As Decimal) As Decimal
        Return anstellwinkel_grad * System.Math.PI / 180D
    End Function

    Private Shared Function getBeta(neigung_grad As Decimal) As Decimal
        Return neigung_grad * System.Math.PI / 180D
    End Function

    Private Shared Function getGamma(einfallwinkel_grad As Decimal) As Decimal
        Return einfallwinkel_grad * System.Math.PI / 180D
    End Function

    ''' <summary>
    ''' The projected height times tan(tilt) equals the module height times sin(tilt). For 1.65 m at
    ''' 10°: 1.625 × 0.1763 ≈ 0.28652 m, rounded to 5 decimals.
    ''' </summary>
    Public Function getLaengeRueckblech_m(p_hochkant As Boolean) As Double
        Dim gradZuRad As Double = Math.PI / 180.0
        Return Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Me.Aufstaenderungswinkel_Grad * gradZuRad), 5)
    End Function

    ''' <summary>
    ''' No module counts as allowed, and so does a module without an article number. Any other
    ''' module passes only if its width is between 950 and 1000 mm, both limits included: 992 mm
    ''' passes, 1040 mm fails. The method is overridable, so a subclass can change what the Modul
    ''' setter accepts.
    ''' </summary>
    Protected Overridable Function PVModulzugelassen(p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        If p_PVModul IsNot Nothing Then
            If String.IsNullOrEmpty(p_PVModul.Artikelnummer) Then
                Return True
            Else
                If p_PVModul.Breite_mm >= 950 AndAlso p_PVModul.Breite_mm <= 1000 Then
                    Return True
                End If
            End If
            Return False
        End If
        Return True
    End Function
    Public Sub setPVModul()
        Try
            ' Every step runs only after the user answers Yes. On No, the rejected module that the
            ' setter already stored stays in place.
            If ModMsgBox.MsgBox(Galnelio.Sprache.Sprache.getText("Das von Ihnen gewählte Modul sowie Ihre Einstellungen (Laufschienenausrichtung, Laufschienenenabstand, Kragarmlänge) passen nicht zu unserer Standartaufbauvorlage. Sie können Ihr Modul noch frei in seinen Plaetzen verschieben um zu schauen ob Ihr Dach für das von Ihnen gewählte Maß passt. Sollte es nicht passen, setzen Sie bitte einen gröberen Schienenabstand. "), MsgBoxStyle.YesNo, "", 0, 0, 0) = MsgBoxResult.Yes Then
                ' A Nothing database ends the method with the current module unchanged.
                Dim Liste = ModPVscout.getPVModulDatabase()
                If Liste Is Nothing Then Exit Sub
                Dim i = 0
                Dim l_ModulVorher As Galnelio.Artikel.PVModul = MyBase.Modul
                ' Searches from index 0 until the current module exists and passes
                ' PVModulzugelassen. An unavailable entry sets the module to Nothing, which keeps
                ' the loop going. If the current module already passes, nothing is replaced. If no
                ' entry qualifies, the module set before stays.
                While (MyBase.Modul Is Nothing OrElse Me.PVModulzugelassen(MyBase.Modul) = False) AndAlso i < Liste.Count
                    ' IIf is an ordinary function, so both Liste(i) and Nothing are evaluated
                    ' before ArtikelIstVerfuegbar picks one.
                    MyBase.Modul = CType(IIf(Liste(i).ArtikelIstVerfuegbar, Liste(i), Nothing), Galnelio.Artikel.PVModul)
                    i += 1
                End While
                If MyBase.Modul Is Nothing OrElse Me.PVModulzugelassen(MyBase.Modul) = False Then
                    MyBase.Modul = l_ModulVorher
                    Exit Sub
                End If
                ' Reached only when a module that passes PVModulzugelassen is set, including one
                ' that was already in place before the loop. That module is then handed to the
                ' main dialog.
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, MyBase.Modul)
            End If
        Catch ex As Exception
            ' Any exception from the dialog, the database or the GUI update is only written to the
            ' console. The caller, including the Modul setter, continues as if nothing happened.
            Console.WriteLine("Es ist scheinbar ein Fehler aufgetreten")
            Console.WriteLine(ex.StackTrace)
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the smaller of 1.5 × height and half the width. Example: height 2 and width 20 give
    ''' min(3, 10) = 3.
    ''' </summary>
    Public Function cal_L1_m(p_dachHoehe_m As Double, p_dachBreite_m As Double) As Double
        If (1.5 * p_dachHoehe_m) > (p_dachBreite_m / 2) Then
            Return p_dachBreite_m / 2
        Else
            Return 1.5 * p_dachHoehe_m
        End If
    End Function
    Public Function cal_L2_m(p_dachHoehe_m As Double, p_dachBreite_m As Double) As Double
        ' Takes what is left of the half width after L1, capped at 1.5 × height. Width 20 gives
        ' min(3, 7) = 3. Width 8 gives L1 = 3 and L2 = min(3, 1) = 1.
        If (1.5 * p_dachHoehe_m) > (p_dachBreite_m / 2) - cal_L1_m(p_dachHoehe_m, p_dachBreite_m) Then
            Return p_dachBreite_m / 2 - cal_L1_m(p_dachHoehe_m, p_dachBreite_m)
        Else
            Return 1.5 * p_dachHoehe_m
        End If
    End Function
    Public Function cal_L3_m(p_dachHoehe_m As Double, p_dachBreite_m As Double) As Double
        ' The middle part is the width minus both pairs of L1 and L2, floored at 0. Width 20
        ' leaves 20 − 12 = 8. Width 8 leaves exactly 0.
        If p_dachBreite_m - (2 * (cal_L1_m(p_dachHoehe_m, p_dachBreite_m) + cal_L2_m(p_dachHoehe_m, p_dachBreite_m))) < 0 Then
            Return 0
        Else
            Return p_dachBreite_m - (2 * (cal_L1_m(p_dachHoehe_m, p_dachBreite_m) + cal_L2_m(p_dachHoehe_m, p_dachBreite_m)))
        End If
    End Function
    Public Function cal_L4_m(p_dachHoehe_m As Double, p_dachTiefe_m As Double) As Double
        ' Returns 3 × height when that is below the depth, and the depth otherwise. For example,
        ' height 2 and depth 10 give 6, and depth 5 gives 5.
        If (3 * p_dachHoehe_m) < p_dachTiefe_m Then
            Return 3 * p_dachHoehe_m
        Else
            Return p_dachTiefe_m
        End If
    End Function
    Public Function cal_L5_m(p_dachHoehe_m As Double, p_dachTiefe_m As Double) As Double
        If (3 * p_dachHoehe_m) < p_dachTiefe_m Then
            ' Takes the larger of 3 × height and the rest of the depth after L4. Depth 10 gives
            ' max(6, 4) = 6, and depth 20 gives max(6, 14) = 14. When 3 × height is not below the
            ' depth, the full depth is returned, as in L4.
            Return Math.Max(3 * p_dachHoehe_m, p_dachTiefe_m - cal_L4_m(p_dachHoehe_m, p_dachTiefe_m))
        Else
            Return p_dachTiefe_m
        End If
    End Function
    Public Function cal_L6_m(p_dachTiefe_m As Double) As Double
        Return p_dachTiefe_m
    End Function

#End Region

#Region " I/O "
    Public Overrides Function Copy() As Object
        ' Delegates to the constructor that takes an instance of this class. That constructor
        ' decides which values the copy receives.
        Return New TritonSuedAufstaenderung(Me)
    End Function

    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
        ' Dispatches on the element's local name. Each known element is consumed with
        ' ReadElementString and parsed with culture-invariant XmlConvert, so malformed text throws
        ' instead of defaulting. Unknown names go to the base class, whose result is returned
        ' unchanged.
        Select Case p_reader.LocalName
            Case "FaktorTurbulenzIntensitaet"
                Me.m_Turbulenzintensitaet = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "WiederkehrIntervall"
                Me.m_Wiederkehrintervall = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "StandortWeniger10KmVonGrenzeWZ1U2"
                Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case "Sonneneinfallswinkel_Grad"
                Me.m_SonnenEinfallswinkel_Grad = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "TurbulenzKorrekturfaktorStadtgebiet"
                Me.m_TurbulenzKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "LiegtSignifikanterGelaendeeinflussVor"
                Me.m_LiegtSignifikanterGelaendeeinflussVor = XmlConvert.ToBoolean(p_reader.ReadElementString())
            Case "Hangabtriebskraftvernachlaessigbar"
                Me.m_HangabtriebskraftVernachlaessigbar = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case "GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms"
                Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Rauigkeitsfaktor"
                Me.m_Rauigkeitsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "RauigkeitsKorrekturfaktorStadtgebiet"
                Me.m_RauigkeitsKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Topograhiebeiwert"
                Me.m_Topograhiebeiwert = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Haftreibungsbeiwert"
                Me.m_Haftreibungsbeiwert = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Gelaendefaktor"
                Me.m_Gelaendefaktor = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Referenzstaudruck"
                Me.m_Referenzstaudruck = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "Richtungsfaktor"
                Me.m_Richtungsfaktor = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "EntfernungStandortZuNordseeBzwRingkobingFjord_km"
                Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case "AufstaenderungsWinkel"
                ' Parsed as Int32, so a tilt saved with decimals cannot be read back.
                Me.m_AufstaenderungsWinkel = XmlConvert.ToInt32(p_reader.ReadElementString)
            Case "BasiswindgeschwindigkeitenWZ1U2_gemittelt"
                Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case "GelaendeKorrekturfaktorStadtgebiet"
                Me.m_GelaendeKorrekturfaktorStadtgebiet = XmlConvert.ToDouble(p_reader.ReadElementString)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        ' True means this class consumed the element, so the caller's reader has already moved
        ' past it.
        Return True
    End Function

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
        ' The base elements come first. The order here differs from the Select Case above, which
        ' is fine because reading matches by name, not by position.
        MyBase.WriteXml(writer)
        ' Each name written here must match a Case in ReadXmlSelect exactly, or the value is
        ' passed to the base reader on load and lost.
        writer.WriteElementString("AufstaenderungsWinkel", XmlConvert.ToString(Me.m_AufstaenderungsWinkel))
        writer.WriteElementString("Sonneneinfallswinkel_Grad", XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("Hangabtriebskraftvernachlaessigbar", XmlConvert.ToString(Me.m_HangabtriebskraftVernachlaessigbar))
        writer.WriteElementString("WiederkehrIntervall", XmlConvert.ToString(Me.m_Wiederkehrintervall))
        writer.WriteElementString("Topograhiebeiwert", XmlConvert.ToString(Me.m_Topograhiebeiwert))
        writer.WriteElementString("Haftreibungsbeiwert", XmlConvert.ToString(Me.m_Haftreibungsbeiwert))
        writer.WriteElementString("Referenzstaudruck", XmlConvert.ToString(Me.m_Referenzstaudruck))
        writer.WriteElementString("StandortWeniger10KmVonGrenzeWZ1U2", XmlConvert.ToString(Me.m_StandortWeniger10kmVonGrenzeWz1u2Entfernt))
        writer.WriteElementString("BasiswindgeschwindigkeitenWZ1U2_gemittelt", XmlConvert.ToString(Me.m_BasiswindgeschwindigkeitenWz1u2Gemittelt))
        writer.WriteElementString("Richtungsfaktor", XmlConvert.ToString(Me.m_Richtungsfaktor))
        writer.WriteElementString("EntfernungStandortZuNordseeBzwRingkobingFjord_km", XmlConvert.ToString(Me.m_EntfernungStandortZuNordseeBzwRingkobingFjord_km))
        writer.WriteElementString("GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms", XmlConvert.ToString(Me.m_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms))
        writer.WriteElementString("LiegtSignifikanterGelaendeeinflussVor", XmlConvert.ToString(Me.m_LiegtSignifikanterGelaendeeinflussVor))
        writer.WriteElementString("Gelaendefaktor", XmlConvert.ToString(Me.m_Gelaendefaktor))
        writer.WriteElementString("GelaendeKorrekturfaktorStadtgebiet", XmlConvert.ToString(Me.m_GelaendeKorrekturfaktorStadtgebiet))
        writer.WriteElementString("Rauigkeitsfaktor", XmlConvert.ToString(Me.m_Rauigkeitsfaktor))
        writer.WriteElementString("RauigkeitsKorrekturfaktorStadtgebiet", XmlConvert.ToString(Me.m_RauigkeitsKorrekturfaktorStadtgebiet))
        writer.WriteElementString("FaktorTurbulenzIntensitaet", XmlConvert.ToString(Me.m_Turbulenzintensitaet))
        writer.WriteElementString("TurbulenzKorrekturfaktorStadtgebiet", XmlConvert.ToString(Me.m_TurbulenzKorrekturfaktorStadtgebiet))
    End Sub
    Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
        Dim O1 As TritonSuedAufstaenderung
        Dim O2 As TritonSuedAufstaenderung
        ' The base comparison must succeed first. If p1 is not of this class, the result of
        ' Basis.Equals decides alone.
        If Not Basis.Equals(p1, p2) Then Return False
        If TypeOf p1 Is TritonSuedAufstaenderung Then
            O1 = p1
        Else
            Return True
        End If
        ' Only p1's type is tested. p2 is then converted to this class as well.
        O2 = p2
        ' Compares the same 19 values that WriteXml persists. Double fields use exact <>
        ' comparison, so values that differ only by rounding, such as 0.1 + 0.2 and 0.3, count as
        ' different.
        If O1.Aufstaenderungswinkel_Grad <> O2.Aufstaenderungswinkel_Grad Then Return False
        If O1.Sonneneinfallswinkwel_Grad <> O2.Sonneneinfallswinkwel_Grad Then Return False
        If O1.HangabtriebskraftVernachlaessigbar <> O2.HangabtriebskraftVernachlaessigbar Then Return False
        If O1.Wiederkehrintervall <> O2.Wiederkehrintervall Then Return False
        If O1.Topograhiebeiwert <> O2.Topograhiebeiwert Then Return False
        If O1.Haftreibungsbeiwert <> O2.Haftreibungsbeiwert Then Return False
        If O1.Referenzstaudruck <> O2.Referenzstaudruck Then Return False
        If O1.StandortWeniger10kmVonGrenzeWz1u2Entfernt <> O2.StandortWeniger10kmVonGrenzeWz1u2Entfernt Then Return False
        If O1.BasiswindgeschwindigkeitenWz1u2Gemittelt <> O2.BasiswindgeschwindigkeitenWz1u2Gemittelt Then Return False
        If O1.Richtungsfaktor <> O2.Richtungsfaktor Then Return False
        If O1.EntfernungStandortZuNordseeBzwRingkobingFjord_km <> O2.EntfernungStandortZuNordseeBzwRingkobingFjord_km Then Return False
        If O1.GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms <> O2.GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms Then Return False
        If O1.LiegtSignifikanterGelaendeeinflussVor <> O2.LiegtSignifikanterGelaendeeinflussVor Then Return False
        If O1.Gelaendefaktor <> O2.Gelaendefaktor Then Return False
        If O1.GelaendeKorrekturfaktorStadtgebiet <> O2.GelaendeKorrekturfaktorStadtgebiet Then Return False
        If O1.Rauigkeitsfaktor <> O2.Rauigkeitsfaktor Then Return False
        If O1.RauigkeitsKorrekturfaktorStadtgebiet <> O2.RauigkeitsKorrekturfaktorStadtgebiet Then Return False
        If O1.Turbulenzintensitaet <> O2.Turbulenzintensitaet Then Return False
        If O1.TurbulenzKorrekturfaktorStadtgebiet <> O2.TurbulenzKorrekturfaktorStadtgebiet Then Return False
        Return True
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Calls the shared two-argument overload with Me as p1, so an instance of this class
        ' always takes the field-by-field path.
        Return Equals(Me, obj)
    End Function
#End Region

End Class
End Namespace
