' Holds the Calnovia mounting system's settings and its part-list entry point. WriteXml writes
' those settings as one fixed sequence of elements, with each nested object in a wrapper element
' that is omitted when the object is Nothing. berechneStueckliste picks one roof drawing by ID and
' hands it to the single-drawing overload. The default-value methods preset support, hook, clamp,
' rail profile and wood screw by looking up catalogue entries by key. Most of the remaining
' members are plain auto-properties or thin wrappers over the partial class's fields.
Imports System.Xml
Imports Galnelio.Typ
Imports Galnelio.Interface.Statik
Imports Calnovia.Typ


Namespace PVscout.BaseGestellsystem
    Partial Public Class Calnovia
        Inherits PVscout.Dachzeichnung.BaseGestellsystem

        'Dachhaken

#Region "Properties zum uebernehmen"

        ''' <summary>
        ''' Writes child elements in a fixed order into whatever element the caller has opened.
        ''' Scalars are written with ToString, so numbers use the current culture's format. Each
        ''' nested object gets a wrapper element, and its own WriteXml fills the inside.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

            ' Only set when an IGestellsystem is present, to record its runtime type.
            Dim gestellsystemTyp As Type

            ' These four scalars are always written, even when they still hold default values.
            writer.WriteElementString("AbstandPVModuleHorizontal_mm", m_AbstandPVModuleHorizontal_mm.ToString)
            writer.WriteElementString("AbstandPVModuleVertikal_mm", m_AbstandPVModuleVertikal_mm.ToString)
            writer.WriteElementString("Anstellwinkel_grad", m_Anstellwinkel_grad.ToString)
            writer.WriteElementString("AnzahlSchienenLagen", m_AnzahlSchienenLagen.ToString)

            ' Optional parts are skipped entirely when Nothing, so a reader must accept a missing
            ' element, not an empty one.
            If m_Dachhaken IsNot Nothing Then
                writer.WriteStartElement("Dachhaken")
                m_Dachhaken.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("Bezeichnung", Me.Bezeichnung)
            writer.WriteElementString("KlickTop", m_KlickTop.ToString)
            If m_Klemmsystem IsNot Nothing Then
                writer.WriteStartElement("Klemmsystem")
                m_Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' The element name differs from the member: Dacheindeckung is stored under
            ' "Befestigungsmittel".
            If m_CalnoviaDacheindeckung IsNot Nothing Then
                writer.WriteStartElement("Befestigungsmittel")
                m_CalnoviaDacheindeckung.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If m_Holzschraube IsNot Nothing Then
                writer.WriteStartElement("Holzschraube")
                m_Holzschraube.writeXML(writer)
                writer.WriteEndElement()
            End If
            If m_TraegerProfilArt IsNot Nothing Then
                writer.WriteStartElement("TraegerProfilArt")
                m_TraegerProfilArt.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If m_TraegerProfilArtGt IsNot Nothing Then
                writer.WriteStartElement("TraegerProfilArtGt")
                m_TraegerProfilArtGt.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If m_Stuetze IsNot Nothing Then
                writer.WriteStartElement("Stuetze")
                m_Stuetze.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("StuetzenAbstand_m", m_StuetzenAbstand_m.ToString)
            ' The element name "StuetzenbreiteAdapter_m" carries the m_StuetzenBreite_m value.
            writer.WriteElementString("StuetzenbreiteAdapter_m", m_StuetzenBreite_m.ToString)
            writer.WriteElementString("Schiene6MeterVerwenden", m_Schiene6MeterVerwenden.ToString)
            ' The enum is stored as its integer value, while HakenVariante further down is stored
            ' by member name.
            writer.WriteElementString("UnterstuetzteModulType", CInt(m_UnterstuetzterModultyp).ToString)
            writer.WriteElementString("MitSchneefang", Me.MitSchneefang.ToString)
            writer.WriteElementString("MitErdung", Me.MitErdung.ToString)
            writer.WriteElementString("RapidKlemmeVerwenden", m_RapidKlemmeVerwenden.ToString)
            writer.WriteElementString("KralleKlemmeVerwenden", m_KralleKlemmeVerwenden.ToString)
            writer.WriteElementString("MitKabelkanal", Me.MitKabelkanal.ToString)
            writer.WriteElementString("MitDachhakenUnterlage", Me.MitDachhakenUnterlage.ToString)
            writer.WriteElementString("MitWindsogsicherung", Me.MitWindsogsicherung.ToString)
            writer.WriteElementString("MitKlemmenVormontiert", Me.MitKlemmenVormontiert.ToString)

            ' Because this member is typed as an interface, the element's Typ attribute carries
            ' the assembly-qualified name of the concrete class.
            If m_IGestellsystem IsNot Nothing Then
                writer.WriteStartElement("Gestellsystem")
                gestellsystemTyp = m_IGestellsystem.GetType
                writer.WriteAttributeString("Typ", gestellsystemTyp.AssemblyQualifiedName)
                m_IGestellsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.SchnittstelleStatik IsNot Nothing Then
                writer.WriteStartElement("SchnittstelleStatik")
                Me.SchnittstelleStatik.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Lastannahmen IsNot Nothing Then
                writer.WriteStartElement("Lastannahmen")
                Me.Lastannahmen.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' Enum.GetName turns the variant into its member name, for example "Rapid" after
            ' setzeStandardWerteFuerIxdalin.
            writer.WriteElementString("HakenVariante", [Enum].GetName(GetType(Global.Calnovia.Artikel.Haken.Variante), m_HakenVariante))
            writer.WriteElementString("Druckspannungsfestigkeit_Nmm", Me.Druckspannungsfestigkeit_Nmm.ToString)

            ' Auflastberechnung is the last element, written only when set.
            If Me.Auflastberechnung IsNot Nothing Then
                writer.WriteStartElement("Auflastberechnung")
                Me.Auflastberechnung.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub


#End Region

        ''' <summary>
        ''' Finds the roof drawing whose ID equals p_DachID and delegates to the overload that takes
        ''' a single drawing and the field ID. The bill is handed on or returned unchanged; this
        ''' method never replaces it itself.
        ''' </summary>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' With no drawing list, the bill comes back exactly as passed in.
            If r_DachDaten Is Nothing Then Return r_bill

            Dim dt As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

            ' Linear search that stops at the first match, so with duplicate IDs, e.g. IDs 3, 7, 7
            ' and p_DachID = 7, the second entry is used.
            For Each dc As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten

                If dc.ID = p_DachID Then
                    dt = dc
                    Exit For
                End If

            Next

            ' An unknown roof ID leaves the bill unchanged instead of failing.
            If dt Is Nothing Then Return r_bill

            ' Resolves to the overload taking one Dachzeichnung, since dt has that type.
            Return berechneStueckliste(dt, p_FeldID, r_bill)

        End Function


#Region "setzeStandardWerte"

        ''' <summary>
        ''' Builds a display name from a localized format text. The KlickTop format gets screw,
        ''' clamp system with " KT" appended, and hook description; the other format gets support
        ''' height in mm, screw, and hook description.
        ''' </summary>
        Public Overrides ReadOnly Property GestellsystemName() As String
            Get
                Dim Output As String
                Dim hakenText As String
                Dim dh As String = String.Empty
                ' Without a wood screw, the screw placeholder is filled with an empty string.
                If Me.Holzschraube IsNot Nothing Then
                    dh = Me.Holzschraube.Bezeichnung
                End If
                hakenText = String.Empty
                ' Only a fastening that is a Calnovia Haken article provides a description. Any
                ' other IDachbefestigung leaves the hook text empty.
                If Me.Dachhaken IsNot Nothing Then
                    If TypeOf Me.Dachhaken Is Global.Calnovia.Artikel.Haken Then
                        hakenText = CType(Me.Dachhaken, Global.Calnovia.Artikel.Haken).Beschreibung
                    End If
                End If
                Output = ""
                ' In the KlickTop branch Klemmsystem must be set, because ToString is called on it
                ' directly.
                If Me.KlickTop Then
                    Output = String.Format(Galnelio.Sprache.Sprache.getText("GestellsystemNameKlickTop"), dh, Me.Klemmsystem.ToString & " KT", hakenText)
                Else
                    Output = String.Format(Galnelio.Sprache.Sprache.getText("GestellsystemName"), Me.Stuetzenhoehe_mm, dh, hakenText)
                End If
                Return Output
            End Get
        End Property

        ''' <summary>
        ''' Chooses the settings screen type: the Auslastung variant only for a flat roof while that
        ''' view is enabled, the plain Calnovia screen in every other case.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI() As Type
            Get
                ' Dachart is checked for Nothing first, so an unset roof type falls through to the
                ' plain screen.
                If Me.Dachart IsNot Nothing AndAlso Me.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                    If istAuslastungVerfuegbar() Then
                        Return GetType(UserGestellsystemCalnoviaAuslastung)
                    End If
                    Return GetType(UserGestellsystemCalnovia)
                End If
                Return GetType(UserGestellsystemCalnovia)
            End Get
        End Property

        Public Sub New()
            ' The manufacturer enum member's name is passed as the base class's identifier string.
            MyBase.New(PVscout.Gestellsystem.Hersteller.Calnovia.ToString())
        End Sub

        ''' <summary>
        ''' legt neues Gestellsystem mit Ihren Komponenten und Standard Distanznutzung an
        ''' </summary>
        ''' <param name="p_PVModul"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Only runs the parameterless constructor, so the resulting object is the same as from
            ' New().
            Me.New()
        End Sub

        ''' <summary>
        ''' Presets the Ixdalin defaults: support looked up by key, Rapid hook variant with RAPID
        ''' clamps, SOLO_05 for both rail profiles, and the standard wood screw. Dachhaken and all
        ''' other settings are left as they were.
        ''' </summary>
        Public Sub setzeStandardWerteFuerIxdalin()
            Dim Profilart As String

            ' The key is a catalogue lookup name passed as is to Stuetze.getStuetze.
            Profilart = "StpTraeg6000"
            Me.Stuetze = Global.Calnovia.Artikel.Stuetze.getStuetze(Profilart)

            Me.HakenVariante = Global.Calnovia.Artikel.Haken.Variante.Rapid
            Me.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.RAPID
            Me.TraegerProfilArtGt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05

            Profilart = "StdHolzschraube"
            Me.Holzschraube = Global.Calnovia.Artikel.Schraube.getSchraube(Profilart)
        End Sub

        ''' <summary>
        ''' Same pattern as setzeStandardWerteFuerIxdalin but for trapezoid roofs: a different
        ''' support key, the Standard hook variant and ALUMINIUM clamps. Profiles and screw are the
        ''' same.
        ''' </summary>
        Public Sub setzeStandardWerteTrapezFuerIxdalin()
            Dim Profilart As String

            Profilart = "StpTraeg8000"
            Me.Stuetze = Global.Calnovia.Artikel.Stuetze.getStuetze(Profilart)

            Me.HakenVariante = Global.Calnovia.Artikel.Haken.Variante.Standard
            Me.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.ALUMINIUM
            Me.TraegerProfilArtGt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05

            Profilart = "StdHolzschraube"
            Me.Holzschraube = Global.Calnovia.Artikel.Schraube.getSchraube(Profilart)
        End Sub

        Public Sub setzeStandardWerteFuerRenriza()

        End Sub

        ''' <summary>
        ''' Returns a freshly constructed system. The roof type only changes the tilt.
        ''' </summary>
        Public Shared Function getDefaultGestellsystem(ByVal p_Dachart As Galnelio.Typ.Dachart) As Calnovia

            Dim gs As New Calnovia

            ' Only a flat roof gets tilt 0, written through Neigung_grad into Anstellwinkel_grad.
            ' Every other roof type keeps the constructor's value.
            If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                gs.Neigung_grad = 0
            End If
            Return gs

        End Function

#End Region


#Region "Properties zum uebernehmen"

        ''' <summary>
        ''' Typed as the general fastening interface. GestellsystemName only reads a description
        ''' from it when it is a Calnovia Haken.
        ''' </summary>
        Public Property Dachhaken() As Galnelio.Interface.Statik.IDachbefestigung
            Get
                Return m_Dachhaken
            End Get
            Set(ByVal value As Galnelio.Interface.Statik.IDachbefestigung)
                m_Dachhaken = value
            End Set
        End Property

        ''' <summary>
        ''' Profile of the module-carrying rail. When Nothing, SchieneEinlagig and istSolo_05 fall
        ''' back as described there.
        ''' </summary>
        Public Property TraegerProfilArt() As Global.Calnovia.Typ.TraegerProfilArt
            Get
                Return m_TraegerProfilArt
            End Get
            Set(ByVal value As Global.Calnovia.Typ.TraegerProfilArt)
                m_TraegerProfilArt = value
            End Set
        End Property

        ''' <summary>
        ''' Profile of the base rail, read by SchieneZweilagig.
        ''' </summary>
        Public Property TraegerProfilArtGt() As Global.Calnovia.Typ.TraegerProfilArt
            Get
                Return m_TraegerProfilArtGt
            End Get
            Set(ByVal value As Global.Calnovia.Typ.TraegerProfilArt)
                m_TraegerProfilArtGt = value
            End Set
        End Property

#End Region

        ''' <summary>Die Ausstattungswahl des Systems, wie WriteXml sie schreibt.</summary>
        Public Property MitSchneefang As Boolean
        Public Property MitErdung As Boolean
        Public Property MitKabelkanal As Boolean
        Public Property MitDachhakenUnterlage As Boolean
        Public Property MitWindsogsicherung As Boolean
        Public Property MitKlemmenVormontiert As Boolean

        ' Die Vorgaben, die erzeugeIGestellsystem an das Klemmsystem weitergibt.
        ''' <summary>Der Schienentyp der Modulträgerschiene: der des gewählten Trägerprofils, ohne Wahl der des Standardprofils SOLO_05 (wie setzeStandardWerte… es setzen).</summary>
        Public ReadOnly Property SchieneEinlagig As Global.Calnovia.Typ.Schienentyp
            Get
                ' If() returns the first operand unless it is Nothing. An unset profile therefore
                ' yields SOLO_05's rail type, while a set SOLO_PLUS yields its own.
                Return If(Me.TraegerProfilArt, Global.Calnovia.Typ.TraegerProfilArt.SOLO_05).getSchienentyp()
            End Get
        End Property
        ''' <summary>Der Schienentyp der Grundschiene (zweilagig): der des Trägerprofils der Grundschiene.</summary>
        Public ReadOnly Property SchieneZweilagig As Global.Calnovia.Typ.Schienentyp
            Get
                ' Uses the same SOLO_05 fallback as SchieneEinlagig when no base-rail profile is
                ' set.
                Return If(Me.TraegerProfilArtGt, Global.Calnovia.Typ.TraegerProfilArt.SOLO_05).getSchienentyp()
            End Get
        End Property
        Public Property VerbindetSimsMitDach As Boolean
        Public Property VerbindetZwischensimsMitDach As Boolean
        Public Property VerbindetFirstMitDach As Boolean
        Public Property VerbindetTraufeMitDach As Boolean
        Public Property MitFirstAnpassung As Boolean
        Public Property MitTraufenAnpassung As Boolean
        Public Property ModuleAufFolie As Boolean
        Public Property ModuleAufPappe As Boolean
        Public Property AnzahlPfetten As Decimal

#Region "Von den Aufrufern abgeleitet"
        ' Die folgenden Mitglieder sind aus ihren Aufrufern geschrieben (Bildschirme, XML, Stückliste).
        Public Property Bezeichnung As String
        Public Property SchnittstelleStatik As System.Xml.Serialization.IXmlSerializable
        Public Property Lastannahmen As System.Xml.Serialization.IXmlSerializable
        Public Property Auflastberechnung As System.Xml.Serialization.IXmlSerializable
        Public Property Druckspannungsfestigkeit_Nmm As Decimal
        Public Property Stuetzenhoehe_mm As Decimal
        Public Property Farbe As String
        Public Property Schwarz As Boolean
        Public Property Schneelastzuschlag_kg_m2 As Decimal
        Public Property Windsogzuschlag_kg_m2 As Decimal
        Public Property ZugabeAnStirnseiteVertikaleSchienen_mm As Decimal
        Public Property ZugabeAnStirnseiteHorizontaleSchienen_mm As Decimal
        Public Property AbstandBefestigungspunkteHorizontal_mm As Decimal
        Public Property AbstandBefestigungspunkteVertikal_mm As Decimal
        Public Property HakengroesseVorschrieben As Boolean
        Public Property Gestellsystem As Galnelio.Typ.Gestellsystem
        Public Property SchrauberVerwenden As Boolean
        Public Property AnstellwinkelInGradOderSchienenhoeheInMm As Decimal
        Public Property istOhneZubehoer As Boolean
        Public Property istStandardSchienensystem As Boolean
        Public Property istSpezialSchienensystem As Boolean
        Public Property istAlternativSchienensystem As Boolean
        Public Property mitQuerschiene As Boolean
        ''' <summary>
        ''' Created together with the instance, so it is not Nothing unless a caller assigns
        ''' Nothing.
        ''' </summary>
        Public Property Schienensystem As New SchienensystemArtikelnummern
        ''' <summary>
        ''' Created with JedeXteDk = 1 unless a caller replaces it.
        ''' </summary>
        Public Property HakenVerteilung As New Hakenverteilungsregel
        Public Property QuerBL_Ausfuehrung As Boolean
        Public Property Reihenabstand As Integer
        Public Property Systemvariante As Integer
        Public Property Gestellsystemnummer As Integer
        Public Property Schienenlaenge As Decimal
        Public Property Schienenverbinder As Boolean
        Public Property GestellsystemLetzterEingabepunktIstVoreingestellterWert As Object
        Public Property KeineDachhakenVorhanden As Boolean
        Public Property DefaultInvertertraeger As Global.Calnovia.Typ.TraegerProfilArt
        Public Property SchienenAusrichtungHorizontal As Decimal
        Public Property DefaultDach2FixVerbindung As Global.Calnovia.Artikel.Artikel
        Public Property Dachneigung As Decimal
        Public Property BefestigungsabstandOptimieren As Boolean
        Public Property SwSchienenProfilArt As Global.Calnovia.Typ.TraegerProfilArt
        Public Property EndklammernAusführungMitErdung As Boolean
        Public Property demo_24_SchlüsselbreiteSchrauben As Boolean
        Public Property SchraubenartAlu As Global.Calnovia.Artikel.Schraube
        Public Property Zusatzlast As Decimal
        Public Property IstAluGrid As Boolean
        Public Property Ueberdachung As Boolean
        Public Property Ueberstand As Decimal
        Public Property Halteschraube As Global.Calnovia.Artikel.Artikel
        Public Property Gestelltyp As String
        ' Aus den Aufrufern (Preiskalkulation): die verlegten Schienen der ersten und zweiten Lage, gehalten wie gesetzt.
        Public Property Schiene1 As Global.Calnovia.Artikel.Schiene
        Public Property Schiene2 As Global.Calnovia.Artikel.Schiene

        ' Aus den Aufrufern: die Neigung des Systems ist sein Anstellwinkel.
        Public Property Neigung_grad As Integer
            Get
                ' No storage of its own: reading and writing go straight to Anstellwinkel_grad, so
                ' WriteXml's Anstellwinkel_grad element reflects any value set here.
                Return Me.Anstellwinkel_grad
            End Get
            Set(ByVal value As Integer)
                Me.Anstellwinkel_grad = value
            End Set
        End Property

        ' Aus den Aufrufern: die Dacheindeckung, die getDacheindeckung liefert.
        Public Property Dacheindeckung As Global.Calnovia.Typ.Befestigungsmittel
            Get
                ' Same field that WriteXml stores under the element name "Befestigungsmittel".
                Return m_CalnoviaDacheindeckung
            End Get
            Set(ByVal value As Global.Calnovia.Typ.Befestigungsmittel)
                m_CalnoviaDacheindeckung = value
            End Set
        End Property

        ' Aus den Aufrufern: die Montagerichtung der Module (quer oder hochkant).
        Private m_Montagerichtung As Montagerichtung
        ''' <summary>
        ''' The backing field starts at the enum's zero value, QUER, so a new instance counts as
        ''' cross-mounted until this is set.
        ''' </summary>
        Public Property Montagerichtung As Montagerichtung
            Get
                Return m_Montagerichtung
            End Get
            Set(ByVal value As Montagerichtung)
                m_Montagerichtung = value
            End Set
        End Property

        ' Aus den Aufrufern: quer montiert, wenn die Montagerichtung QUER ist.
        Public ReadOnly Property IstQuer As Boolean
            Get
                ' True for QUER, including the unset default. False only for HOCH.
                Return m_Montagerichtung = Montagerichtung.QUER
            End Get
        End Property

        ''' <summary>
        ''' Private wrapper that returns the same value as IstQuer.
        ''' </summary>
        Private Function istQuerMontage() As Boolean
            Return Me.IstQuer
        End Function

        ''' <summary>
        ''' Shared form that reads the flag from the instance passed in. That instance must not be
        ''' Nothing.
        ''' </summary>
        Private Shared Function IstQuerBL_Ausfuehrung(ByVal p_Calnovia As Calnovia) As Boolean
            Return p_Calnovia.QuerBL_Ausfuehrung
        End Function

        ' Aus den Aufrufern: die Dachkonstruktion, die die Statik dem System gesetzt hat.
        Private Function getDachkonstruktionFromStatik() As Galnelio.Typ.Dachkonstruktion
            ' Returns the Dachkonstruktion already held by the object and does no lookup of its
            ' own.
            Return Me.Dachkonstruktion
        End Function

        ' Aus den Aufrufern: die Auslastungsansicht steht bereit, wenn die Calnovia-Auslastung freigeschaltet ist.
        Private Function istAuslastungVerfuegbar() As Boolean
            ' Asks ModStyleVerwaltung on every call, so TypeGestellsystemGUI can return a
            ' different screen type once that setting changes.
            Return ModStyleVerwaltung.CalnoviaAuslastungAktiv()
        End Function

        ' Aus den Aufrufern: Solo-Profile an der gesetzten TraegerProfilArt erkannt.
        Private Function istSolo_05(ByVal p_Montagerichtung As Montagerichtung) As Boolean
            ' False when no profile is set, even though SchieneEinlagig then falls back to
            ' SOLO_05. The result depends only on TraegerProfilArt.
            Return Me.TraegerProfilArt IsNot Nothing AndAlso Me.TraegerProfilArt.Equals(Global.Calnovia.Typ.TraegerProfilArt.SOLO_05)
        End Function

        Private Function istSoloProfiPlus(ByVal p_Montagerichtung As Montagerichtung) As Boolean
            ' Same test as istSolo_05, against SOLO_PLUS: Nothing gives False.
            Return Me.TraegerProfilArt IsNot Nothing AndAlso Me.TraegerProfilArt.Equals(Global.Calnovia.Typ.TraegerProfilArt.SOLO_PLUS)
        End Function

        ' Aus den Aufrufern: der Hahnentritt eines Moduls (Knotenabstand); ohne Daten keiner.
        Private Function getHahnenTritt(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Hahnentritt
            Return Nothing
        End Function

        ''' <summary>
        ''' Carries a single module value, the node spacing in mm.
        ''' </summary>
        Public Class Hahnentritt
            Public Property ModulKnotenabstand_mm As Decimal
        End Class

        ' Aus den Aufrufern: die Artikelnummern des gewählten Schienensystems.
        Public Class SchienensystemArtikelnummern
            Public Property ArtikelnummerGrundschiene As String
            Public Property ArtikelnummerQuerschiene As String
            Public Property ArtikelnummerZuschnitt As String
        End Class

        ' Aus den Aufrufern: jede wievielte Dachkonstruktion einen Haken bekommt.
        Public Class Hakenverteilungsregel
            ''' <summary>
            ''' Initialized to 1, so each Dachkonstruktion gets a hook until a caller sets a larger
            ''' value.
            ''' </summary>
            Public Property JedeXteDk As Integer = 1
        End Class

        ' Aus den Aufrufern: das Profil (Stange) zu einer TraegerProfilArt aus der Artikeldatenbank.
        Public Class TraegerProfilPlugin
            Public Shared Function getIProfilMitHoeheklasse(ByVal p_Art As Global.Calnovia.Typ.TraegerProfilArt) As Galnelio.Interface.Statik.IProfil
                ' No profile type gives no profile instead of a lookup.
                If p_Art Is Nothing Then Return Nothing
                ' Looks up the four-metre bar's article number. TryCast yields Nothing when the
                ' article found is not an IProfil.
                Return TryCast(ModPVscout.getArtikelAusDB(p_Art.ArtikelNummerStange4m), Galnelio.Interface.Statik.IProfil)
            End Function
        End Class

#End Region

    End Class

    ' Aus den Aufrufern: welche Module ein System trägt (nur bei Auswahl der Modulorientierung).
    Public Enum ModulTyp
        ''' <summary>
        ''' Hochkant is the zero value, so an unset ModulTyp reads as Hochkant.
        ''' </summary>
        Hochkant
        Quer
    End Enum

    ' Aus den Aufrufern: die Montagerichtung eines Calnovia-Systems.
    Public Enum Montagerichtung
        ''' <summary>
        ''' QUER is the zero value, which is why a new Calnovia reports IstQuer as True.
        ''' </summary>
        QUER
        HOCH
    End Enum


End Namespace
