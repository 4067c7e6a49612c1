' Provides the shared base for Zenlalio mounting systems. It holds the chosen hook, module, load
' inputs, clamp system, wood screw, rail length and expansion joint, derives module dimensions
' from the orientation, and answers the IGestellsystem queries that subclasses do not override.
' Bill-of-materials work starts with hooks in getStueckliste; the Protected getSchienen adds
' rails, connectors and end caps from ModDatenbankZenlalio lookups. Wind pressure runs from
' getGelaendekategorieValue and getQrefWertNachWLZ into getBoeengeschwindigkeitsdruck and then
' into the per-module horizontal load, and several of these steps read the global project
' g_projekt. WriteXml and ReadXml/ReadXmlSelect save and restore the state and must agree on
' element names; Equals compares the same fields.
Namespace PVscout.Gestellsystem.Zenlalio

    ''' <summary>
    ''' Abstract: concrete systems must supply the MustOverride sizing, orientation, field and Copy
    ''' members. Every other member has a default here that works from the Modul and load fields.
    ''' </summary>
    Public MustInherit Class BasisGestellZenlalio
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem, IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Kopie: alle Werte der Basis aus der Vorlage, auch Holzschraube und HolzschraubeAktiv.
        ''' </summary>
        Protected Sub New(ByVal p_Vorlage As BasisGestellZenlalio)
            ' Runs the full constructor first, so every field it sets is copied. It then adds the
            ' two screw fields, because that constructor has no parameters for them. A new base
            ' field must be added here as well, or copies will lack it.
            Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.GelaendeKategorie, p_Vorlage.Windlastzone, p_Vorlage.Schneelastzone, p_Vorlage.VerfeinerungGelaendekategorie, p_Vorlage.Dachneigung_Grad, p_Vorlage.Klemmsystem, p_Vorlage.Schienenlaenge_mm, p_Vorlage.Dehnungsfuge)
            Me.Holzschraube = p_Vorlage.Holzschraube
            Me.HolzschraubeAktiv = p_Vorlage.HolzschraubeAktiv
        End Sub


        ''' <summary>
        ''' These XML element names are shared by WriteXml and ReadXmlSelect and are visible to
        ''' subclasses. Renaming one stops files saved under the old name from being read.
        ''' Dachneigung_Grad is stored under Neigung_Grad.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_MODUL = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_KLEMMSYSTEM = "Klemmsystem"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE = "Holzschraube"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV = "HolzschraubeAktiv"
        Protected Const c_XML_ELEMENT_GESTELLBELEGUNG = "Gestellbelegung"
        Protected Const c_XML_ELEMENT_BAUTENSCHUTZ = "Bautenschutz"
        ''' <summary>
        ''' This attribute holds the assembly-qualified type name, which ReadXmlSelect resolves to
        ''' rebuild the hook's concrete class.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP = "Typ"

        ''' <summary>
        ''' A hook footprint of 0.1 m by 0.1 m for subclasses. Befestigungsmittelabmessung_m returns
        ''' the same size as literals.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' Used for both the horizontal and the vertical minimum hook spacing, so in this base the
        ''' two are always 0.33 m.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D


        ''' <summary>
        ''' The hook article. While it is Nothing, getStueckliste adds no hook line and
        ''' getHakenProQm returns 0.
        ''' </summary>
        Private m_Befestigungsmittel As Global.Zenlalio.Artikel.Haken
        Public Property Befestigungsmittel As Global.Zenlalio.Artikel.Haken
            Get
                Return Me.m_Befestigungsmittel
            End Get
            Set(value As Global.Zenlalio.Artikel.Haken)
                Me.m_Befestigungsmittel = value
            End Set
        End Property

        ''' <summary>
        ''' The module whose Laenge_mm and Breite_mm drive every dimension here. While it is
        ''' Nothing, the dimension helpers return 0. The load helpers getSchneelastProModul,
        ''' getHorizontallastAufModulUeberall and getModulgewichtskraft_kN read it directly, so they
        ''' need a module to be set.
        ''' </summary>
        Private m_Modul As Galnelio.Artikel.PVModul
        Public Property Modul As Galnelio.Artikel.PVModul
            Get
                Return Me.m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                Me.m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Assigns the whole module article, not only a name, so this has the same effect as
            ' setting Modul.
            Me.Modul = p_PVModul
        End Sub

        ''' <summary>
        ''' Wind pressure in kN/m², one of the four inputs to the hook table lookup in
        ''' getHakenProQm.
        ''' </summary>
        Private m_Winddruck_kN_pro_m2 As Decimal
        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return Me.m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                Me.m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        ''' <summary>
        ''' Ground snow load in kN/m². getSchneelastProModul scales it by 0.8 and the module area,
        ''' and getHakenProQm passes it to the hook table.
        ''' </summary>
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return Me.m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                Me.m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        ''' <summary>
        ''' Roof pitch in degrees, which is separate from Aufstaenderungswinkel_Grad. It is saved as
        ''' Neigung_Grad and is the first argument of the hook table lookup.
        ''' </summary>
        Private m_Dachneigung_Grad As Decimal
        Public Property Dachneigung_Grad As Decimal
            Get
                Return Me.m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                Me.m_Dachneigung_Grad = value
            End Set
        End Property

        ''' <summary>
        ''' The clamp system. getEndKlemme and getMittelKlemme replace Nothing with ALUMINIUM, so
        ''' merely querying clamps can change this value.
        ''' </summary>
        Private m_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem
        Public Property Klemmsystem As Global.Zenlalio.Typ.Klemmsystem
            Get
                Return Me.m_Klemmsystem
            End Get
            Set(value As Global.Zenlalio.Typ.Klemmsystem)
                Me.m_Klemmsystem = value
            End Set
        End Property

        ''' <summary>
        ''' The wood screw article. The full constructor does not set it; only the copy constructor,
        ''' ReadXmlSelect or a direct assignment does.
        ''' </summary>
        Private m_Holzschraube As Global.Zenlalio.Artikel.Schraube
        Public Property Holzschraube As Global.Zenlalio.Artikel.Schraube
            Get
                Return Me.m_Holzschraube
            End Get
            Set(value As Global.Zenlalio.Artikel.Schraube)
                Me.m_Holzschraube = value
            End Set
        End Property

        ''' <summary>
        ''' Written on every save, even when Holzschraube is Nothing, and compared in Equals.
        ''' </summary>
        Private m_HolzschraubeAktiv As Boolean
        Public Property HolzschraubeAktiv As Boolean
            Get
                Return Me.m_HolzschraubeAktiv
            End Get
            Set(value As Boolean)
                Me.m_HolzschraubeAktiv = value
            End Set
        End Property


        ''' <summary>
        ''' The stored site inputs are saved under the literal element names Gelaendekategorie,
        ''' Windlastzone, Schneelastzone and GelaendekategorieVerfeinerung. The wind methods take
        ''' their own arguments rather than reading these fields.
        ''' </summary>
        Private m_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie
        Public Property GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie
            Get
                Return Me.m_GelaendeKategorie
            End Get
            Set(value As Galnelio.Standort.Typ.Gelaendekategorie)
                Me.m_GelaendeKategorie = value
            End Set
        End Property

        Private m_Windlastzone As Galnelio.Standort.Typ.Windlastzone
        Public Property Windlastzone As Galnelio.Standort.Typ.Windlastzone
            Get
                Return Me.m_Windlastzone
            End Get
            Set(value As Galnelio.Standort.Typ.Windlastzone)
                Me.m_Windlastzone = value
            End Set
        End Property

        Private m_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone
        Public Property Schneelastzone As Galnelio.Standort.Typ.Schneelastzone
            Get
                Return Me.m_Schneelastzone
            End Get
            Set(value As Galnelio.Standort.Typ.Schneelastzone)
                Me.m_Schneelastzone = value
            End Set
        End Property

        Private m_VerfeinerungGelaendekategorie As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
        Public Property VerfeinerungGelaendekategorie As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
            Get
                Return Me.m_VerfeinerungGelaendekategorie
            End Get
            Set(value As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
                Me.m_VerfeinerungGelaendekategorie = value
            End Set
        End Property

        ''' <summary>
        ''' The wanted rail length in mm. getSchienen accepts any available database rail of the
        ''' right type whose length is within 100 mm of the length passed to it.
        ''' </summary>
        Private m_Schienenlaenge_mm As Double
        Public Property Schienenlaenge_mm As Double
            Get
                Return Me.m_Schienenlaenge_mm
            End Get
            Set(value As Double)
                Me.m_Schienenlaenge_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for Dehnungsfuge. ReadXmlSelect and WriteXml use it directly, bypassing
        ''' the property.
        ''' </summary>
        Private m_Dehungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge

        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' Tip-to-tip distance equals the effective module height with no gap added. For a
                ' 1700 × 1000 mm module mounted portrait this gives 1.7 m.
                Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' No tilt in this base, so NeigungWinkel_Grad and Aufstaenderung also give 0
                ' unless a subclass overrides this.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds to the nearest integer with ties to even, so 12.5 degrees gives 12
                ' and 13.5 gives 14.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Zero without a module, so the roof drawing still receives a height before a
                ' module is chosen.
                If Me.Modul Is Nothing Then Return 0
                ' Portrait height in metres times 1000, which is the module's Laenge_mm passed
                ' through Decimal. For example, 1722 mm gives 1722.0.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height swap with the orientation. A 1700 × 1000 mm module gives 1.0 ×
                ' 1.7 m in portrait and 1.7 × 1.0 m in landscape. SizeF stores Single, so the
                ' Decimal values are narrowed.
                Dim p_ModulAbmessung As New SizeF(Me.getModulBreite_m(p_Hochkant), Me.getModulHoehe_m(p_Hochkant))

                Return p_ModulAbmessung
            End Get
        End Property

        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m 'Rückgabe in m von X,Y 
            Get
                ' A fixed 0.1 × 0.1 m in X and Y, whatever the hook article is.
                Dim p_Befestigungsmittelabmessung As New SizeF(0.1, 0.1)

                Return p_Befestigungsmittelabmessung
            End Get
        End Property

        ''' <summary>
        ''' Each concrete system defines its own orientation limits, spacing, field sizes and module
        ''' field object.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
        Public MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m
        Public MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich
        Public MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
        Public MustOverride ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m
        Public MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld

        ''' <summary>
        ''' Expansion joint data, saved as the element Dehnungsfuge and compared with &lt;&gt; in
        ''' Equals.
        ''' </summary>
        Public Property Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge
            Get
                Return Me.m_Dehungsfuge
            End Get
            Set(value As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
                Me.m_Dehungsfuge = value
            End Set
        End Property

        Public Sub New(p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, p_Modul As Galnelio.Artikel.PVModul, p_Winddruck_kN_pro_m2 As Decimal, p_SchneelastAmBoden_kN_pro_m2 As Decimal, p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie, p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone, p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, p_Dachneigung_Grad As Decimal, p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, p_Schienenlaenge_mm As Double, p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            ' Sets every field through its property. Holzschraube and HolzschraubeAktiv are not
            ' parameters, so they stay Nothing and False unless assigned afterwards, as the copy
            ' constructor does.
            Me.Befestigungsmittel = p_Befestigungsmittel
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.Klemmsystem = p_Klemmsystem
            Me.GelaendeKategorie = p_GelaendeKategorie
            Me.Schneelastzone = p_Schneelastzone
            Me.Windlastzone = p_Windlastzone
            Me.VerfeinerungGelaendekategorie = p_GelaendekategorieVerfeinerung
            Me.Schienenlaenge_mm = p_Schienenlaenge_mm
            Me.Dehnungsfuge = p_Dehnungsfuge
        End Sub

#Region "Deklaration des enum Bereich"
        ''' <summary>
        ''' Area classes. As the enum has no explicit values, they number 0 to 3 in declaration
        ''' order.
        ''' </summary>
        Public Enum Bereich
            Eck
            Rand
            Stoer
            Normal
        End Enum
#End Region

#Region "Deklaration der Struktur Modulfelddaten"
        ''' <summary>
        ''' Position and size record for one module in a field. Indices and counts are Integer, and
        ''' all lengths are Single centimetres, unlike the metres and millimetres used elsewhere in
        ''' this class.
        ''' </summary>
        Public Structure Modulfelddaten
            Dim AnzahlModuleWaagrecht As Integer 'Index
            Dim IndexSpalte As Integer
            Dim AnzahlModuleSenkrecht As Integer 'Index
            Dim IndexReihe As Integer
            Dim AnzahlReihenInReihe As Integer
            Dim IndexReiheInReihe As Integer
            Dim IndexSpalteModulfeld As Integer
            Dim IndexReiheModulfeld As Integer

            Dim ModulfeldLinkeKante_cm As Single
            Dim ModulfeldRechteKante_cm As Single
            Dim ModulfeldObereKante_cm As Single
            Dim ModulfeldUntereKante_cm As Single
            Dim Modulbreite_cm As Single
            Dim Modulhoehe_cm As Single
            Dim ModulAbstandHorizontal_cm As Single
            Dim ModulAbstandVertikal_cm As Single
        End Structure
#End Region

#Region "Einschränkung der maximalen Modulfeldbreite"
        ''' <summary>
        ''' Edge data for limiting the maximum field width. Both edges and the width are in
        ''' centimetres, and two flags mark the left and right side.
        ''' </summary>
        Public Class MaximalAreaEckdaten
            Public LinkeKante_cm As Single
            Public RechteKante_cm As Single
            Public LiegtLinks As Boolean
            Public LiegtRechts As Boolean
            Public Breite_cm As Single
        End Class
#End Region


        ''' <summary>
        ''' Portrait takes the module's Laenge_mm as the height and landscape takes its Breite_mm;
        ''' dividing by 1000 gives metres, so 1700 mm becomes 1.7. Without a module the result is 0,
        ''' and that 0 reaches GesamtHoehe_mm and the hook table lookup.
        ''' </summary>
        Friend Overridable Function getModulHoehe_m(p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return 0
            If p_Hochkant Then
                Return Me.Modul.Laenge_mm / 1000
            Else
                Return Me.Modul.Breite_mm / 1000
            End If
        End Function

        ''' <summary>
        ''' Mirrors getModulHoehe_m: in portrait the width is Breite_mm, in landscape it is
        ''' Laenge_mm. Both methods are overridable, so override them as a pair to keep the
        ''' orientation swap consistent.
        ''' </summary>
        Friend Overridable Function getModulBreite_m(p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return 0
            If p_Hochkant Then
                Return Me.Modul.Breite_mm / 1000
            Else
                Return Me.Modul.Laenge_mm / 1000
            End If
        End Function

        ''' <summary>
        ''' Adds only the hook line and, for sheet-metal hooks, one overhead kit per hook; the
        ''' Protected getSchienen adds rail lines. p_Dachzeichung is converted implicitly to a
        ''' Dachzeichnung, so it must be one. When the roof has no requirements list, the result is
        ''' an empty list.
        ''' </summary>
        Public Overridable Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste
            Dim r_Bill As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim p_AktuellesDach As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
            Dim p_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = p_AktuellesDach.BedarfsListe
            If p_Bedarfsliste Is Nothing Then Return r_Bill

            Dim p_Artikel As Galnelio.Artikel.Artikel = Nothing
            Dim p_AnzahlHaken As Double = 0

            'Haken, falls Anzahl gesetzter Haken <> als berechnete Haken
            If p_Bedarfsliste.AnzahlBefestigungsmittel_St <> p_AktuellesDach.getAnzahlGesetzterHaken Then
                ' Either branch ends with the count of hooks placed on the drawing, because the
                ' list value is used only when it equals that count. For example, a list value of
                ' 40 with 36 placed gives 36.
                p_AnzahlHaken = p_AktuellesDach.getAnzahlGesetzterHaken
            Else
                p_AnzahlHaken = p_Bedarfsliste.AnzahlBefestigungsmittel_St
            End If

            'Haken gesetzt?
            p_Artikel = Me.Befestigungsmittel
            If p_Artikel IsNot Nothing Then
                ' Bill items take -1, the quantity, a third value, the article and the roof ID.
                ' Here the third value is 1 and the quantity is the hook count.
                r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_AnzahlHaken, 1, p_Artikel, p_AktuellesDach.ID))
            End If

            'Zusatzartikel hinzufügen, falls der Haken vom Typ Blech ist.
            If p_Artikel IsNot Nothing AndAlso p_Artikel.getBeschreibung1 IsNot Nothing AndAlso p_Artikel.getBeschreibung1.IndexOf("Blech") <> -1 Then
                ' Looked up by the fixed key Hakenweg-Überkopfmontagekit. If the database has no
                ' such entry, the kit line is dropped without notice; otherwise its quantity
                ' equals the hook count.
                Dim p_DatabaseHakenwegUeberkopfmontagekit As Object = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio("Hakenweg-Überkopfmontagekit")
                If p_DatabaseHakenwegUeberkopfmontagekit IsNot Nothing Then
                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_AnzahlHaken, 1, p_DatabaseHakenwegUeberkopfmontagekit, p_AktuellesDach.ID))
                End If
            End If

            Return r_Bill
        End Function


        ''' <summary>
        ''' Appends rail, connector and end-cap lines for one rail type to r_Bill. It does nothing
        ''' when the rail type is Nothing, when the bill or item list is Nothing or empty, or when
        ''' no database rail matches. End caps need both p_EndkappenHinzufuegen and a positive
        ''' p_AnzahlEndkappen.
        ''' </summary>
        Protected Sub getSchienen(ByRef r_Bill As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), p_aktuellerSchienentyp As Global.Zenlalio.Typ.Schienentyp, p_SchienenLaenge_mm As Double, p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, p_DachID As Integer, p_istModultraeger As Boolean, p_EndkappenHinzufuegen As Boolean, p_AnzahlEndkappen As Integer)

            If p_aktuellerSchienentyp Is Nothing = False Then
                If r_Bill Is Nothing = True Then Exit Sub
                If p_Schienen Is Nothing = True Then Exit Sub
                If p_Schienen.Count = 0 Then Exit Sub

                Dim p_AnzahlVerbinder As Integer = 0

                ' The connector article name and the number needed per bar. An empty name later
                ' means that no connector line is added.
                Dim p_SchienenVerbinder As Tuple(Of String, Integer) = Me.getVerbinderZuSchienenTyp(p_aktuellerSchienentyp)
                Dim p_EndkappenKurblech As String = "Endkappen-Kurblech"

                ' The anodised clamp system selects the "-E" end cap article. These names are
                ' database keys passed to getDatabaseArtikelZenlalio.
                If p_Klemmsystem.IstEloxiert = True Then p_EndkappenKurblech = "Endkappen-Kurblech-E"
                'hier um keine endkappenabrechnung durchzufüren
                If p_EndkappenHinzufuegen = False Then p_EndkappenKurblech = ""
                'Hier richtige Schiene aus Datenbanklisten finden
                Dim p_Schiene As Global.Zenlalio.Artikel.Schiene = ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Where(Function(ArtSchiene) ArtSchiene.ArtikelIstVerfuegbar AndAlso ArtSchiene.Schienentyp = p_aktuellerSchienentyp AndAlso Math.Abs(ArtSchiene.SchienenLaenge_mm - p_SchienenLaenge_mm) <= 100).Select(Function(ArtSchiene) ArtSchiene).FirstOrDefault
                ' The query above takes the first available rail of this type whose stock length
                ' is within 100 mm of the wanted length, in database order. If none matches,
                ' nothing is added at all, not even end caps.
                If p_Schiene Is Nothing Then Exit Sub

                Dim p_BenoetigteMeterSchienen As Decimal = New Decimal(0)
                Dim p_BenoetigteMeterSchienenVerpackungseinheit As Decimal = New Decimal(0)
                ' Both stay 1, so as multipliers in the totals below they leave the sums
                ' unchanged.
                Dim p_AnzahlSchienenVerpackungseinheit As Double = 1
                Dim p_LaengenFaktor As Double = 1

                For Each p_Schiene_local As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                    'Verpackungseinheit der Schiene anpassen.
                    Dim p_VerpackungseinheitAngepasst As Decimal = p_Schiene_local.Verpackungseinheit
                    'Modulträgerschienen-FIX
                    If p_istModultraeger = True Then
                        ' Each requirement item is lengthened by a fixed allowance before summing:
                        ' 56 for module-carrier rails and 100 otherwise, in the same unit as
                        ' SchienenLaenge_mm.
                        p_VerpackungseinheitAngepasst = p_VerpackungseinheitAngepasst + New Decimal(56)
                    ElseIf p_istModultraeger = False Then
                        'M-Winkel
                        p_VerpackungseinheitAngepasst = p_VerpackungseinheitAngepasst + New Decimal(100)
                    End If

                    If p_istModultraeger = True Then
                        If p_Klemmsystem IsNot Nothing Then
                            If p_Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME OrElse p_Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then
                                ' Telescopic clamps, plain or anodised, take 500 off each
                                ' module-carrier item after the 56 added above, a net change of
                                ' −444 per item.
                                p_VerpackungseinheitAngepasst = p_VerpackungseinheitAngepasst - New Decimal(500)
                            End If
                        End If
                    End If

                    ' Items are summed weighted by their count. For example, two items of 2000
                    ' with count 3 each, as module carriers with aluminium clamps, give
                    ' (2000+56)×3 twice, which is 12336.
                    p_BenoetigteMeterSchienenVerpackungseinheit += p_VerpackungseinheitAngepasst * p_LaengenFaktor * p_Schiene_local.Anzahl
                Next

                If p_BenoetigteMeterSchienenVerpackungseinheit > 0 Then
                    p_BenoetigteMeterSchienenVerpackungseinheit = p_BenoetigteMeterSchienenVerpackungseinheit * p_AnzahlSchienenVerpackungseinheit

                    ' The total is rounded up to whole stock bars, so p_Meterzahl is a count of
                    ' bars. 12336 / 4400 = 2.80 gives 3 bars, listed as 13.2 m in bars of 4.4 m. A
                    ' total of zero or less adds no rail line.
                    Dim p_Meterzahl As Double = Math.Ceiling(p_BenoetigteMeterSchienenVerpackungseinheit / p_Schiene.SchienenLaenge_mm)
                    ' One connector set per bar, so 3 bars give 3 times the per-bar count from the
                    ' tuple.
                    p_AnzahlVerbinder = CInt(p_Meterzahl)

                    Dim p_Schienenmeter As Double = p_Meterzahl * p_Schiene.SchienenLaenge_mm / 1000
                    Dim p_Schienenstaebe As Double = p_Schiene.SchienenLaenge_mm / 1000

                    Dim p_Artikel As Global.Zenlalio.Artikel.Schiene = p_Schiene

                    If p_Meterzahl > 0 Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_Schienenmeter, p_Schienenstaebe, p_Artikel, p_DachID))
                    End If
                End If

                If p_AnzahlVerbinder > 0 Then
                    If p_SchienenVerbinder.Item1 <> "" Then
                        Dim p_VerbinderArtikel As Global.Zenlalio.Artikel.Unterkonstruktion = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(p_SchienenVerbinder.Item1)
                        If p_VerbinderArtikel IsNot Nothing Then r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_AnzahlVerbinder * p_SchienenVerbinder.Item2, 1, p_VerbinderArtikel, p_DachID))
                    End If
                End If

                'Anzahl Endkappen
                If p_AnzahlEndkappen > 0 Then
                    ' The name is empty when p_EndkappenHinzufuegen is False, which suppresses end
                    ' caps even when the count is positive.
                    If p_EndkappenKurblech <> "" Then
                        Dim P_Endkappen As Global.Zenlalio.Artikel.Unterkonstruktion = ModDatenbankZenlalio.getDatabaseArtikelZenlalio(p_EndkappenKurblech)
                        If P_Endkappen IsNot Nothing Then r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_AnzahlEndkappen, 1, P_Endkappen, p_DachID))
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Maps a rail type to its connector article name and the number needed per bar. The type
        ''' is compared with each named database type in turn, and the first match wins. S17E-HC
        ''' needs 2 per bar and the others need 1. An unlisted type returns an empty name, which
        ''' getSchienen treats as meaning no connector.
        ''' </summary>
        Protected Function getVerbinderZuSchienenTyp(p_SchienenTyp As Global.Zenlalio.Typ.Schienentyp) As Tuple(Of String, Integer)
            Dim p_TypName As String = ""
            Dim p_Verpackungseinheit As Integer = 1

            Select Case True
                Case p_SchienenTyp = ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("S17")
                    p_TypName = "Verbinder"
                Case p_SchienenTyp = ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("S17E")
                    p_TypName = "Verbinder"
                Case p_SchienenTyp = ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("S17E-HC")
                    p_TypName = "Verbinder"
                    p_Verpackungseinheit = 2
                Case p_SchienenTyp = ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("S5 easy")
                    p_TypName = "ProRack-Verbinder"
                Case p_SchienenTyp = ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("S18")
                    p_TypName = "FlexRack-Verbinder"
            End Select

            Return New Tuple(Of String, Integer)(p_TypName, p_Verpackungseinheit)
        End Function

        ''' <summary>
        ''' Hooks per square metre, taken from the hook's table for the given material. Roof pitch,
        ''' portrait module height in metres, wind pressure and ground snow load select the value.
        ''' The result is 0 when there is no hook, no entry for the material, or an empty or missing
        ''' value table.
        ''' </summary>
        Public Overridable Function getHakenProQm(p_MaterialArt As Galnelio.Typ.Materialart) As Decimal
            Select Case True
                Case Me.Befestigungsmittel Is Nothing
                    Return 0
                Case Me.Befestigungsmittel(p_MaterialArt) Is Nothing
                    Return 0
                Case Me.Befestigungsmittel(p_MaterialArt).Werte Is Nothing
                    Return 0
                Case Me.Befestigungsmittel(p_MaterialArt).Werte.Count <= 0
                    Return 0
            End Select

            ' The table value arrives as Double and is returned as Decimal.
            Dim g_Haken As Double = Me.Befestigungsmittel(p_MaterialArt).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

            Return g_Haken
        End Function


        ''' <summary>
        ''' True only when both an end clamp and a middle clamp exist for the current module. Each
        ''' lookup may set Klemmsystem to ALUMINIUM.
        ''' </summary>
        Public Function gibtEsMittelUndEndKlemmen() As Boolean
            If Me.getEndKlemme(Me.Modul) Is Nothing OrElse Me.getMittelKlemme(Me.Modul) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Function

        Public Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Zenlalio.Artikel.Klemme
            ' Nothing is replaced by ALUMINIUM on the object itself, so after any call Klemmsystem
            ' holds a value.
            If Me.Klemmsystem Is Nothing Then Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM
            ' Telescopic systems return their named article directly, skipping the frame, type and
            ' thickness checks below. getMittelKlemme has no such shortcut.
            If Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME Then Return ModDatenbankZenlalio.getDatabaseKlemmenZenlalio("Teleskopklemme")
            If Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT Then Return ModDatenbankZenlalio.getDatabaseKlemmenZenlalio("Teleskopklemme-eloxiert")

            ' Returns the first database clamp that is an end clamp for framed modules, has a
            ' thickness range containing the module's thickness inclusively, and has the same
            ' anodised flag as the system. A 35 mm module fits a 30–40 mm clamp but not a 36–40 mm
            ' one. Unframed modules never match.
            For Each rph_Klemme As Global.Zenlalio.Artikel.Klemme In ModDatenbankZenlalio.getDatabaseKlemmenZenlalio()
                If Not p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not rph_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not Galnelio.Typ.KlemmenArt.Equals(rph_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then Continue For

                If p_PVModul.Dicke_mm <= rph_Klemme.MaxModulDicke_mm Then
                    If p_PVModul.Dicke_mm >= rph_Klemme.MinModulDicke_mm Then
                        If Me.Klemmsystem.IstEloxiert = rph_Klemme.Eloxiert Then Return rph_Klemme
                    End If
                End If
            Next

            Return Nothing
        End Function

        Public Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Zenlalio.Artikel.Klemme
            If Me.Klemmsystem Is Nothing Then Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM

            ' Uses the same selection as getEndKlemme but for middle clamps and without the
            ' telescopic shortcut. Telescopic systems therefore also search the list and need a
            ' clamp whose anodised flag matches.
            For Each rph_Klemme As Global.Zenlalio.Artikel.Klemme In ModDatenbankZenlalio.getDatabaseKlemmenZenlalio()
                If Not p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not rph_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not Galnelio.Typ.KlemmenArt.Equals(rph_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then Continue For

                If p_PVModul.Dicke_mm <= rph_Klemme.MaxModulDicke_mm Then
                    If p_PVModul.Dicke_mm >= rph_Klemme.MinModulDicke_mm Then
                        If Me.Klemmsystem.IstEloxiert = rph_Klemme.Eloxiert Then Return rph_Klemme
                    End If
                End If
            Next

            Return Nothing
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema, as IXmlSerializable expects; ReadXml and WriteXml read and write the
            ' elements by hand.
            Return Nothing
        End Function

        Public Overridable Function getHorizontallastAufModulUeberall(p_GebaeudeHoehe As Double, p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            ' Gust pressure in kN/m² times module area times the friction coefficient from
            ' getReibbeiwertGesamterBereich. With 0.819 kN/m², 1.7 m² and 0.02, the result is
            ' about 0.0278 kN.
            Return Me.getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) * Me.Modul.Flaeche_qm * Me.getReibbeiwertGesamterBereich
        End Function

        Public Function getSchneelastProModul() As Decimal
            ' Ground snow load times 0.8 times module area. For example, 0.85 kN/m² on a 1.7 m²
            ' module gives 1.156 kN.
            Return Me.SchneelastAmBoden_kN_pro_m2 * 0.8 * Me.Modul.Flaeche_qm
        End Function

        Protected Function getModulgewichtskraft_kN() As Double
            ' Mass in kg times 9.81 gives newtons, and dividing by 1000 gives kN, so 20 kg gives
            ' 0.1962 kN.
            Return Me.Modul.Gewicht_Kg * (9.81 / 1000)
        End Function

        Protected Function getMyWert(p_BautenschutzAlu As Boolean) As Double
            ' Only two values are possible: 0.2 when p_BautenschutzAlu is True, and 0.5 otherwise.
            If p_BautenschutzAlu Then
                Return 0.2
            Else
                Return 0.5
            End If
        End Function

        Protected Function getMindestballast_kg() As Double
            Return 5
        End Function

        Protected Function getMaxVerbundeneSchienenlaenge_m() As Double
            Return 18
        End Function

        ''' <summary>
        ''' Each concrete system builds its own copy; the Protected copy constructor lets it carry
        ''' over the base fields.
        ''' </summary>
        Public MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy


#Region "Wind- und Schneelasten"

        Private Function getVrefWerteNachWLZ(p_Windlastzone As Integer) As Double
            Select Case p_Windlastzone
                Case 1
                    Return 22.5
                Case 2
                    Return 25
                Case 3
                    Return 27.5
                Case 4
                    Return 30
                Case Else
                    Return 25
            End Select
        End Function

        ''' <summary>
        ''' Gibt den Boeengeschwindigkeitsdruck und zugehörige Last auf ein Modul zurück aufgrund der gegebenen Daten.
        ''' </summary>
        ''' <param name="p_GebaeudeHoehe">Höhe des zu bestimmenden Gebäudes</param>
        ''' <param name="p_Windlastzone">Windlastzone aufgrund der Lage</param>
        ''' <param name="p_Gelaendekategorie">Gelaendekategorie des aufzustellenden Gestells</param>
        ''' <param name="p_VerfeinerungGk">Verfeinerung der Gelaendekategorie für getrennte Berechnung</param>
        ''' <returns>Windgeschwindigkeitsdruck in kN/qm</returns>
        ''' <remarks></remarks>
        Public Function getBoeengeschwindigkeitsdruck(ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            Dim p_q_pe As Object = 0 'Die Objekt-Deklaration bewirkt die mehrmal erforderliche Konvertierung der Variablen nach Double
            Dim p_Beiwert_c As Double

            ' A site in Germany or manual load input uses the formulas below. Any other case takes
            ' the wind value from the converter's snow and wind pair.
            If Me.istDeutschlandAusgewaehlt OrElse Me.LasteingabeManuell Then
                ' Without both a category and a zone, the result stays at its initial 0.
                If p_Gelaendekategorie IsNot Nothing AndAlso p_Windlastzone IsNot Nothing Then
                    ' The category value here is 1, 1.5, 2, 2.5, 3 or 4. Any other value, which
                    ' the refinement path can pass through, matches no case and leaves 0.
                    p_Beiwert_c = Me.getGelaendekategorieValue(p_Gelaendekategorie, p_VerfeinerungGk)

                    ' The first matching case wins, and each category value has its own height
                    ' threshold. Category value 1 below 2 m takes the value at 2 m.
                    ' Example: category value 2, height 10 m and zone value 2 give 2.1 × 0.39 ×
                    ' (10/10)^0.24 = 0.819 kN/m².
                    Select Case True
                        Case p_Beiwert_c = 1
                            p_q_pe = 2.6 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (Math.Max(p_GebaeudeHoehe, 2) / 10) ^ 0.19
                        Case p_Beiwert_c = 2 AndAlso p_GebaeudeHoehe < 4
                            p_q_pe = 1.7 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue)
                        Case p_Beiwert_c = 2 AndAlso p_GebaeudeHoehe >= 4
                            p_q_pe = 2.1 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.24
                        Case p_Beiwert_c = 3 AndAlso p_GebaeudeHoehe < 8
                            p_q_pe = 1.5 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue)
                        Case p_Beiwert_c = 3 AndAlso p_GebaeudeHoehe >= 8
                            p_q_pe = 1.6 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.31
                        Case p_Beiwert_c = 4 AndAlso p_GebaeudeHoehe < 16
                            p_q_pe = 1.3 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue)
                        Case p_Beiwert_c = 4 AndAlso p_GebaeudeHoehe >= 16
                            p_q_pe = 1.1 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.4
                        Case p_Beiwert_c = 1.5 AndAlso p_GebaeudeHoehe < 50
                            ' For value 1.5 below 4 m, a fixed factor replaces the height power.
                            ' For example, 3 m with zone value 3 gives 2.3 × 0.47 × 0.7808 ≈ 0.844
                            ' kN/m². IIf evaluates both formulas and returns only the chosen one.
                            p_q_pe = IIf(p_GebaeudeHoehe < 4, 2.3 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * 0.7808294728495048, 2.3 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.27)
                        Case p_Beiwert_c = 1.5 AndAlso p_GebaeudeHoehe >= 50
                            ' From 50 m upward, value 1.5 reuses the value-1 formula and value 2.5
                            ' reuses the value-2 formula.
                            p_q_pe = 2.6 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.19
                        Case p_Beiwert_c = 2.5 AndAlso p_GebaeudeHoehe < 50
                            ' For value 2.5 below 7 m, a fixed factor is used as well. At 12 m
                            ' with zone value 3, the power form gives 1.7 × 0.47 × 1.2^0.37 ≈
                            ' 0.855 kN/m².
                            p_q_pe = IIf(p_GebaeudeHoehe < 7, 1.7 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * 0.8763675229736332, 1.7 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.37)
                        Case p_Beiwert_c = 2.5 AndAlso p_GebaeudeHoehe >= 50
                            p_q_pe = 2.1 * Me.getQrefWertNachWLZ(p_Windlastzone.getValue) * (p_GebaeudeHoehe / 10) ^ 0.24
                    End Select
                End If
            Else
                ' Item2 of the converter's pair is the wind value; Item1 is not used here.
                p_q_pe = Me.getSchneeLastAmBodenUndWindlast_kN_pro_m2.Item2
            End If

            ' The Object result is converted to Double on return, so a Decimal from the converter
            ' is widened.
            Return p_q_pe
        End Function

        Private Function getSchneeLastAmBodenUndWindlast_kN_pro_m2() As Tuple(Of Decimal, Decimal)
            ' Both inputs come from global state, the project and the current roof, not from this
            ' object's fields.
            Return Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, getAktuellesDach)
        End Function

        Private Function getReferenzgeschwindigkeit_qref() As Double
            Return g_projekt.Winddruck_aus_Windgeschwindigkeit_manuell
        End Function

        Private Function LasteingabeManuell() As Boolean
            ' The manual-input flag comes from the project, not from Winddruck_kN_pro_m2 stored
            ' here.
            Return g_projekt.LasteingabeManuell
        End Function

        Private Function istDeutschlandAusgewaehlt() As Boolean
            ' True only when the continent ID is Europa and the country ID is Deutschland
            ' together.
            If g_projekt.Standort.IDKontinent = "Europa" AndAlso g_projekt.Standort.IDLand = "Deutschland" Then Return True
            Return False
        End Function

        Private Function getQrefWertNachWLZ(p_Windlastzone As Integer) As Double
            Select Case True
                ' Manual input overrides the zone entirely: the project's manual value is returned
                ' for every zone.
                Case LasteingabeManuell()
                    Return Me.getReferenzgeschwindigkeit_qref
                Case Else
                    ' Reference pressures for zone values 1 to 4, so zone value 4 gives 0.56. Any
                    ' other value falls back to the project's manual value.
                    Select Case p_Windlastzone
                        Case 1
                            Return 0.32
                        Case 2
                            Return 0.39
                        Case 3
                            Return 0.47
                        Case 4
                            Return 0.56
                        Case Else
                            Return Me.getReferenzgeschwindigkeit_qref
                    End Select
            End Select
        End Function

        ''' <summary>
        ''' Turns a terrain category, and optionally its refinement, into the number that selects
        ''' the formula in getBoeengeschwindigkeitsdruck. Order matters: the four German categories
        ''' win first, then any refinement, then categories whose text key contains TEXT_KEY, and
        ''' finally a remapping of getValue.
        ''' </summary>
        Private Function getGelaendekategorieValue(p_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie, p_VerfeinerungGk As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung) As Double
            Dim p_GkWert As Double = 0
            Dim p_Katergorie As Galnelio.Standort.Typ.Gelaendekategorie
            Dim p_Verfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung

            p_Katergorie = p_Gelaendekategorie
            Select Case True
                Case p_Katergorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0 'G0 - sehr geringe Bebauung
                    p_GkWert = 1
                Case p_Katergorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2 'G2 - Vororte, Dörfer
                    p_GkWert = 2
                Case p_Katergorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3 'G3 - Stadtgebiet
                    p_GkWert = 3
                Case p_Katergorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4 '4 - Stadtzentrum
                    p_GkWert = 4
                ' Any refinement that is not Nothing is taken here, even when it is not a mixed
                ' profile. In that case the raw getValue is used without the remapping below.
                Case p_VerfeinerungGk IsNot Nothing
                    p_Verfeinerung = p_VerfeinerungGk
                    If p_Verfeinerung = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_12 Then
                        p_GkWert = 1.5
                    ElseIf p_Verfeinerung = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_23 Then
                        p_GkWert = 2.5
                    Else
                        p_GkWert = p_Gelaendekategorie.getValue
                    End If
                Case p_Gelaendekategorie.getTextKey.Contains("TEXT_KEY")
                    p_GkWert = p_Gelaendekategorie.getValue
                Case Else
                    ' Remaining categories shift down: getValue 3 gives 2, 4 gives 3 and 5 gives
                    ' 4, while 1, 2 and anything else give 1.
                    Select Case p_Gelaendekategorie.getValue
                        Case 1
                            p_GkWert = 1
                        Case 2
                            p_GkWert = 1
                        Case 3
                            p_GkWert = 2
                        Case 4
                            p_GkWert = 3
                        Case 5
                            p_GkWert = 4
                        Case Else
                            p_GkWert = 1
                    End Select
            End Select

            Return p_GkWert
        End Function

        Protected Overridable Function getReibbeiwertGesamterBereich() As Double
            ' Friction coefficient used by getHorizontallastAufModulUeberall; each system can
            ' override it.
            Return 0.02
        End Function

#End Region
        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            ' The base places no modules and reports False. The method is Overridable, so a system
            ' can implement placement itself.
            Return False
        End Function

        Public Overridable Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            Return False
        End Function

        ''' <summary>
        ''' Reads one child element chosen by its local name and returns True when it consumed that
        ''' element. False leaves the reader on the element so ReadXml steps past it. Overrides can
        ''' handle their own elements and call this one for the rest.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim p_type As Type
            Dim p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken
            Dim p_typeName As String
            Dim p_ModulType As Type
            Dim p_Modul As Galnelio.Artikel.PVModul
            Dim p_Schneelast As String
            Dim p_Winddruck As String

            Select Case p_reader.LocalName
                Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                    p_typeName = p_reader.GetAttribute(c_XML_ATTRIBUT_TYP)
                    ' Type.GetType resolves the assembly-qualified name written by WriteXml. An
                    ' unknown type, or one not derived from Haken, is logged, and the whole
                    ' element is skipped and counted as handled.
                    p_type = Type.GetType(p_typeName)

                    If p_type Is Nothing = True OrElse GetType(Global.Zenlalio.Artikel.Haken).IsAssignableFrom(p_type) = False Then
                        System.Diagnostics.Trace.TraceError("Typ '" & p_typeName & "' nicht gefunden.")
                        p_reader.Skip()
                        Return True
                    End If

                    ' The hook is created through its parameterless constructor by reflection and
                    ' then fills itself from the reader.
                    p_Befestigungsmittel = p_type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                    Me.Befestigungsmittel = p_Befestigungsmittel
                    Me.Befestigungsmittel.ReadXml(p_reader)
                Case c_XML_ELEMENT_MODUL
                    ' Always a plain PVModul; the Typ attribute written for the module is not
                    ' read.
                    p_ModulType = GetType(Galnelio.Artikel.PVModul)
                    p_Modul = p_ModulType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                    Me.Modul = p_Modul
                    Me.Modul.ReadXml(p_reader)
                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    p_Schneelast = p_reader.ReadElementString
                    ' Commas are turned into dots before XmlConvert, which reads culture-invariant
                    ' numbers, so 0,65 and 0.65 both give 0.65.
                    Me.SchneelastAmBoden_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(p_Schneelast.Replace(",", "."))
                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    p_Winddruck = p_reader.ReadElementString
                    Me.Winddruck_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(p_Winddruck.Replace(",", "."))
                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString.Replace(",", "."))
                Case c_XML_ELEMENT_KLEMMSYSTEM
                    ' Backing fields are set directly here, bypassing the property setters.
                    Me.m_Klemmsystem = New Global.Zenlalio.Typ.Klemmsystem
                    Me.m_Klemmsystem.ReadXml(p_reader)
                Case c_XML_ELEMENT_HOLZSCHRAUBE
                    Me.Holzschraube = New Global.Zenlalio.Artikel.Schraube
                    Me.Holzschraube.ReadXml(p_reader)
                Case c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
                    ' XmlConvert.ToBoolean accepts true, false, 1 and 0.
                    Me.HolzschraubeAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
                ' These names are literals that must match the strings in WriteXml, including the
                ' umlaut in Schienenlänge_mm.
                Case "Gelaendekategorie"
                    Me.m_GelaendeKategorie = New Galnelio.Standort.Typ.Gelaendekategorie
                    Me.m_GelaendeKategorie.ReadXml(p_reader)
                Case "Windlastzone"
                    Me.m_Windlastzone = New Galnelio.Standort.Typ.Windlastzone
                    Me.m_Windlastzone.ReadXml(p_reader)
                Case "Schneelastzone"
                    Me.m_Schneelastzone = New Galnelio.Standort.Typ.Schneelastzone
                    Me.m_Schneelastzone.ReadXml(p_reader)
                Case "GelaendekategorieVerfeinerung"
                    Me.m_VerfeinerungGelaendekategorie = New Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
                    Me.m_VerfeinerungGelaendekategorie.ReadXml(p_reader)
                Case "Schienenlänge_mm"
                    Me.m_Schienenlaenge_mm = System.Xml.XmlConvert.ToDouble(p_reader.ReadElementString.Replace(",", "."))
                Case "Dehnungsfuge"
                    Me.m_Dehungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge
                    Me.m_Dehungsfuge.ReadXml(p_reader)
                Case Else
                    Return False
            End Select

            Return True
        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim p_verbandname As String

            Try
                ' An empty wrapper element is consumed whole and leaves every field at its
                ' default.
                If reader.IsEmptyElement = True Then
                    reader.ReadElementString()
                Else
                    p_verbandname = reader.LocalName
                    reader.ReadStartElement(p_verbandname)

                    ' Loops until the end tag with the wrapper's own local name. Element nodes go
                    ' to ReadXmlSelect and other nodes are passed over one at a time. Reaching the
                    ' end of the stream leaves the method without ReadEndElement.
                    Do While Not (reader.LocalName = p_verbandname And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                        If reader.NodeType = System.Xml.XmlNodeType.Element Then
                            ' False means the element was not consumed, so one Read moves into it.
                            ' Its child elements are then offered to ReadXmlSelect in turn.
                            If Me.ReadXmlSelect(reader) = False Then reader.Read()
                        Else
                            If reader.Read() = False Then Exit Sub
                        End If
                    Loop

                    reader.ReadEndElement()
                End If
            Catch ex As Exception
                ' Any exception is printed to the console and swallowed; fields read before the
                ' failure keep their values.
                Console.WriteLine(ex.Message & ": " & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Writes child elements only; under the IXmlSerializable contract the caller writes the
        ''' wrapper. ReadXml dispatches by name, so element order does not matter to it. Reference
        ''' fields that are Nothing are omitted and come back as Nothing on reading.
        ''' </summary>
        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' XmlConvert writes invariant numbers with a dot, which ReadXmlSelect reads back.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, System.Xml.XmlConvert.ToString(Me.Dachneigung_Grad))

            'Haken/Blech
            If Me.Befestigungsmittel IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' The full assembly-qualified type lets the concrete hook class be rebuilt.
                ' Renaming or moving that class makes older files fall back to logging and
                ' skipping the hook.
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Modul
            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Klemmsystem
            If Me.Klemmsystem IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_KLEMMSYSTEM)
                Me.Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Holzschraube
            If Me.Holzschraube IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If

            writer.WriteElementString(c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, System.Xml.XmlConvert.ToString(Me.m_HolzschraubeAktiv))

            'GelaendeKategorie
            If Me.GelaendeKategorie IsNot Nothing Then
                writer.WriteStartElement("Gelaendekategorie")
                Me.GelaendeKategorie.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Windlastzone
            If Me.Windlastzone IsNot Nothing Then
                writer.WriteStartElement("Windlastzone")
                Me.Windlastzone.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Schneelastzone
            If Me.Schneelastzone IsNot Nothing Then
                writer.WriteStartElement("Schneelastzone")
                Me.Schneelastzone.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'VerfeinerungGelaendekategorie
            If Me.m_VerfeinerungGelaendekategorie IsNot Nothing Then
                writer.WriteStartElement("GelaendekategorieVerfeinerung")
                Me.m_VerfeinerungGelaendekategorie.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Schienenlänge
            writer.WriteElementString("Schienenlänge_mm", System.Xml.XmlConvert.ToString(Me.m_Schienenlaenge_mm))

            'Dehnungsfuge
            If Me.m_Dehungsfuge IsNot Nothing Then
                writer.WriteStartElement("Dehnungsfuge")
                Me.m_Dehungsfuge.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

#Region "IEquatable"
        ''' <summary>
        ''' Standard kleiner als Prüfung der Gleichheit von 2 Objekten
        ''' </summary>
        ''' <param name="other">das zu vergleichende Objekt</param>
        ''' <returns>True: wenn die Eingeschaften gleich sind, sonst False</returns>
        ''' <remarks></remarks>
        Public Overloads Overrides Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals
            ' Delegates to the shared overload with Me as the first object.
            Return Equals(Me, other)
        End Function

        ''' <summary>
        ''' Statische Überladung des Gleichheitsoperator
        ''' </summary>
        ''' <param name="p1">Objekt 1</param>
        ''' <param name="p2">Objekt 2</param>
        ''' <returns>True: wenn gleich, False: wenn nicht gleich</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
            Dim p_Gestellsystem1 As BasisGestellZenlalio
            Dim p_Gestellsystem2 As BasisGestellZenlalio

            ' The same reference, or both Nothing, counts as equal; exactly one Nothing does not.
            If p1 Is p2 Then Return True
            If p1 Is Nothing AndAlso p2 IsNot Nothing Then Return False
            If p1 IsNot Nothing AndAlso p2 Is Nothing Then Return False
            ' Types must match exactly, so instances of different classes are never equal, even
            ' when their fields are equal.
            If p1.GetType.Equals(p2.GetType) = False Then Return False
            If Not TypeOf p1 Is BasisGestellZenlalio Then Return True

            p_Gestellsystem1 = p1
            p_Gestellsystem2 = p2

            ' Hooks and modules are compared null-aware: both Nothing is equal, one Nothing is
            ' not, and two present values defer to their own equality.
            If p_Gestellsystem1.Befestigungsmittel Is Nothing AndAlso p_Gestellsystem2.Befestigungsmittel IsNot Nothing Then Return False
            If p_Gestellsystem1.Befestigungsmittel IsNot Nothing AndAlso p_Gestellsystem2.Befestigungsmittel Is Nothing Then Return False
            If p_Gestellsystem1.Befestigungsmittel IsNot Nothing AndAlso p_Gestellsystem2.Befestigungsmittel IsNot Nothing AndAlso Galnelio.Artikel.Haken.Equals(p_Gestellsystem1.Befestigungsmittel, p_Gestellsystem2.Befestigungsmittel) = False Then Return False

            If p_Gestellsystem1.Modul Is Nothing AndAlso p_Gestellsystem2.Modul IsNot Nothing Then Return False
            If p_Gestellsystem1.Modul IsNot Nothing AndAlso p_Gestellsystem2.Modul Is Nothing Then Return False
            If p_Gestellsystem1.Modul IsNot Nothing AndAlso p_Gestellsystem2.Modul IsNot Nothing AndAlso p_Gestellsystem1.Modul.Equals(p_Gestellsystem2.Modul) = False Then Return False

            If p_Gestellsystem1.Winddruck_kN_pro_m2 <> p_Gestellsystem2.Winddruck_kN_pro_m2 Then Return False
            If p_Gestellsystem1.SchneelastAmBoden_kN_pro_m2 <> p_Gestellsystem2.SchneelastAmBoden_kN_pro_m2 Then Return False
            ' The remaining fields use the <> operator of their types. Dachneigung_Grad is checked
            ' last, and its comparison is the result.
            If p_Gestellsystem1.Holzschraube <> p_Gestellsystem2.Holzschraube Then Return False
            If Not p_Gestellsystem1.HolzschraubeAktiv = p_Gestellsystem2.HolzschraubeAktiv Then Return False
            If p_Gestellsystem1.Klemmsystem <> p_Gestellsystem2.Klemmsystem Then Return False
            If p_Gestellsystem1.GelaendeKategorie <> p_Gestellsystem2.GelaendeKategorie Then Return False
            If p_Gestellsystem1.Windlastzone <> p_Gestellsystem2.Windlastzone Then Return False
            If p_Gestellsystem1.Schneelastzone <> p_Gestellsystem2.Schneelastzone Then Return False
            If p_Gestellsystem1.VerfeinerungGelaendekategorie <> p_Gestellsystem2.VerfeinerungGelaendekategorie Then Return False
            If p_Gestellsystem1.Schienenlaenge_mm <> p_Gestellsystem2.Schienenlaenge_mm Then Return False
            If p_Gestellsystem1.Dehnungsfuge <> p_Gestellsystem2.Dehnungsfuge Then Return False

            Return p_Gestellsystem1.Dachneigung_Grad = p_Gestellsystem2.Dachneigung_Grad
        End Function
#End Region

        ' Aus den Aufrufern (Bildschirm Zenlalio): Aufständerungswinkel und Gesamthöhe der Aufständerung.
        Public ReadOnly Property Aufstaenderung As Decimal
            Get
                ' The same value as Aufstaenderungswinkel_Grad under another name, so it is 0
                ' unless that property is overridden.
                Return Me.Aufstaenderungswinkel_Grad
            End Get
        End Property

        Public ReadOnly Property Hoehe As Double
            Get
                ' The same millimetre value as GesamtHoehe_mm, so it is 0 without a module.
                Return Me.GesamtHoehe_mm
            End Get
        End Property

        ' Aus den Aufrufern: ob die Aufständerung eine Rückwand bekommt, gehalten wie gesetzt.
        Public Property MitRueckwand As Boolean

    End Class

End Namespace
