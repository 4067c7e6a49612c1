' Models a two-layer insertion rail mounting system for PV modules, in which the insertion rails
' cross the ground carrier rails. It gives the two-dimensional frame interface its spacing,
' cantilever and fastening-distance values, taking maximum fastening distances from the static
' tables of both rail types and of the hook. getStueckliste extends the base bill of materials
' from the drawing's requirement list: rails cut from stock length with connectors and screws,
' cover clamps with fixings, cross connectors with accessories at rail intersections, and extra
' parts when an insertion holder is used. The two rail types come from a constructor or property
' and are stored as typed XML child elements.
Imports Galnelio.Artikel.Statik
Imports Galnelio.Statik
Imports System.Reflection

Imports Galnelio
Imports RALLATIX.Artikel
Imports RALLATIX.Typ
Imports RALLATIX.ModDatenbankRALLATIX
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Stueckliste
Imports Galnelio.Interface.BillOfMaterials
Imports System.Math
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization

Namespace PVscout.Gestellsystem.RALLATIX
Public Class EinlegeSystem
    Inherits BasisGestellRallaTix
    Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

    'typgebundene Konstanten
    Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
    ''' <summary>
    ''' Upper limit for one rail run; MaximaleSchienenlaenge_m returns it and
    ''' MaximaleFelddimension_m builds the square field limit from it.
    ''' </summary>
    Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
    ''' <summary>
    ''' Zero, so Toleranz_m grants no extra accumulated tolerance over the total length.
    ''' </summary>
    Private Const c_TOLERANZ_M As Decimal = 0D
    ''' <summary>
    ''' Gap between module rows; the same value is returned whatever the orientation, and HakenProQm
    ''' adds it once per row boundary.
    ''' </summary>
    Private Const c_VERTIKALABSTAND_M As Decimal = 0.04D
    ''' <summary>
    ''' Gap between neighbouring modules in a row, returned for either orientation by
    ''' HorizontalAbstand_m.
    ''' </summary>
    Private Const c_HORIZONTALABSTAND_M As Decimal = 0.005D
    ''' <summary>
    ''' Minimum distance kept free at the module end, exposed through EndklemmAbstand_m.
    ''' </summary>
    Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
    ''' <summary>
    ''' Element name under which WriteXml stores the insertion rail type and which ReadXmlSelect
    ''' matches to restore it.
    ''' </summary>
    Private Const c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP As String = "ModulTraegerschienentyp"
    ''' <summary>
    ''' Element name for the ground carrier rail type, paired with the writer and reader in the same
    ''' way.
    ''' </summary>
    Private Const c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP As String = "GrundTraegerschienentyp"

    ''' <summary>
    ''' Insertion rail type: it supplies the first-dimension fastening table, the cross-mounting
    ''' rails and cover clamps in the bill of materials, and one half of the cross connector lookup.
    ''' </summary>
    Private m_Einlegeschienentyp As Schienentyp
    ''' <summary>
    ''' Ground carrier rail type: it supplies the second-dimension fastening table, the ground rails
    ''' in the bill of materials, and the other half of the cross connector lookup.
    ''' </summary>
    Private m_GrundTraegerschienentyp As Schienentyp

    ''' <summary>
    ''' Plain accessor; Nothing is allowed and leads WriteXml to omit the element, but the table
    ''' lookups and bill of materials expect a value.
    ''' </summary>
    Public Property EinlegeSchienenTyp As Schienentyp
        Get
            Return m_Einlegeschienentyp
        End Get
        Set(ByVal value As Schienentyp)
            m_Einlegeschienentyp = value
        End Set
    End Property

    ''' <summary>
    ''' Plain accessor for the ground carrier rail type with the same null behaviour as
    ''' EinlegeSchienenTyp.
    ''' </summary>
    Public Property GrundTraegerschienentyp As Schienentyp
        Get
            Return m_GrundTraegerschienentyp
        End Get
        Set(ByVal value As Schienentyp)
            m_GrundTraegerschienentyp = value
        End Set
    End Property


#Region " Properties "

    ''' <summary>
    ''' Mindestabstand vom Ende des Moduls z.B für die Anbringung der Deckklemmen 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            ' A fixed value, the same for every module and orientation.
            Return c_ENDKLEMMABSTAND_M
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der Haken pro qm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HakenProQm() As Decimal Implements IZweidimensionalesGestell.HakenProQm
        Get
            'Berechnung über ein Feld aus 100 x 100 Modulen
            Dim AnzahlModule As Integer
            ' Both counts are 100, so the field is square in modules but not in metres.
            Dim AnzahlModuleBreite As Integer
            Dim AnzahlModuleKante As Integer
            Dim p_Hochkant As Boolean

            Dim FeldKante_m As Double 'Kante des Feldes in Meter
            Dim FeldBreite_m As Double 'Breite des Feldes in Meter

            Dim AnzahlHakenErsteDimension As Integer
            Dim AnzahlHakenZweiteDimension As Integer
            Dim AnzahlHaken As Int32
            Dim AnzahlHakenproMq As Decimal 'Anzahl der Haken pro qm 

            AnzahlModule = 100
            AnzahlModuleBreite = AnzahlModule
            AnzahlModuleKante = AnzahlModule
            p_Hochkant = True

            ' Field edge = 100 module lengths plus 99 row gaps; with a 1700 mm module this is 170
            ' + 99 × 0.04 = 173.96 m.
            FeldKante_m = CDbl(AnzahlModuleKante * Modul.Laenge_mm / 1000D + (AnzahlModuleKante - 1) * Me.VertikalAbstand_m(p_Hochkant))
            ' Field width = 100 module widths plus 99 horizontal gaps; with a 1000 mm module this
            ' is 100 + 99 × 0.005 = 100.495 m.
            FeldBreite_m = CDbl(AnzahlModuleBreite * Modul.Breite_mm / 1000D + (AnzahlModuleBreite - 1) * Me.HorizontalAbstand_m(p_Hochkant))

            'Haken Kante
            AnzahlHakenErsteDimension = CInt(Math.Max(Math.Ceiling((FeldKante_m - CDbl(2D * Me.KragarmZweidimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant))), 2.0))

            'Haken Breite
            AnzahlHakenZweiteDimension = CInt(Math.Max(Math.Ceiling((FeldBreite_m - CDbl(2D * Me.KragarmEindimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant))), 2.0))

            ' Hooks form a grid, so the total is the product of the two per-dimension counts. Each
            ' count is the span left after two cantilevers, divided by the maximum spacing and
            ' rounded up, with at least 2. Example: edge 173.96 m, cantilever 0.51 m, spacing 1.2
            ' m gives ceil(172.94 / 1.2) = 145.
            AnzahlHaken = AnzahlHakenZweiteDimension * AnzahlHakenErsteDimension
            ' Dividing by the whole field area gives a density that can be applied to any roof
            ' area.
            AnzahlHakenproMq = CDec(AnzahlHaken / (FeldKante_m * FeldBreite_m))
            Return AnzahlHakenproMq
        End Get
    End Property


    ''' <summary>
    ''' eindimensionaler Kragarm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IZweidimensionalesGestell.KragarmEindimensional_m
        Get
            ' Always evaluated for upright orientation: 30 % of the module width returned by
            ' getModulBreite_m(True).
            Return Me.getAuskragungKragarmEindimensional_m(True)
        End Get
    End Property

    ''' <summary>
    ''' MAXimaler Mittelabstand der Haken eindimensional
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' Indexes the insertion rail type with ist1zu100Durchbiegung and looks up the table
            ' for the current roof pitch, module height, wind pressure and ground snow load; the
            ' result is returned unchanged.
            Dim tabellenwert As Decimal = Me.EinlegeSchienenTyp(ist1zu100Durchbiegung).getTabellenwert( _
            Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)

            Return tabellenwert


        End Get
    End Property

    ''' <summary>
    ''' Interface overload that ignores the distance and vertical arguments and uses only the
    ''' orientation.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    ''' <summary>
    ''' maximale Schienenlänge
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
            ' Returns the 20 m constant for every configuration.
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    ''' <summary>
    ''' Breite der Schiene eindimensional
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get
            ' Fixed rail width, independent of the chosen rail type.
            Return 0.1D
        End Get
    End Property

    ''' <summary>
    ''' Gesamttoleranz, die die Ziegel haben können. Da die Ziegel hintereinander eingelegt werden, kann der
    ''' Fehler überhaupt wachsen. Deswegen ist - auf die Gesamtlänge bezogen - eine Fehlertoleranz zugelassen. 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Toleranz_m() As Decimal Implements IZweidimensionalesGestell.Toleranz_m
        Get
            ' Returns the zero tolerance constant.
            Return c_TOLERANZ_M
        End Get
    End Property


    ''' <summary>
    ''' zweidimensionaler Kragarm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property KragarmZweidimensional_m() As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
            ' Always 30 % of the module length converted to metres; for a 1700 mm module that is
            ' 0.51 m.
            Return Me.getAuskragungKragarmZweidimensional_m(True)
        End Get
    End Property

    ''' <summary>
    ''' MAXimaler Mittelabstand der Haken zweidimensional
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get

            ' Value from the ground carrier rail's table for the same load parameters as the first
            ' dimension.
            Dim tabellenwert As Decimal = Me.GrundTraegerschienentyp(ist1zu100Durchbiegung).getTabellenwert( _
            Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
            ' Decimal.MaxValue acts as "no limit", so the rail value stands alone when the hook
            ' gives no table.
            Dim tabWert As Decimal = Decimal.MaxValue

            'Gibt es eine Statik-Wertetabelle für das Befestigungsmittel?
            If Not Befestigungsmittel Is Nothing AndAlso Not CType(Befestigungsmittel, Global.RALLATIX.Artikel.Haken).StatikWerteTabelle Is Nothing Then


                ' The hook table is consulted only when it exists and holds at least one value.
                If Not CType(CType(Befestigungsmittel, Global.RALLATIX.Artikel.Haken).StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte Is Nothing AndAlso (CType(CType(Befestigungsmittel, Global.RALLATIX.Artikel.Haken).StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count > 0) Then
                    tabWert = CType(CType(Befestigungsmittel, Global.RALLATIX.Artikel.Haken).StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).getTabellenwert( _
                    Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
                End If
            End If
            ' The smaller limit wins; for example a rail value of 1.2 m and a hook value of 0.9 m
            ' give 0.9 m.
            Return Min(tabellenwert, tabWert)
        End Get

    End Property

    ''' <summary>
    ''' Interface overload that ignores the distance and vertical arguments and uses only the
    ''' orientation.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            Return Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
        End Get
    End Property


    ''' <summary>
    ''' Breite der Schiene
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
            ' Fixed width, equal to the one-dimensional rail width.
            Return 0.1D
        End Get
    End Property


    ''' <summary>
    ''' kann das Modul in hochkant +1 Modullänge gemontet werden?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get

            ' Upright mounting is accepted for every roof construction; the argument is not
            ' examined.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' liefert den horizontalen Mindestabstand
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Same gap in both orientations; the argument is not examined.
            Return c_HORIZONTALABSTAND_M
        End Get
    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Both sides equal the maximum rail length, giving a 20 m × 20 m square limit.
            Dim size As New System.Drawing.SizeF(CSng(MaximaleSchienenlaenge_m), CSng(MaximaleSchienenlaenge_m))
            Return size
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Zero in both directions, so no minimum field size applies.
            Dim size As New System.Drawing.SizeF(0, 0)
            Return size
        End Get
    End Property

    ''' <summary>
    ''' kann das Modul in Querform +1 Modullänge gemontet werden?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Cross mounting is accepted for every roof construction.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' liefert den vertikalen Mindestabstand
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            ' Same gap in both orientations.
            Return c_VERTIKALABSTAND_M
        End Get
    End Property

    ''' <summary>
    ''' liefert das IModulfeld
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' A new module field object is created on every read, so callers do not share one
            ' instance.
            Return New Global.RALLATIX.Modulfeld.EinlegeSystem
        End Get
    End Property

#End Region


#Region " Funktionen "

    Public Overrides Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.RALLATIX.Artikel.Klemme
        ' No end clamp object is returned; getStueckliste counts the cover clamps on the insertion
        ' rails itself.
        Return Nothing
    End Function

    Public Overrides Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.RALLATIX.Artikel.Klemme
        ' No middle clamp object is returned either.
        Return Nothing
    End Function

    Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        ' The base comparison must pass first; only then are the two rail types compared.
        If Not BasisGestellRallaTix.Equals(p1, p2) Then
            Return False
        End If

        Dim eg1 As EinlegeSystem
        Dim eg2 As EinlegeSystem

        If Not TypeOf p1 Is EinlegeSystem Then
            Return True
        Else
            eg1 = CType(p1, EinlegeSystem)
        End If

        eg2 = CType(p2, EinlegeSystem)

        ' Both rail types must match under Schienentyp.Equals; the first mismatch returns False.
        If Schienentyp.Equals(eg1.EinlegeSchienenTyp, eg2.EinlegeSchienenTyp) Then
        Else
            Return False
        End If

        If Schienentyp.Equals(eg1.GrundTraegerschienentyp, eg2.GrundTraegerschienentyp) Then
        Else
            Return False
        End If

        Return True
    End Function

    Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Instance Equals forwards to the shared comparison with itself as the first argument.
        Return EinlegeSystem.Equals(Me, obj)
    End Function

    Public Overrides Function Copy() As Object
        ' Builds the copy through the copy constructor, which keeps the same rail type objects.
        Return New EinlegeSystem(Me)
    End Function

    ''' <summary>
    ''' liefert die eindimensionale Auskragung des Kragarms
    ''' </summary>
    ''' <param name="p_Hochkant"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
        ' The value is a Double and is converted implicitly when returned through the Decimal
        ' property.
        Return getModulBreite_m(p_Hochkant) * 0.3

    End Function

    ''' <summary>
    ''' liefert die zweidimensionale Auskragung des Kragarms
    ''' </summary>
    ''' <param name="p_Hochkant"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
        ' Uses the module length from the base class and ignores the orientation argument; the
        ' factor 0.001 converts millimetres to metres.
        Return (Modul.Laenge_mm * 0.3) * 0.001
    End Function

    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' Starts from the base class list and appends rail, clamp and connector items to it.
        Dim stueli As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

        ' The argument is cast to the drawing data type; its requirement list and ID drive every
        ' added item.
        Dim serialisierungDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = serialisierungDachzeichnung.BedarfsListe
        ' Without a requirement list only the base items are returned.
        If bl Is Nothing Then Return stueli
        ' Cross-mounting rails are bought in insertion rail type stock, and ground rails in ground
        ' carrier rail type stock; each call also adds its own connectors and screws.
        SchienenInStuecklisteHinzufuegen(stueli, bl.ListeQuerMontageSchienen, Me.EinlegeSchienenTyp, serialisierungDachzeichnung.ID)
        SchienenInStuecklisteHinzufuegen(stueli, bl.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, serialisierungDachzeichnung.ID)

        'Deckklemmen / Endklemmen einzeln berechnen
        Dim anzDeckklemmen As Integer = 0

        ' Each entry of the cross-mounting list adds the cover clamps for its rail length; the
        ' value is converted from millimetres to metres and back.
        For Each item As BedarfslisteItem In bl.ListeQuerMontageSchienen
            ' RALLATIX arbeitet Verpackungseinheit in Millimetern...
            Dim length As Double = Convert.ToDouble(item.Verpackungseinheit / 1000D)
            ' Anzahl Deckklemmen
            anzDeckklemmen += errechneDeckklemmenAufSchiene(length * 1000D)
        Next

        Dim deckklemme As Schiene
        ' The clamp is looked up for the insertion rail type with the clamp choice set to True.
        deckklemme = Me.getDeckKlemmeDeckSchiene(Me.EinlegeSchienenTyp, True)
        ' The clamp and its two fixings are added only when there is at least one clamp and the
        ' clamp exists in the database; each fixing is given the same count as the clamps.
        If anzDeckklemmen > 0 AndAlso deckklemme IsNot Nothing Then
            stueli.Add(New BillOfMaterialsItem(-1, anzDeckklemmen, 1, deckklemme, serialisierungDachzeichnung.ID))
            Dim schr As Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(334206)
            If schr IsNot Nothing Then
                stueli.Add(New BillOfMaterialsItem(-1, anzDeckklemmen, 1, schr, serialisierungDachzeichnung.ID))
            End If
            Dim unt As Unterkonstruktion = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(338726)
            If unt IsNot Nothing Then
                stueli.Add(New BillOfMaterialsItem(-1, anzDeckklemmen, 1, unt, serialisierungDachzeichnung.ID))
            End If
        End If

        ' One cross connector set per rail intersection, scaled by the factors for the rail type
        ' pair.
        KreuzverbinderInStuecklisteHinzufuegen(stueli, bl.AnzahlDerSchnittpunkteDerSchienen, Me.GrundTraegerschienentyp, Me.EinlegeSchienenTyp, serialisierungDachzeichnung.ID)

        'Besonderheit für Schiene 160130 (Einschubhalte BFM)

        If Me.istBfmEinschubhalter Then
            ' Sums the pieces over all ground rail entries; each piece takes two slot nuts and two
            ' screws.
            Dim anzBFMZeileGT As Integer = 0
            For Each i As BedarfslisteItem In bl.ListeGrundMontageSchienen
                anzBFMZeileGT += i.Anzahl
            Next

            'Nutenstein:
            Dim nut As Unterkonstruktion = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(333762)
            If nut IsNot Nothing Then
                stueli.Add(New BillOfMaterialsItem(-1, anzBFMZeileGT * 2, 1, nut, serialisierungDachzeichnung.ID))
            End If
            Dim schraub As Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338320)
            If schraub IsNot Nothing Then
                stueli.Add(New BillOfMaterialsItem(-1, anzBFMZeileGT * 2, 1, schraub, serialisierungDachzeichnung.ID))
            End If
        End If

        Return stueli
    End Function

    ''' <summary>
    ''' Turns the required rail lengths into stock rails and connectors. The first database rail of
    ''' the type sets the stock length. Every required piece is cut into whole stock lengths, and
    ''' any remainder goes to a rest list that getAnzahlSchienenAusReststuecken turns into extra
    ''' rails. The list argument is changed in place.
    ''' </summary>
    Private Sub SchienenInStuecklisteHinzufuegen(ByRef r_stueLi As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_Schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), ByVal p_SchienenTyp As Schienentyp, ByVal dach_id As Integer)
        Dim schienen As List(Of Schiene) = ModDatenbankRALLATIX.PassendeSchienenAusDB(p_SchienenTyp)

        ' Anzahl Verbinder
        Dim anzVerbinder As Integer = 0

        ' With no matching rail in the database neither rails nor connectors are added, because
        ' anzVerbinder stays zero.
        If schienen.Count > 0 Then
            Dim ersteSchiene As Schiene = schienen(0)
            Dim anzSchienen As Integer = 0
            ' Menge Reststücke
            Dim restListe As New List(Of Decimal)()
            Dim schLength As Double = ersteSchiene.SchienenLaenge_mm / 1000.0
            For Each item As BedarfslisteItem In p_Schienen
                ' Each piece of an entry is handled on its own, so an entry with Anzahl 3 runs
                ' this body three times.
                For i As Integer = item.Anzahl To 1 Step -1
                    ' RALLATIX arbeitet Verpackungseinheit in Millimetern...
                    Dim length As Double = Convert.ToDouble(item.Verpackungseinheit / 1000D)
                    ' Whole stock rails that fit; for example 14.5 m against 6 m stock gives 2.
                    Dim cutted As Integer = CType(Floor(length / schLength), Integer)

                    ' Remainder after the whole rails: 14.5 − 2 × 6 = 2.5 m.
                    Dim rest As Decimal = CType(length - (cutted * schLength), Decimal)
                    If rest > 0 Then
                        restListe.Add(rest)
                        ' The remainder is one more piece, so 2 full rails plus the remainder make
                        ' 3 pieces joined by 2 connectors. A run shorter than one stock rail gives
                        ' 0 full rails and 0 connectors.
                        anzVerbinder += cutted
                    Else
                        'Es entstehen immer n-1 Schnittpunkte
                        anzVerbinder += cutted - 1
                    End If

                    ' Only whole rails are counted here; remainders are added after the loop.
                    anzSchienen += cutted
                Next
            Next

            ' Rails needed for the collected remainders are added to the whole-rail total.
            Dim rezycling As Integer = getAnzahlSchienenAusReststuecken(schLength, restListe)
            anzSchienen += rezycling

            ' Schienen addieren
            r_stueLi.Add(New BillOfMaterialsItem(-1, anzSchienen, ersteSchiene.Verpackungseinheit, ersteSchiene, dach_id))
        End If

        ' The connector is added only when at least one joint exists and the database holds a
        ' connector for the rail type; its screws are counted per connector and rail type.
        Dim verbinder As Unterkonstruktion = getVerbinder(p_SchienenTyp)
        If anzVerbinder > 0 AndAlso verbinder IsNot Nothing Then
            ' Verbinder addieren
            r_stueLi.Add(New BillOfMaterialsItem(-1, anzVerbinder, 1, verbinder, dach_id))
            'Anzahl eingesetzter M6 Schrauben.
            r_stueLi.Add(New BillOfMaterialsItem(-1, getAnzahlM6x22SchraubenFuerVerbinder(p_SchienenTyp, anzVerbinder), 1, getM6x22SchraubenFuerVerbinder(), dach_id))
        End If
    End Sub

    ''' <summary>
    ''' Adds cross connectors and their accessories for all rail intersections. The connector is
    ''' chosen by the rail type pair. Its count is intersections × connector factor, and the
    ''' accessory count is that count × accessory factor. One screw kind is chosen by the Z1 check,
    ''' and one further part is chosen by the slot nut, A-type or default rule.
    ''' </summary>
    Private Sub KreuzverbinderInStuecklisteHinzufuegen(ByRef r_stueLi As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), ByVal p_anzSchnittpunkte As Integer, ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp, ByVal dachid As Integer)
        Dim newP As Unterkonstruktion = getKreuzverbinder(p_gt, p_mt)

        If p_anzSchnittpunkte > 0 AndAlso newP IsNot Nothing Then
            ' Example: 40 intersections with a factor of 2 give 80 connectors.
            Dim kVSollAnz As Integer = p_anzSchnittpunkte * Unterkonstruktion.getAnzFaktorKreuzverbinder(p_gt, p_mt)
            r_stueLi.Add(New BillOfMaterialsItem(-1, kVSollAnz, 1, newP, dachid))

            ' Example: 80 connectors with an accessory factor of 1 give 80 accessory parts of each
            ' kind.
            Dim kVNoetigeAnzZubehoer As Integer = kVSollAnz * Unterkonstruktion.getAnzFaktorKreuzverbinderZubehoer(p_gt, p_mt)

            ' Z1 connectors take one screw item and all others take another, in the same quantity.
            If Me.istZ1Kreuzverbinder(p_gt, p_mt) Then
                Dim kvSchraube As Schraube = CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338790), Schraube)
                If kvSchraube IsNot Nothing Then
                    r_stueLi.Add(New BillOfMaterialsItem(-1, kVNoetigeAnzZubehoer, 1, kvSchraube, dachid))
                End If
            Else
                Dim kvSchraube As Schraube = CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338822), Schraube)
                If kvSchraube IsNot Nothing Then
                    r_stueLi.Add(New BillOfMaterialsItem(-1, kVNoetigeAnzZubehoer, 1, kvSchraube, dachid))
                End If
            End If

            ' The slot nut check uses the instance's ground rail type; getStueckliste passes that
            ' same type as p_gt.
            If Me.wirdNuteSteinBenoetigt(Me.GrundTraegerschienentyp) Then
                Dim kv As Unterkonstruktion = CType(ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(338726), Unterkonstruktion)
                If kv IsNot Nothing Then
                    r_stueLi.Add(New BillOfMaterialsItem(-1, kVNoetigeAnzZubehoer, 1, kv, dachid))
                End If
            ElseIf Me.istAKreuzverbinder(p_gt, p_mt) Then
                Dim aSchraube As Schraube = CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338096), Schraube)
                If aSchraube IsNot Nothing Then
                    r_stueLi.Add(New BillOfMaterialsItem(-1, kVNoetigeAnzZubehoer, 1, aSchraube, dachid))
                End If
            Else
                Dim zubehoerSchraube As Schraube = CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338758), Schraube)
                If zubehoerSchraube IsNot Nothing Then
                    r_stueLi.Add(New BillOfMaterialsItem(-1, kVNoetigeAnzZubehoer, 1, zubehoerSchraube, dachid))
                End If
            End If
        End If

    End Sub

    Private Function istZ1Kreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Boolean
        ' True only when the article number resolved for the pair equals the constant NUF390602.
        Return Global.RALLATIX.Artikel.Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = ModDatenbankRALLATIX.NUF390602
    End Function

    Private Function istAKreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Boolean
        ' The article number is resolved twice, once for each of the two accepted constants.
        If Global.RALLATIX.Artikel.Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = ModDatenbankRALLATIX.NUF400684 OrElse _
            Global.RALLATIX.Artikel.Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt) = ModDatenbankRALLATIX.NUF400685 Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function getKreuzverbinder(ByVal p_gt As Schienentyp, ByVal p_mt As Schienentyp) As Unterkonstruktion
        ' Resolves the article number for the rail type pair and loads that item from the
        ' database; the result may be Nothing.
        Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Global.RALLATIX.Artikel.Unterkonstruktion.getArtNrKreuzverbinder(p_gt, p_mt))
    End Function

    Public Shared Function getDeckKlemmeDeckSchiene(ByVal p_Einlegeschiene As Schienentyp, ByVal p_KlemmeGewaehlt As Boolean) As Schiene
        ' Shared, so it can be called without an instance; the rail type and clamp choice select
        ' the article number, and the result may be Nothing.
        Return ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX(Schiene.getArtNrDeckKlemmeDeckSchiene(p_Einlegeschiene, p_KlemmeGewaehlt))
    End Function

    Protected Function errechneDeckklemmenAufSchiene(ByVal p_Schienenlange_mm As Decimal) As Integer
        ' Modulbreite plus 5 mm Abstand zwischen den Modulen
        Dim max As Decimal = Modul.Breite_mm + 5D
        ' One clamp per module pitch minus one. Example: module width 1000 mm gives a pitch of
        ' 1005 mm, and a 6030 mm rail gives 6 − 1 = 5. Decimal Round rounds a midpoint to the even
        ' number, so 4.5 pitches become 4, giving 3 clamps.
        Dim anzahl = CInt(Round(p_Schienenlange_mm / max) - 1D)
        Return anzahl

    End Function
#End Region
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
        ' Base data is written first, then each rail type that is set, as a child element.
        MyBase.WriteXml(writer)
        If Not Me.EinlegeSchienenTyp Is Nothing Then

            writer.WriteStartElement(c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP)

            ' The assembly-qualified type name lets ReadXmlSelect recreate the concrete subclass.
            writer.WriteAttributeString("type", Me.EinlegeSchienenTyp.GetType.AssemblyQualifiedName)
            Me.EinlegeSchienenTyp.WriteXml(writer)

            writer.WriteEndElement()
        End If
        If Not Me.GrundTraegerschienentyp Is Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP)
            writer.WriteAttributeString("type", Me.GrundTraegerschienentyp.GetType.AssemblyQualifiedName)
            Me.GrundTraegerschienentyp.WriteXml(writer)

            writer.WriteEndElement()
        End If
    End Sub
    ''' <summary>
    ''' Reads one child element. Returning True means this class consumed the element. Elements for
    ''' other names are passed to the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Dim reader As XmlReader = p_reader
        Dim st As Schienentyp


        Dim t As Type

        Dim typestring As String
        If reader.LocalName = c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP Then
            typestring = reader.GetAttribute("type")
            ' Type.GetType returns Nothing for a missing or unresolvable name; a type that is not
            ' a Schienentyp is also set to Nothing so the error path handles both.
            t = Type.GetType(typestring)
            If t IsNot Nothing AndAlso Not GetType(Schienentyp).IsAssignableFrom(t) Then
                t = Nothing
            End If


            If Not t Is Nothing Then
            Else
                Dim err As String() = New String(4) {}
                err(0) = "Konnte Einlegeschienenart  "
                err(1) = c_XML_ELEMENT_MODULTRAEGERSCHIENENTYP
                err(2) = " für Modul "
                err(3) = typestring
                err(4) = " nicht verarbeiten, da kein entsprechendes Schienen-Objekt gefunden wurde."
                Trace.TraceError(String.Concat(err))
                ' Skipping the whole element keeps the reader aligned for the next element, and
                ' True stops the base class from handling it again; the rail type stays as it was.
                p_reader.Skip()
                Return True
            End If
            ' Creates the instance through its public parameterless constructor; a type without
            ' one makes InvokeMember throw.
            st = CType(t.InvokeMember(vbNullString, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
            Me.EinlegeSchienenTyp = st
            ' The new rail type reads its own content from the current element.
            Me.EinlegeSchienenTyp.ReadXml(p_reader)

            Return True


        ElseIf reader.LocalName = c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP Then
            typestring = reader.GetAttribute("type")
            ' Resolved and checked exactly like the insertion rail type.
            t = Type.GetType(typestring)
            If t IsNot Nothing AndAlso Not GetType(Schienentyp).IsAssignableFrom(t) Then
                t = Nothing
            End If


            If Not t Is Nothing Then
            Else
                Dim err As String() = New String(4) {}
                err(0) = "Konnte Einlegeschienenart  "
                err(1) = c_XML_ELEMENT_GRUNDTRAEGERSCHIENENTYP
                err(2) = " für Modul "
                err(3) = typestring
                err(4) = " nicht verarbeiten, da kein entsprechendes Schienen-Objekt gefunden wurde."
                Trace.TraceError(String.Concat(err))
                ' An unknown ground rail type is logged and skipped, leaving the property
                ' unchanged.
                p_reader.Skip()
                Return True
            End If
            ' Parameterless creation as for the insertion rail type, then the object reads its own
            ' element content.
            st = CType(t.InvokeMember(vbNullString, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
            Me.GrundTraegerschienentyp = st
            Me.GrundTraegerschienentyp.ReadXml(p_reader)

            Return True
        End If
        ' Any other element name falls through to the base class reader.
        Return MyBase.ReadXmlSelect(p_reader)
    End Function


    Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
        ' Reports clamp use for every configuration.
        Return True
    End Function
#Region "Konstruktoren"

    Public Sub New(ByVal p_Befestigungsmittel As Global.RALLATIX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean)
        ' Only the base data is set here; both rail types stay Nothing until a property, another
        ' constructor or ReadXmlSelect assigns them.
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_HammerkopfSchraubeZwischenBFMundSchiene)
    End Sub


    ''' <summary>
    ''' The insertion and ground carrier rail types are shared by reference with the source, not
    ''' cloned.
    ''' </summary>
    Public Sub New(ByVal p_EinlegeSystem As EinlegeSystem)
        ' The fastener is cast back to the hook type that the base constructor requires.
        MyBase.New(CType(p_EinlegeSystem.Befestigungsmittel, Global.RALLATIX.Artikel.Haken), p_EinlegeSystem.Modul, p_EinlegeSystem.Winddruck_kN_pro_m2, p_EinlegeSystem.SchneelastAmBoden_kN_pro_m2, p_EinlegeSystem.Dachneigung_Grad, p_EinlegeSystem.EloxierteKlemmenVerwenden, p_EinlegeSystem.HammerkopfSchraubeZwischenBFMundSchiene)
        Me.EinlegeSchienenTyp = p_EinlegeSystem.EinlegeSchienenTyp
        Me.GrundTraegerschienentyp = p_EinlegeSystem.GrundTraegerschienentyp
    End Sub

#End Region

    ''' <summary>
    ''' Aus den Aufrufern (RallaTix.erzeugeIGestellsystem), wie beim zweilagigen System: mit Einlege- und
    ''' Grundträgerschienentyp.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.RALLATIX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_EinlegeSchienenTyp As Global.RALLATIX.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.RALLATIX.Typ.Schienentyp, ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean)
        ' Chains to the base-data constructor first, then assigns the two rail types, which may be
        ' Nothing.
        Me.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_HammerkopfSchraubeZwischenBFMundSchiene)
        Me.EinlegeSchienenTyp = p_EinlegeSchienenTyp
        Me.GrundTraegerschienentyp = p_GrundTraegerschienentyp
    End Sub

End Class
End Namespace
