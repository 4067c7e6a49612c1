' Provides the shared base of the Lanvotra frame systems. It holds the chosen hook, the PV module,
' wind pressure, ground snow load, roof slope, clamp options, wood screw and trapezoid fastener,
' and derives module sizes, hook density, clamp choice and bill-of-materials lines from them.
' Subclasses supply field dimensions, spacings and mounting possibilities through the MustOverride
' members; they can extend getStueckliste and ReadXmlSelect and call getSchienen for rail lines.
' getStueckliste turns the placed hooks of a roof drawing into fixing items, while getSchienen
' turns rail demand lines into rails, connectors and clamps, packing leftover lengths with
' getAnzahlSchienenAusReststuecken. The state is saved and restored through WriteXml and
' ReadXml/ReadXmlSelect, which share the element names, and Equals compares the stored values.
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Statik
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem

Namespace PVscout.Gestellsystem.Lanvotra

    ''' <summary>
    ''' Holds only plain input values and no cached results, so every size, hook density and clamp
    ''' choice below is recomputed from the current properties on each call; a change to Modul or to
    ''' a load value takes effect at the next call.
    ''' </summary>
    Public MustInherit Class BasisGestellLanvotra
        Implements IGestellsystem, System.IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Kopie: alle Werte der Basis aus der Vorlage.
        ''' </summary>
        Protected Sub New(ByVal p_Vorlage As BasisGestellLanvotra)
            ' Chains to the full constructor with the template's current values. Object members
            ' such as Befestigungsmittel, Modul, Holzschraube and BefestigungselementBfmTrapez
            ' therefore end up as the same instances in both objects, so changing one of them
            ' through the copy also changes it for the template.
            Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.Holzschraube, p_Vorlage.HolzschraubeAktiv, p_Vorlage.BefestigungselementBfmTrapez, p_Vorlage.KlemmenSetsVerwenden)
        End Sub


        ' ##############################################################################################################################################################################################
        ' ## Konstanten
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
        ''' <summary>
        ''' Element names used by both ReadXmlSelect and WriteXml. A name changed here changes what
        ''' is written and what is recognised, so XML written under the old name falls through to
        ''' Case Else when read. The BefestigungselementBfmTrapez element uses a literal in both
        ''' places instead of a constant.
        ''' </summary>
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
        Protected Const c_XML_ELEMENT_KLEMMEN_SET_VERWENDEN As String = "KlemmenSetsVerwenden"
        ''' <summary>
        ''' WriteXml fills this attribute with the assembly-qualified type name of
        ''' Befestigungsmittel and of Modul. ReadXmlSelect resolves it with Type.GetType only for
        ''' Befestigungsmittel and always creates a plain PVModul for the module.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        ''' <summary>
        ''' Fixing size in metres, 0.1 by 0.1, available to subclasses.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' One minimum fixing spacing in metres, returned as both the horizontal and the vertical
        ''' minimum by the two properties further down.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        ' ##############################################################################################################################################################################################
        ' ## Felder
        Private m_Befestigungsmittel As Galnelio.Artikel.Haken
        ''' <summary>
        ''' Backing fields for the properties below. The setters assign without any check, so
        ''' Nothing, negative loads or out-of-range angles are stored as given and only show up in
        ''' the calculations that read them.
        ''' </summary>
        Private m_Modul As Galnelio.Artikel.PVModul
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal
        Private m_EloxierteKlemmenVerwenden As Boolean
        Private m_Holzschraube As Global.Lanvotra.Artikel.Schraube
        Private m_HolzschraubeAktiv As Boolean
        Private m_BefestigungselementBfmTrapezperty As Global.Lanvotra.Typ.BefestigungselementBfmTrapez
        Private m_KlemmenSetsVerwenden As Boolean

        ' ##############################################################################################################################################################################################
        ' ## Eigenschaften
        Public Property Befestigungsmittel As Global.Lanvotra.Artikel.Haken
            Get
                ' Returns the stored hook cast to the property's declared type; the setter stores
                ' the passed instance itself.
                Return CType(m_Befestigungsmittel, Global.Lanvotra.Artikel.Haken)
            End Get
            Set(value As Global.Lanvotra.Artikel.Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        Public Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Replaces the whole module object, not a name. Module sizes, GesamtHoehe_mm, the
            ' clamp lookups and the frame check at the end of getStueckliste all read it
            ' afterwards.
            Me.Modul = p_PVModul
        End Sub

        ''' <summary>
        ''' Wind pressure, ground snow load and roof slope are plain inputs. Their only use in this
        ''' class is the table lookup in getHakenProQm, where they choose the number of hooks per
        ''' square metre together with the upright module height.
        ''' </summary>
        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        ''' <summary>
        ''' Must equal a clamp's Eloxiert flag for getEndKlemme or getMittelKlemme to choose that
        ''' clamp, for framed and frameless modules alike.
        ''' </summary>
        Public Property EloxierteKlemmenVerwenden As Boolean
            Get
                Return m_EloxierteKlemmenVerwenden
            End Get
            Set(value As Boolean)
                m_EloxierteKlemmenVerwenden = value
            End Set
        End Property

        ''' <summary>
        ''' Compared with a clamp's ArtikelSet flag, but only for framed modules; the frameless
        ''' branches of the clamp lookups ignore it.
        ''' </summary>
        Public Property KlemmenSetsVerwenden As Boolean
            Get
                Return m_KlemmenSetsVerwenden
            End Get
            Set(value As Boolean)
                m_KlemmenSetsVerwenden = value
            End Set
        End Property

        Public Property Holzschraube As Global.Lanvotra.Artikel.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(value As Global.Lanvotra.Artikel.Schraube)
                m_Holzschraube = value
            End Set
        End Property

        ''' <summary>
        ''' Wood screws enter getStueckliste only when this is True and Holzschraube is set, and
        ''' only for fixings that are not placed directly on the roof covering.
        ''' </summary>
        Public Property HolzschraubeAktiv As Boolean
            Get
                Return m_HolzschraubeAktiv
            End Get
            Set(value As Boolean)
                m_HolzschraubeAktiv = value
            End Set
        End Property

        ''' <summary>
        ''' Read by getStueckliste only when the fixing sits directly on the roof covering. Its
        ''' value decides which table the fastener is looked up in, and its Artikelnummer gives the
        ''' key; two are listed per hook.
        ''' </summary>
        Public Property BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez
            Get
                Return m_BefestigungselementBfmTrapezperty
            End Get
            Set(value As Global.Lanvotra.Typ.BefestigungselementBfmTrapez)
                m_BefestigungselementBfmTrapezperty = value
            End Set
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m


        ' ##############################################################################################################################################################################################
        ' ## Property
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' The spacing from one module tip to the next equals the effective module height.
                ' With Laenge_mm 1700 and Breite_mm 1000 that is 1.7 m upright and 1.0 m in
                ' landscape.
                Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MaximaleFelddimension_m

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' The base frame has no tilt. Subclasses with a tilted mount override this, and
                ' NeigungWinkel_Grad follows whatever they return.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds to the nearest whole degree and sends halves to the even number, so
                ' 12.5 gives 12 and 13.5 gives 14.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                If Me.Modul Is Nothing Then Return 0
                ' Takes the upright module height in metres and scales it back to millimetres:
                ' Laenge_mm 1700 gives 1.7 m and then 1700.0. No tilt angle is applied here.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride ReadOnly Property IModulfeld As IModulfeld Implements IGestellsystem.IModulfeld

        ' ##############################################################################################################################################################################################
        ' ##
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return BasisGestellLanvotra.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return BasisGestellLanvotra.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF Implements IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height swap with orientation. Upright gives Breite_mm by Laenge_mm and
                ' landscape gives Laenge_mm by Breite_mm, both in metres and narrowed from Decimal
                ' to Single. Without a module both are 0.
                Return New System.Drawing.SizeF(CType(Me.getModulBreite_m(p_Hochkant), Single), CType(Me.getModulHoehe_m(p_Hochkant), Single))
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Fixed footprint of 0.1 by 0.1 m, whatever fixing is chosen; subclasses can
                ' override it.
                Return New System.Drawing.SizeF(CType(0.1, Single), CType(0.1, Single))
            End Get
        End Property

        ' ##############################################################################################################################################################################################
        ' ## Konstruktor
        Public Sub New(ByVal p_Befestigungsmittel As Global.Lanvotra.Artikel.Haken, _
                       ByVal p_Modul As Galnelio.Artikel.PVModul, _
                       ByVal p_Winddruck_kN_pro_m2 As Decimal, _
                       ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                       ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_EloxierteKlemmenVerwenden As Boolean, _
                       ByVal p_Holzschraube As Global.Lanvotra.Artikel.Schraube, _
                       ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, _
                       ByVal p_KlemmenSetsVerwenden As Boolean)

            ' Each argument goes through its property setter in declaration order. No value is
            ' checked or derived, so a caller may pass Nothing for any object argument.
            Me.Befestigungsmittel = p_Befestigungsmittel
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.EloxierteKlemmenVerwenden = p_EloxierteKlemmenVerwenden
            Me.Holzschraube = p_Holzschraube
            Me.HolzschraubeAktiv = p_HolzschraubeAktiv
            Me.BefestigungselementBfmTrapez = p_BefestigungselementBfmTrapez
            Me.KlemmenSetsVerwenden = p_KlemmenSetsVerwenden

        End Sub

        ' ##############################################################################################################################################################################################
        ' ##
        Friend Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            ' Converts millimetres to metres. Upright mounting takes the module length as the
            ' height and landscape takes the width, so Laenge_mm 1700 upright gives 1.7. Without a
            ' module the result is 0, so callers such as getHakenProQm still get a number.
            If Me.Modul Is Nothing Then : Return 0 : End If
            If p_Hochkant Then
                Return CType(Me.Modul.Laenge_mm / 1000, Decimal)
            Else
                Return CType(Me.Modul.Breite_mm / 1000, Decimal)
            End If

        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Friend Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            ' Mirrors getModulHoehe_m: upright takes the width, landscape the length, and no
            ' module gives 0.
            If Me.Modul Is Nothing Then : Return 0 : End If
            If p_Hochkant Then
                Return CType(Me.Modul.Breite_mm / 1000, Decimal)
            Else
                Return CType(Me.Modul.Laenge_mm / 1000, Decimal)
            End If

        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste

            Dim artikelListe As New List(Of IBillOfMaterialsItem)
            ' The drawing arrives as Object to match the interface. The CType throws
            ' InvalidCastException for any other type, and a Nothing argument fails when
            ' BedarfsListe is read on the next line.
            Dim aktuelleDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim aktuelleBedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = aktuelleDachzeichnung.BedarfsListe
            ' Without a demand list the empty list is returned at once, so the module-based item
            ' at the end is not added either.
            If aktuelleBedarfsliste Is Nothing Then : Return artikelListe : End If
            ' One variable holds each looked-up accessory in turn. Any lookup may return Nothing,
            ' and most additions below are skipped in that case.
            Dim halbeBefestigungsmittelSchienen As Galnelio.Artikel.Artikel = Nothing
            Dim gesetzeHaken As Double = 0
            ' Both branches end with the drawing's count of placed hooks, because the demand
            ' list's count is used only when it equals that count.
            If (aktuelleBedarfsliste.AnzahlBefestigungsmittel_St <> aktuelleDachzeichnung.getAnzahlGesetzterHaken) Then
                gesetzeHaken = aktuelleDachzeichnung.getAnzahlGesetzterHaken
            Else
                gesetzeHaken = aktuelleBedarfsliste.AnzahlBefestigungsmittel_St
            End If


            ' With no placed hooks no fixing items are listed at all, and execution continues
            ' straight to the module-frame check.
            If gesetzeHaken > 0 Then

                If Me.Befestigungsmittel IsNot Nothing Then

                    If (Me.Befestigungsmittel.Artikelnummer = "71000507") Then  '<- *** Sparausführung Lanvotra SK-Haken 230 - 120 mm verz.
                        ' This fixing is counted twice per placed hook; every other fixing gets
                        ' one per hook in the Else branch.
                        artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken * 2, Decimal), 1, Me.Befestigungsmittel, aktuelleDachzeichnung.ID))
                        halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("73001562")      ' <- Halber Isoprofil
                        ' The count is Ceiling(hooks * 0.1 / 33). 100 hooks give 0.30 and so 1,
                        ' and 400 hooks give 1.21 and so 2; any positive hook count yields at
                        ' least 1.
                        Dim anzahlHalbeBfmSchienen = CType(Math.Ceiling((gesetzeHaken * 0.1) / 33), Integer)
                        If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlHalbeBfmSchienen, 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If
                    Else
                        artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken, Decimal), 1, Me.Befestigungsmittel, aktuelleDachzeichnung.ID))
                    End If

                    '-----------------------------------------

                    If (Befestigungsmittel.istBefestigungDirektAufDacheindeckung) Then
                        ' Fixings mounted directly on the roof covering get their accessories
                        ' here. This article also gets one washer and one sealing screw per hook,
                        ' each only if its lookup finds it.
                        If Me.Befestigungsmittel.Artikelnummer = "1051" Then            'TX160_L-Fuß Art.Nr 1051
                            halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("72101287")      ' <- Butyl-Laminat Unterlegscheibe TX160
                            If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken, Decimal), 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If
                            halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("73000971")      ' <- Dichtschraube 6.3x60mm verz. Dazu muss noch ein Bohrer gekauft werden Art.Nr 73000635
                            If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken, Decimal), 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If

                        End If
                        If Me.BefestigungselementBfmTrapez IsNot Nothing Then    ' Kalzipstehfalzklemme
                            ' The three NIETE values are looked up in the substructure table and
                            ' every other value in the screw table, both with the value's own
                            ' Artikelnummer and at two per hook.
                            Select Case Me.BefestigungselementBfmTrapez
                                Case Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_1, Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_2, Global.Lanvotra.Typ.BefestigungselementBfmTrapez.NIETE_3
                                    artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken * 2, Decimal), 1, ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(Me.BefestigungselementBfmTrapez.Artikelnummer), aktuelleDachzeichnung.ID))
                                Case Else
                                    artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken * 2, Decimal), 1, ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(Me.BefestigungselementBfmTrapez.Artikelnummer), aktuelleDachzeichnung.ID))
                            End Select
                        End If
                    Else
                        ' For fixings not on the covering, an active wood screw lists three screws
                        ' and three of the matching substructure part per hook, so 40 hooks give
                        ' 120 of each.
                        If ((Me.Holzschraube IsNot Nothing) AndAlso Me.HolzschraubeAktiv) Then
                            artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken * 3, Decimal), 1, Me.Holzschraube, aktuelleDachzeichnung.ID))
                            halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("RT009611-22")      ' <- Unterkonstruktion für Holzschraube
                            If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken * 3, Decimal), 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If
                        End If
                        ' These two screws are added at one per hook for every fixing in this
                        ' branch, whether or not wood screws were listed.
                        halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("73000808")      ' <- Sechskantschraube 8x25mm verz. für Velterex Alu L-Fuß
                        If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken, Decimal), 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If
                        halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("73000971")      ' <- Dichtschraube 6.3x60mm verz. Dazu muss noch ein Bohrer gekauft werden Art.Nr 73000635
                        If halbeBefestigungsmittelSchienen IsNot Nothing Then : artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(gesetzeHaken, Decimal), 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID)) : End If
                    End If
                End If

            End If
            ' Modul must be set here even when no hooks were placed. Modules with neither GARLEREN
            ' nor RAHMEN frames get one 73001607 item per module in the drawing.
            If (Me.Modul.ModulRahmen <> PVModulrahmen.GARLEREN) AndAlso (Me.Modul.ModulRahmen <> PVModulrahmen.RAHMEN) Then
                ' The lookup key is fixed; if the lookup finds nothing, no item is added.
                halbeBefestigungsmittelSchienen = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra("73001607")      ' <- lot_Isolierend_PVSolar Art Nr 73001607
                If (halbeBefestigungsmittelSchienen IsNot Nothing) Then
                    ' The quantity is the number of modules in the drawing and does not depend on
                    ' the hook count: 24 modules give 24.
                    artikelListe.Add(New Stueckliste.BillOfMaterialsItem(-1, aktuelleDachzeichnung.ListePVModule.Count, 1, halbeBefestigungsmittelSchienen, aktuelleDachzeichnung.ID))
                End If
            End If

            ' Items keep the order in which they were added: fixing, fixing accessories, then the
            ' module-based item.
            Return artikelListe
        End Function

        ' ##############################################################################################################################################################################################
        ' ##

        Protected Sub getSchienen(ByRef r_Bill As List(Of IBillOfMaterialsItem), _
                                  ByVal p_Schienen As List(Of BedarfslisteItem), _
                                  ByVal p_aktuellerSchienentyp As Global.Lanvotra.Typ.Schienentyp, _
                                  ByVal p_DachID As Integer)

            ' Any missing input ends the call without touching r_Bill, so an empty demand list
            ' leaves the bill unchanged.
            If (p_aktuellerSchienentyp Is Nothing) Then : Exit Sub : End If
            If r_Bill Is Nothing Then : Exit Sub : End If
            If p_Schienen Is Nothing Then : Exit Sub : End If
            If p_Schienen.Count = 0 Then : Exit Sub : End If

            ' anzahlMitgelKlemmen counts middle clamps and anzahlSchienen counts end clamps across
            ' all demand lines. The two string variables hold the clamp article keys that each
            ' rail type sets, and an empty key suppresses that clamp item after the Select.
            Dim anzahlMitgelKlemmen As Integer = 0
            Dim anzahlSchienen As Integer = 0
            Dim anzahlMittelklemmen As String = ""
            Dim anzahlEndklemmen As String = ""
            ' Each Case calls the rail-type lookup and compares its result with the passed type,
            ' and the first equal Case runs. A type that matches none adds no rails and no clamps.
            Select Case p_aktuellerSchienentyp
                Case ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("BFN-47")
                    ' This list is only tested for content; the rail parts themselves are looked
                    ' up by fixed keys inside the loop.
                    Dim bfn = ModDatenbankLanvotra.getSortierteListeVonSchienenZuTyp(p_aktuellerSchienentyp)
                    For Each item As BedarfslisteItem In p_Schienen
                        ' Verpackungseinheit is treated as millimetres here, so 13000 becomes 13.0
                        ' m.
                        Dim mmToM As Decimal = item.Verpackungseinheit / 1000 ' umrechnen auf Meter
                        If (bfn IsNot Nothing) AndAlso (bfn.Count > 0) Then
                            ' The length is split into whole 6.1 m pieces plus a remainder: 13.0 m
                            ' gives 2 pieces and 0.8 m left, and 14.0 m gives 2 pieces and 1.8 m
                            ' left.
                            Dim FlooredMeter As Decimal = CType(Math.Floor(mmToM / 6.1), Decimal)
                            Dim theISoTriangular As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002174")
                            Dim DiffModulRahmen As Decimal = mmToM - (FlooredMeter * 6.1)

                            ' A remainder of at most 0.1 m counts as none. One whole piece is
                            ' dropped from the count, two 73002174 parts per rail and one middle
                            ' clamp per rail are listed, and the remainder is zeroed so no closing
                            ' part follows.
                            If DiffModulRahmen <= 0.1 Then
                                FlooredMeter = FlooredMeter - 1
                                Dim theISoTriangularEcke As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002174")
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(item.Anzahl * 2, Decimal), 1, theISoTriangularEcke, p_DachID))
                                anzahlMitgelKlemmen += 1 * item.Anzahl
                                DiffModulRahmen = 0
                            End If

                            ' Whole pieces are listed per rail, so 2 pieces on 3 rails give 6.
                            If FlooredMeter > 0 Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, (FlooredMeter * item.Anzahl), 1, theISoTriangular, p_DachID))
                            End If

                            ' The remainder chooses the closing part. Above 4.1 m it is one more
                            ' 73002174 per rail, and above 3.1 up to 4.1 m one 73002493 per rail.
                            ' From 1.55 up to 3.1 m it is one 73002174 per rail, and below 1.55 m
                            ' a pooled count follows.
                            If DiffModulRahmen < 6.1 AndAlso DiffModulRahmen > 4.1 Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theISoTriangular, p_DachID))

                            ElseIf DiffModulRahmen <= 4.1 AndAlso DiffModulRahmen > 3.1 Then
                                Dim theISoTriangularEndTeil As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002493")
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theISoTriangularEndTeil, p_DachID))

                            ElseIf DiffModulRahmen > 0 Then
                                Dim theISoTriangularEcke As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002174")
                                ' Short remainders are pooled over all rails of the line and
                                ' covered in 3.1 m steps. 0.8 m on 4 rails is 3.2 m, which needs
                                ' Ceiling(3.2 / 3.1) = 2 parts.
                                If DiffModulRahmen < 1.55 Then
                                    DiffModulRahmen = DiffModulRahmen * item.Anzahl    'Diff mal Anzahl SCHIENEN Zum Beispiel2 mal 4m Schienen DiffModulRahmen*2 berücksichtigen
                                    Dim anzahlIS = CType(Math.Ceiling(DiffModulRahmen / 3.1), Integer)
                                    r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlIS, 1, theISoTriangularEcke, p_DachID))
                                Else
                                    r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theISoTriangularEcke, p_DachID))
                                End If

                            End If
                            ' Each whole piece per rail adds one middle clamp, so 2 pieces on 4
                            ' rails add 8; the case of at most 0.1 m already added its own clamp
                            ' per rail above.
                            anzahlMitgelKlemmen = CType(anzahlMitgelKlemmen + (FlooredMeter * item.Anzahl), Integer)
                            ' Two end clamps per rail, whatever the rail's length.
                            anzahlSchienen += (item.Anzahl * 2)

                        End If

                    Next
                    anzahlMittelklemmen = "73001610"    '<- KsProf_Mittelklemme_STA_40
                    anzahlEndklemmen = "73001609"       '<- KsProf_Endklemme_STA_40

                ' Uses the same split into 6.1 m pieces as above, but the whole pieces are
                ' clamping rails and the remainder ranges are tested through the between helper.
                Case ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("BF-47")

                    Dim schienenListe = ModDatenbankLanvotra.getSortierteListeVonSchienenZuTyp(p_aktuellerSchienentyp)

                    For Each item As BedarfslisteItem In p_Schienen
                        Dim mmToM As Decimal = item.Verpackungseinheit / 1000 '<- umrechnen auf Meter
                        If (schienenListe IsNot Nothing) AndAlso (schienenListe.Count > 0) Then

                            Dim FlooredMeter As Decimal = CType(Math.Floor(mmToM / 6.1), Decimal)
                            Dim DiffModulRahmen As Decimal = mmToM - (FlooredMeter * 6.1)

                            Dim theBFscheene As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("RT009348-1")     '<- Bodfeste_Klemmschiene Art Nr 73001485
                            Dim KSProfEckenVerb As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002174")    '73002493 vorher
                            ' As above, a remainder of at most 0.1 m drops one whole piece, lists
                            ' two connectors and one middle clamp per rail, then zeroes the
                            ' remainder.
                            If DiffModulRahmen <= 0.1 Then
                                FlooredMeter = FlooredMeter - 1
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(item.Anzahl * 2, Decimal), 1, KSProfEckenVerb, p_DachID))
                                anzahlMitgelKlemmen += 1 * item.Anzahl
                                DiffModulRahmen = 0
                            End If

                            If FlooredMeter > 0 Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, CType((FlooredMeter * item.Anzahl), Decimal), 1, theBFscheene, p_DachID))  '<- NS Bodfeste Klemmschiene
                            End If

                            'zusätzliche Schiene
                            If between(3.101, 6.1, DiffModulRahmen) Then : r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theBFscheene, p_DachID))
                            ElseIf between(1.55, 3.1, DiffModulRahmen) Then : r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, KSProfEckenVerb, p_DachID))
                            Else
                                ' Remainders outside both ranges are pooled over the rails of the
                                ' line and covered in 3.1 m steps rounded up, as in the BFN-47
                                ' case.
                                DiffModulRahmen = DiffModulRahmen * item.Anzahl
                                Dim anzahlIS = CType(Math.Ceiling(DiffModulRahmen / 3.1), Integer)
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlIS, 1, KSProfEckenVerb, p_DachID))
                            End If

                            ' Middle clamps grow by whole pieces times rails and the end-clamp
                            ' counter by two per rail. This Case sets no end-clamp key, so no
                            ' end-clamp item is listed for this rail type.
                            anzahlMitgelKlemmen = CType(anzahlMitgelKlemmen + (FlooredMeter * item.Anzahl), Integer)
                            anzahlSchienen += (item.Anzahl * 2)
                        End If
                    Next
                    anzahlMittelklemmen = "73001610"    '<- KsProf_Mittelklemme_STA_40

                ' Rails of variable length: every demanded piece is cut from stock bars of the
                ' first rail in the sorted list, and the leftovers are packed onto extra bars.
                Case ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("71000754"), ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("71000754_2")
                    ' * variable Schienenlängen
                    Dim schienenListe As List(Of Global.Lanvotra.Artikel.Schiene) = ModDatenbankLanvotra.getSortierteListeVonSchienenZuTyp(p_aktuellerSchienentyp)
                    ' An empty rail list leaves both clamp counters at 0, so no bar item and no
                    ' clamp item follows for these lines.
                    If (schienenListe.Count > 0) Then
                        Dim MasterSchiene As Global.Lanvotra.Artikel.Schiene = schienenListe(0)
                        Dim anzahlBefestigungsschienen As Integer = 0
                        Dim restlaenge As New List(Of Decimal)
                        ' Stock bar length in metres, taken from MasterSchiene.
                        Dim stangenLaenge_m As Double = CType(MasterSchiene.SchienenLaenge_mm / 1000, Double)
                        For Each item As BedarfslisteItem In p_Schienen
                            Dim anzahlInDieserPosition As Integer = 0
                            ' Runs once per piece of this demand line; only the number of passes
                            ' matters, not the loop variable.
                            For x = item.Anzahl To 1 Step -1
                                Dim verpackungseinheit_m As Double = CType(item.Verpackungseinheit / 1000, Decimal)
                                ' Counts whole bars per piece and the leftover. With 6 m bars, a
                                ' 14 m piece needs 2 bars and leaves 2 m, and a 12 m piece needs 2
                                ' bars and leaves nothing.
                                Dim anzahlStangen = CType(Math.Floor(verpackungseinheit_m / stangenLaenge_m), Integer)
                                Dim rest As Decimal = CType(verpackungseinheit_m - (anzahlStangen * stangenLaenge_m), Decimal)
                                ' A leftover is queued for packing and each whole bar gets a
                                ' middle clamp. An exact fit saves one clamp, so 14 m adds 2
                                ' clamps and 12 m adds 1.
                                If rest > 0 Then
                                    restlaenge.Add(rest)
                                    anzahlMitgelKlemmen += (anzahlStangen)
                                Else
                                    anzahlMitgelKlemmen += (anzahlStangen - 1)
                                End If
                                anzahlInDieserPosition += anzahlStangen
                            Next
                            anzahlBefestigungsschienen += (anzahlInDieserPosition)
                            anzahlSchienen += (item.Anzahl * 2)
                        Next
                        ' Leftovers from all lines are packed together, so two 3 m leftovers from
                        ' different lines can share one 6 m bar.
                        Dim anzahlReststuecke As Integer = getAnzahlSchienenAusReststuecken((stangenLaenge_m), restlaenge)
                        anzahlBefestigungsschienen += anzahlReststuecke
                        ' One item carries the whole bars plus the packed bars for the entire rail
                        ' type.
                        r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlBefestigungsschienen, 1, MasterSchiene, p_DachID))

                    End If

                    ' Which of the two variable-length types was chosen decides the middle clamp;
                    ' both types share the end clamp.
                    If p_aktuellerSchienentyp = ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("71000754") Then
                        anzahlMittelklemmen = "73002218"    ' <- Solarfix=KsProf_Mittelklemme, Contra=RS200934-1=Velterex Mittelklemme für Kalzip Stehfalzdach; STA = 40mm mit Wurmschraube
                    Else
                        anzahlMittelklemmen = "RS200934-1"      ' Velterex Mittelklemme für Kalzip Stehfalzdach; STA = 40mm mit Wurmschraube
                    End If
                    anzahlEndklemmen = "73002219"   '<- Endklemme für Kalzip Stehfalzdach; STA = 40mm mit Wurmschraube

                    ' LanvotraTrapez
                Case ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("76100963")
                    ' Uses the same 6.1 m split as BFN-47, with the remainder tested through
                    ' between. Closing and corner parts here are 73002493 wherever BFN-47 uses
                    ' 73002174, except above 3.101 m.
                    Dim schienenListe As List(Of Global.Lanvotra.Artikel.Schiene) = ModDatenbankLanvotra.getSortierteListeVonSchienenZuTyp(p_aktuellerSchienentyp)

                    For Each item As BedarfslisteItem In p_Schienen
                        Dim mmToM As Decimal = item.Verpackungseinheit / 1000 ' umrechnen auf Meter
                        If (schienenListe IsNot Nothing) AndAlso (schienenListe.Count > 0) Then
                            Dim FlooredMeter As Decimal = CType(Math.Floor(mmToM / 6.1), Decimal)

                            Dim theISoTriangular As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002174")
                            Dim theISoTriangularEndTeil As Global.Lanvotra.Artikel.Schiene = ModDatenbankLanvotra.getDatabaseSchieneLanvotra("73002493")
                            Dim DiffModulRahmen As Decimal = mmToM - (FlooredMeter * 6.1)

                            If DiffModulRahmen <= 0.1 Then
                                FlooredMeter = FlooredMeter - 1
                                ' Here the case of at most 0.1 m lists two 73002493 parts per rail
                                ' rather than 73002174.
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, CType(item.Anzahl * 2, Decimal), 1, theISoTriangularEndTeil, p_DachID))
                                anzahlMitgelKlemmen += 1 * item.Anzahl
                                DiffModulRahmen = 0
                            End If

                            If FlooredMeter > 0 Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, (FlooredMeter * item.Anzahl), 1, theISoTriangular, p_DachID))
                            End If

                            If between(3.101, 6.1, DiffModulRahmen) Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theISoTriangular, p_DachID))

                            ElseIf between(1.55, 3.1, DiffModulRahmen) Then
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, item.Anzahl, 1, theISoTriangularEndTeil, p_DachID))

                            Else
                                DiffModulRahmen = DiffModulRahmen * item.Anzahl    'Diff mal Anzahl SCHIENEN Zum Beispiel2 mal 4m Schienen DiffModulRahmen*2 berücksichtigen
                                Dim anzahlIS = CType(Math.Ceiling(DiffModulRahmen / 3.1), Integer)
                                r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlIS, 1, theISoTriangularEndTeil, p_DachID))
                            End If
                            ' Only middle clamps are counted for this type. anzahlSchienen is left
                            ' unchanged and no end-clamp key is set, so these lines produce no end
                            ' clamps.
                            anzahlMitgelKlemmen = CType(anzahlMitgelKlemmen + (FlooredMeter * item.Anzahl), Integer)
                        End If
                    Next
                    anzahlMittelklemmen = "73001610"    '<- KsProf_Mittelklemme_STA_40

            End Select

            ' Middle clamps are added once for the summed count of all lines, and only if the key
            ' resolves to an article.
            If (anzahlMitgelKlemmen > 0) AndAlso (anzahlMittelklemmen <> "") Then
                Dim Mittelklemme = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(anzahlMittelklemmen)
                If Mittelklemme IsNot Nothing Then
                    r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlMitgelKlemmen, 1, Mittelklemme, p_DachID))
                End If
            End If

            ' End clamps follow the same rule with anzahlSchienen, two per rail: 3 rails give 6.
            If (anzahlSchienen > 0) AndAlso (anzahlEndklemmen <> "") Then
                Dim endklemme = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(anzahlEndklemmen)
                If Not endklemme Is Nothing Then
                    r_Bill.Add(New Stueckliste.BillOfMaterialsItem(-1, anzahlSchienen, 1, endklemme, p_DachID))
                End If
            End If

        End Sub


        ''' <summary>
        ''' Counts the stock bars needed for the leftover pieces with a first-fit pass. Each bar
        ''' starts with the first remaining piece and then takes, in list order, each later piece
        ''' that still fits.
        ''' </summary>
        Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer

            Dim stangenanzahl As Integer = 0
            ' Works on a copy, so the caller's list of leftovers is not emptied.
            Dim werteschiene As New List(Of Decimal)(restlaengen)
            If (werteschiene.Count = 0) Then : Return stangenanzahl : End If

            Do
                ' A last single piece always needs its own bar.
                If (werteschiene.Count = 1) Then
                    stangenanzahl += 1
                    werteschiene.RemoveAt(0)
                Else
                    Dim liste As New List(Of Integer)
                    Dim summe As Decimal = werteschiene(0)
                    liste.Add(0)
                    For i = 1 To werteschiene.Count - 1 Step 1
                        ' A piece fits while the running sum stays at or below the bar length.
                        ' With 6 m bars and leftovers 4, 3, 2 and 1.5, the first bar takes 4 and 2
                        ' (sum 6) and skips 3 and 1.5; the second bar takes 3 and 1.5, so the
                        ' result is 2.
                        If (summe + werteschiene(i)) <= stangenlaenge_m Then
                            summe += werteschiene(i)
                            liste.Add(i)
                        End If
                    Next
                    stangenanzahl += 1
                    '       Löschung nach unten
                    For y = liste.Count - 1 To 0 Step -1
                        werteschiene.RemoveAt((liste.Item(y)))
                    Next
                End If
            Loop Until werteschiene.Count = 0

            Return stangenanzahl
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Function getHakenProQm() As Decimal
            ' Stays 0 unless the hook has a static value table with at least one entry. The table
            ' call receives slope, upright module height, wind pressure and ground snow load in
            ' that order, and its Double result is narrowed to Decimal.
            Dim hakenProQm As Double = 0

            If (Me.Befestigungsmittel IsNot Nothing) Then
                If (Not Me.Befestigungsmittel.StatikWerteTabelle Is Nothing) Then
                    If Not CType(Me.Befestigungsmittel.StatikWerteTabelle, StatikWerteTabelle).Werte Is Nothing Then
                        If CType(Me.Befestigungsmittel.StatikWerteTabelle, StatikWerteTabelle).Werte.Count > 0 Then
                            hakenProQm = CType(Me.Befestigungsmittel.StatikWerteTabelle, StatikWerteTabelle).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                        End If
                    End If
                End If
            End If
            Return CType(hakenProQm, Decimal)
        End Function


        ' ##############################################################################################################################################################################################
        ' ##
        Public Function gibtEsMittelUndEndKlemmen() As Boolean

            ' Both clamp kinds must exist for the current module. Modul must be set, because both
            ' lookups read its frame type first.
            If (getEndKlemme(Me.Modul) Is Nothing) OrElse (getMittelKlemme(Me.Modul) Is Nothing) Then : Return False : End If

            Return True
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Lanvotra.Artikel.Klemme

            ' Returns the first end clamp in database order that fits, so the database order
            ' decides between several fitting clamps.
            For Each aktuelleKlemme As Global.Lanvotra.Artikel.Klemme In ModDatenbankLanvotra.getDatabaseKlemmenLanvotra()
                ' For framed modules the clamp must be meant for framed modules, and the module
                ' thickness must lie between its minimum and maximum inclusive. Both the anodised
                ' flag and the set flag must also match this frame system.
                If (p_PVModul.ModulRahmen = PVModulrahmen.RAHMEN) Then
                    If (aktuelleKlemme.RahmenArt = PVModulrahmen.RAHMEN) AndAlso KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (p_PVModul.Dicke_mm <= aktuelleKlemme.MaxModulDicke_mm) AndAlso (p_PVModul.Dicke_mm >= aktuelleKlemme.MinModulDicke_mm) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert) AndAlso (Me.KlemmenSetsVerwenden = aktuelleKlemme.ArtikelSet) Then
                        Return aktuelleKlemme
                    End If
                ElseIf (p_PVModul.ModulRahmen = PVModulrahmen.RAHMENLOS) Then
                    ' Frameless modules are checked against pairs of manufacturer substrings in
                    ' this order, case-sensitively, and the first matching pair fixes which clamp
                    ' flag is required. Thickness and the set flag are not checked here. A matched
                    ' module never falls back to general frameless clamps, so Nothing is returned
                    ' if no flagged clamp exists.
                    If p_PVModul.Hersteller.Contains("FIRST") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerFirstSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_2") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerFirstSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("NEXT") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_3") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerNexPower Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_4") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerQCellsScheutenSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_5") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_6") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerQCellsScheutenSolar Then
                            Return aktuelleKlemme
                        End If
                    Else
                        ' Any other frameless module takes the first frameless end clamp whose
                        ' anodised flag matches.
                        If KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.ENDKLEMME) AndAlso (aktuelleKlemme.RahmenArt = PVModulrahmen.RAHMENLOS) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert) Then
                            Return aktuelleKlemme
                        End If
                    End If
                End If
            Next
            ' Also reached for frame types other than framed and frameless, which match no branch.
            Return Nothing

        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Lanvotra.Artikel.Klemme

            ' Same selection as getEndKlemme, but for the middle-clamp kind. The first fit in
            ' database order wins, thickness and set flag count only for framed modules, frameless
            ' ones go by manufacturer pairs, and other frame types or no fit give Nothing.
            For Each aktuelleKlemme As Global.Lanvotra.Artikel.Klemme In ModDatenbankLanvotra.getDatabaseKlemmenLanvotra()
                If (p_PVModul.ModulRahmen = PVModulrahmen.RAHMEN) Then
                    If (aktuelleKlemme.RahmenArt = PVModulrahmen.RAHMEN) AndAlso KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (p_PVModul.Dicke_mm <= aktuelleKlemme.MaxModulDicke_mm) AndAlso (p_PVModul.Dicke_mm >= aktuelleKlemme.MinModulDicke_mm) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert) AndAlso (Me.KlemmenSetsVerwenden = aktuelleKlemme.ArtikelSet) Then
                        Return aktuelleKlemme
                    End If
                ElseIf (p_PVModul.ModulRahmen = PVModulrahmen.RAHMENLOS) Then
                    If p_PVModul.Hersteller.Contains("FIRST") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerFirstSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_2") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerFirstSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("NEXT") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_3") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerNexPower Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_4") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_1") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerQCellsScheutenSolar Then
                            Return aktuelleKlemme
                        End If
                    ElseIf p_PVModul.Hersteller.Contains("HERSTELLER_5") AndAlso p_PVModul.Hersteller.Contains("HERSTELLER_6") Then
                        If (KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert)) AndAlso aktuelleKlemme.istFuerQCellsScheutenSolar Then
                            Return aktuelleKlemme
                        End If
                    Else
                        If KlemmenArt.Equals(aktuelleKlemme.KlemmenArt, KlemmenArt.MITTELKLEMME) AndAlso (aktuelleKlemme.RahmenArt = PVModulrahmen.RAHMENLOS) AndAlso (Me.EloxierteKlemmenVerwenden = aktuelleKlemme.Eloxiert) Then
                            Return aktuelleKlemme
                        End If
                    End If
                End If
            Next


            Return Nothing
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Protected Function getSchraubeRahmenKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_istEndklemme As Boolean) As Global.Lanvotra.Artikel.Schraube

            ' Picks the screw for a clamp on framed modules. The result stays Nothing when no case
            ' applies or the lookup finds nothing.
            Dim rahmenschraube As Global.Lanvotra.Artikel.Schraube = Nothing
            Dim modulDicke As Decimal

            If p_istEndklemme Then
                ' End clamps always use this screw, whatever the module thickness.
                rahmenschraube = CType(ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("RT009351-1"), Global.Lanvotra.Artikel.Schraube)      '<- Schraube M8 x 40mm NORD-LOCK NAS-874  FOR GALVANIZED SUPPORT RAIL K 55 B
            Else
                modulDicke = p_PVModul.Dicke_mm

                ' Middle clamps go by module thickness in three inclusive bands: 35 to 38, 39 to
                ' 44 and 45 to 50 mm. A thickness outside them, including a value in a gap such as
                ' 38.5, returns Nothing.
                If (modulDicke >= 35) AndAlso (modulDicke <= 38) Then
                    '    Montageklemme Rahmenmodul Art 1145
                    rahmenschraube = CType(ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("73001655"), Global.Lanvotra.Artikel.Schraube)

                ElseIf (modulDicke >= 39) AndAlso (modulDicke <= 44) Then
                    'Montageklemme Rahmenmodul Art 1146 passt für 39-44mm
                    rahmenschraube = CType(ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("RT009351-1"), Global.Lanvotra.Artikel.Schraube)      '<- Schraube M8 x 40mm NORD-LOCK NAS-874  FOR GALVANIZED SUPPORT RAIL K 55 B

                ElseIf (modulDicke >= 45) AndAlso (modulDicke <= 50) Then
                    rahmenschraube = CType(ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("SCHRAUBE_45_50"), Global.Lanvotra.Artikel.Schraube)
                End If
            End If

            Return rahmenschraube
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Function GetSchema() As XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is provided; the XML layout is defined only by ReadXml and WriteXml.
            Return Nothing
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try

                ' An empty element carries no values; it is consumed and the object keeps its
                ' current state.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                ' The wrapper's local name is kept so the loop stops at the first end tag that has
                ' this name.
                Dim tempTyp As String = reader.LocalName
                reader.ReadStartElement(tempTyp)

                Do Until ((reader.LocalName = tempTyp) And (reader.NodeType = XmlNodeType.EndElement))

                    ' Whitespace, comments and other non-element nodes are stepped over. Reaching
                    ' the end of the input returns without reading an end tag.
                    If (reader.NodeType <> XmlNodeType.Element) Then
                        If Not reader.Read() Then  ' Weiter zum nächsten Element!!!
                            Return
                        End If
                    ElseIf (Not Me.ReadXmlSelect(reader)) Then
                        reader.Read()
                    End If

                Loop

                reader.ReadEndElement()

            Catch ex As Exception
                ' Any exception ends reading, including the InvalidCastException from
                ' ReadXmlSelect. It is only written to the console, and the values read so far
                ' stay set.
                Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when it has consumed the current element and False to leave an unknown
        ''' element to the caller. Subclasses can override it to handle further element names.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean

            Dim partType As Type = Nothing
            Dim part As Global.Lanvotra.Artikel.Haken = Nothing
            Dim partString As String = Nothing
            Dim moduletype As Type = Nothing
            Dim modulepart As Galnelio.Artikel.PVModul = Nothing
            Dim schneelastString As String = Nothing
            Dim winddruckString As String = Nothing

            Select Case (p_reader.LocalName)

                Case BasisGestellLanvotra.c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                    ' The Typ attribute holds the assembly-qualified name that WriteXml wrote. An
                    ' unknown type is traced and the whole element is skipped, leaving
                    ' Befestigungsmittel unchanged.
                    partString = CType(p_reader.GetAttribute(BasisGestellLanvotra.c_XML_ATTRIBUT_TYP), String)
                    partType = Type.GetType(partString)

                    If (partType Is Nothing) Then
                        Trace.TraceError("Der Typ """ & partString & """ wurde nicht gefunden.")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.Lanvotra.Artikel.Haken).IsAssignableFrom(partType) Then
                        Trace.TraceError("Der Typ """ & partString & """ ist kein Befestigungsmittel.")
                        Throw New InvalidCastException("Der Typ """ & partString & """ ist kein Befestigungsmittel.")
                    End If

                    ' The hook is created through its parameterless constructor and then fills
                    ' itself from the current element, consuming it.
                    part = CType(partType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Lanvotra.Artikel.Haken)
                    Me.Befestigungsmittel = part
                    Me.Befestigungsmittel.ReadXml(p_reader)

                Case BasisGestellLanvotra.c_XML_ELEMENT_MODUL
                    ' The module is always a plain PVModul; the Typ attribute written for it is
                    ' not read.
                    moduletype = GetType(Galnelio.Artikel.PVModul)
                    modulepart = CType(moduletype.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                    Me.Modul = modulepart
                    Me.Modul.ReadXml(p_reader)

                Case BasisGestellLanvotra.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    schneelastString = CType(p_reader.ReadElementString(), String)
                    ' The XML decimal separator constant is replaced by the local one before
                    ' XmlConvert.ToDecimal parses the text; wind pressure and slope below are read
                    ' the same way.
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(schneelastString.Replace(Converter.Converter.c_Decimal_Separator_Xml, Converter.Converter.c_Decimal_Separator_Local))

                Case BasisGestellLanvotra.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    winddruckString = CType(p_reader.ReadElementString(), String)
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(winddruckString.Replace(Converter.Converter.c_Decimal_Separator_Xml, Converter.Converter.c_Decimal_Separator_Local))

                Case BasisGestellLanvotra.c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(CType(p_reader.ReadElementString(), String).Replace(Converter.Converter.c_Decimal_Separator_Xml, Converter.Converter.c_Decimal_Separator_Local))

                Case BasisGestellLanvotra.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
                    ' Writing the field directly has the same effect as the property setter.
                    ' XmlConvert.ToBoolean accepts true, false, 1 and 0.
                    Me.m_EloxierteKlemmenVerwenden = XmlConvert.ToBoolean(CType(p_reader.ReadElementString(), String))

                Case BasisGestellLanvotra.c_XML_ELEMENT_HOLZSCHRAUBE
                    ' A new screw is created and reads itself from the element; when the element
                    ' is absent, Holzschraube keeps its previous value.
                    Me.Holzschraube = New Global.Lanvotra.Artikel.Schraube()
                    Me.Holzschraube.ReadXml(p_reader)

                Case BasisGestellLanvotra.c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
                    Me.HolzschraubeAktiv = XmlConvert.ToBoolean(CType(p_reader.ReadElementString(), String))

                Case "BefestigungselementBfmTrapez"
                    Me.BefestigungselementBfmTrapez = New Global.Lanvotra.Typ.BefestigungselementBfmTrapez()
                    Me.BefestigungselementBfmTrapez.ReadXml(p_reader)

                Case BasisGestellLanvotra.c_XML_ELEMENT_KLEMMEN_SET_VERWENDEN
                    Me.m_KlemmenSetsVerwenden = XmlConvert.ToBoolean(CType(p_reader.ReadElementString(), String))

                Case Else
                    ' Unknown names are reported back so that ReadXml can step past them.
                    Return False

            End Select

            Return True
        End Function

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overridable Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Values are written in invariant XML form. The order here is not needed by
            ' ReadXmlSelect, which dispatches on element names.
            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))

            ' Object members are written only when set. Reading XML without them into an object
            ' made by the parameterless constructor leaves them Nothing.
            If (Me.Befestigungsmittel IsNot Nothing) Then
                writer.WriteStartElement(BasisGestellLanvotra.c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' The runtime type name lets ReadXmlSelect recreate the exact hook subclass.
                writer.WriteAttributeString(BasisGestellLanvotra.c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If (Me.Modul IsNot Nothing) Then
                writer.WriteStartElement(BasisGestellLanvotra.c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(BasisGestellLanvotra.c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' The booleans are written from the fields, which the properties return unchanged.
            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, XmlConvert.ToString(Me.m_EloxierteKlemmenVerwenden))

            If (Me.Holzschraube IsNot Nothing) Then
                writer.WriteStartElement(BasisGestellLanvotra.c_XML_ELEMENT_HOLZSCHRAUBE)
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If

            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, XmlConvert.ToString(Me.m_HolzschraubeAktiv))

            If (Me.BefestigungselementBfmTrapez IsNot Nothing) Then
                writer.WriteStartElement("BefestigungselementBfmTrapez")
                Me.BefestigungselementBfmTrapez.WriteXml(writer)
                writer.WriteEndElement()
            End If

            writer.WriteElementString(BasisGestellLanvotra.c_XML_ELEMENT_KLEMMEN_SET_VERWENDEN, XmlConvert.ToString(Me.m_KlemmenSetsVerwenden))
        End Sub

        ' ##############################################################################################################################################################################################
        ' ##
        Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy

        ' ##############################################################################################################################################################################################
        ' ##
        Public Overrides Function Equals(other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
            ' Delegates to the shared comparison below, with this object as the first argument.
            Return BasisGestellLanvotra.Equals(Me, other)
        End Function

        ''' <summary>
        ''' Vergleicht 2 Gestellsysteme auf Gleichtheit
        ''' </summary>
        Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            Dim myGestellsystemCompare As BasisGestellLanvotra = Nothing
            Dim otherGestellsystem As BasisGestellLanvotra = Nothing

            ' The same reference, including both being Nothing, is equal; exactly one Nothing is
            ' not.
            If (p1 Is p2) Then : Return True : End If
            If (p1 Is Nothing) AndAlso (p2 IsNot Nothing) Then : Return False : End If
            If (p1 IsNot Nothing) AndAlso (p2 Is Nothing) Then : Return False : End If
            ' Objects of different runtime types are never equal, even if their values match.
            If p1.GetType.Equals(p2.GetType) = False Then : Return False : End If

            If TypeOf p1 Is BasisGestellLanvotra Then
                myGestellsystemCompare = CType(p1, BasisGestellLanvotra)
                otherGestellsystem = CType(p2, BasisGestellLanvotra)
            Else
                ' Objects that are not BasisGestellLanvotra compare as equal once their types
                ' match.
                Return True
            End If

            ' Hooks are compared with Haken.Equals and modules with Modul.Equals, each only when
            ' both sides are set; Nothing on one side alone makes them unequal.
            If ((myGestellsystemCompare.Befestigungsmittel Is Nothing) AndAlso (otherGestellsystem.Befestigungsmittel IsNot Nothing)) Then : Return False : End If
            If ((myGestellsystemCompare.Befestigungsmittel IsNot Nothing) AndAlso (otherGestellsystem.Befestigungsmittel Is Nothing)) Then : Return False : End If
            If ((myGestellsystemCompare.Befestigungsmittel IsNot Nothing) AndAlso (otherGestellsystem.Befestigungsmittel IsNot Nothing)) AndAlso (Not Galnelio.Artikel.Haken.Equals(myGestellsystemCompare.Befestigungsmittel, otherGestellsystem.Befestigungsmittel)) Then : Return False : End If
            If ((myGestellsystemCompare.Modul Is Nothing) AndAlso (otherGestellsystem.Modul IsNot Nothing)) Then : Return False : End If
            If ((myGestellsystemCompare.Modul IsNot Nothing) AndAlso (otherGestellsystem.Modul Is Nothing)) Then : Return False : End If
            If ((myGestellsystemCompare.Modul IsNot Nothing) AndAlso (otherGestellsystem.Modul IsNot Nothing)) AndAlso ((myGestellsystemCompare.Modul.Equals(otherGestellsystem.Modul) = False)) Then : Return False : End If
            ' Wind pressure, snow load, wood screw, its active flag and slope must then agree. The
            ' clamp options and the trapezoid fastener are not compared, so systems that differ
            ' only there are equal.
            If myGestellsystemCompare.Winddruck_kN_pro_m2 <> otherGestellsystem.Winddruck_kN_pro_m2 Then : Return False : End If
            If myGestellsystemCompare.SchneelastAmBoden_kN_pro_m2 <> otherGestellsystem.SchneelastAmBoden_kN_pro_m2 Then : Return False : End If
            If myGestellsystemCompare.Holzschraube <> otherGestellsystem.Holzschraube Then : Return False : End If
            If myGestellsystemCompare.HolzschraubeAktiv <> otherGestellsystem.HolzschraubeAktiv Then : Return False : End If

            Return myGestellsystemCompare.Dachneigung_Grad = otherGestellsystem.Dachneigung_Grad

        End Function


        ' ##############################################################################################################################################################################################
        ' ##
        Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
            ' This base places no modules: both interface methods return False whatever their
            ' arguments.
            Return False
        End Function
        Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
            Return False
        End Function

    End Class

End Namespace
