' Lays out ground rails and counts clamps for a module field whose substructure is a
' Gestellsystem.FlexOstWestAufstaenderung. Every dimension is read by casting Unterkonstruktion to
' that type, so any other substructure makes those casts throw. setzeGestellsystem empties
' Schienen, builds ground rails from the modules' vertical extents and then places end clamps.
' setzeGestellsystemInRoofelemente copies Schienen into the roof elements and adds freshly
' computed clamp counts to the bill of materials, so it only sees rails that were built or
' injected beforehand. Generator units, which are gathered from the modules, drive the grouping
' into columns and rows.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Linq
Imports Galnelio.Dachzeichnung.Controls
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports LANDANEX.Gestellsystem

Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung : Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Konstruktoren"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hands the modules, roof elements and drawing data straight to the base field.
        ''' </summary>
        Protected Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub
#End Region

#Region "Konstruktor Helfer"
        ''' <summary>
        ''' Does nothing for this mounting system.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub
#End Region

#Region "Getter Setter"

#Region " Schienen "
        Private m_Schienen As List(Of Rail)
        ''' <summary>
        ''' The getter creates an empty list on first access, even after the setter was given
        ''' Nothing, so callers never receive Nothing.
        ''' </summary>
        Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list on each call. Removing from it leaves Schienen unchanged, but the
        ''' rails themselves are the same objects.
        ''' </summary>
        Public ReadOnly Property GrundSchienen As List(Of Rail)
            Get
                Dim ret As New List(Of Rail)
                For Each ss As Rail In Me.Schienen
                    If ss.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                        ret.Add(ss)
                    End If
                Next
                Return ret
            End Get
        End Property
#End Region

#Region " PVGeneratorEinheiten "
        ''' <summary>
        ''' Lists each distinct generator unit once, in the order its first module appears in
        ''' PvModule. Duplicates are detected with List.Contains, which uses the unit's equality.
        ''' </summary>
        Public ReadOnly Property PVGeneratorEinheiten() As List(Of IGeneratorEinheit)
            Get
                Dim ret As New List(Of IGeneratorEinheit)
                For Each m As PVModul In Me.PvModule
                    If Not ret.Contains(m.PvGeneratorEinheit) Then
                        ret.Add(m.PvGeneratorEinheit)
                    End If
                Next
                Return ret
            End Get
        End Property
#End Region

        Public ReadOnly Property Gestellsystem() As Gestellsystem.FlexOstWestAufstaenderung
            Get
                Return CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung)
            End Get
        End Property

        ''' <summary>
        ''' Counts four end clamps per entry of ModulSpaltenVonLinks, that is, per left position.
        ''' The number of module columns or modules at that position is not used, so three positions
        ''' give 12.
        ''' </summary>
        Private ReadOnly Property anzEndklemmen As Integer
            Get
                Dim ret As Integer = 0
                For Each lst As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values

                    ret += 4


                Next
                Return ret
            End Get
        End Property
#End Region

        Private ReadOnly Property anzMittelKlemmen As Integer
            Get
                Dim ret As Integer = 0
                For Each lst As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each ms As ModulSpalte In lst
                        ' Two middle clamps per joint between neighbouring modules. A single
                        ' module adds none; an AnzahlElemente of 0 would subtract two.
                        ret += ((ms.AnzahlElemente) - 1) * 2
                    Next
                Next
                Return ret
            End Get
        End Property

#Region "Listen und Dictionaries zusammenhängender Module zu Schienen"
        Private MatrixDerModule As Dictionary(Of KeyMatrix, List(Of PVModul))

        Private SchluesselSpalteL As New List(Of Integer)(New Integer() {1, 4, 8, 20, 40, 160})

        Private m_DIN_EN1991_1_4_DE As Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE = Nothing
        Private m_OENORM_EN_1991_1_4_A As Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A = Nothing
        Private m_SIA_261_CH As Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH = Nothing
        Private m_PN_EN_1991_1_4_PL As Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL = Nothing
        Private m_DS_EN_1991_1_4_DK As Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK = Nothing
        Private m_BS_EN_1991_1_4_GB As Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB = Nothing

        ''' <summary>
        ''' Each generator unit without an upper neighbour starts a column. Columns are grouped by
        ''' their left edge, and the SortedDictionary yields them left to right. Every unit must be
        ''' a GeneratorEinheitControl, because the loop converts each IGeneratorEinheit to that
        ''' type.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks() As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
            Get
                Dim Ret As New SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
                Dim alleinsteheneModuleLinks As New List(Of GeneratorEinheitControl)
                For Each gee As GeneratorEinheitControl In Me.PVGeneratorEinheiten
                    If Not gee.hatOberenNachbar Then
                        alleinsteheneModuleLinks.Add(gee)
                    End If
                Next

                For Each modass As GeneratorEinheitControl In alleinsteheneModuleLinks
                    Dim zusammenhangsModule As New GeneratorEinheitSpalte(modass)
                    If Not Ret.ContainsKey(zusammenhangsModule.X_Links_mm) Then Ret.Add(zusammenhangsModule.X_Links_mm, New List(Of GeneratorEinheitSpalte))
                    Ret(zusammenhangsModule.X_Links_mm).Add(zusammenhangsModule)
                Next

                Return Ret
            End Get

        End Property

        ''' <summary>
        ''' This mirrors the column grouping. Units without a left neighbour start a row, and rows
        ''' are keyed by their top edge, in ascending order.
        ''' </summary>
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben() As SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
            Get
                Dim Ret As New SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
                Dim alleinsteheneModuleOben As New List(Of IGeneratorEinheit)
                For Each gee As GeneratorEinheitControl In Me.PVGeneratorEinheiten
                    If Not gee.hatLinkenNachbar Then
                        alleinsteheneModuleOben.Add(gee)
                    End If
                Next

                For Each modass As GeneratorEinheitControl In alleinsteheneModuleOben
                    Dim zusammenhangsModule As New GeneratorEinheitReihe(modass)
                    If Not Ret.ContainsKey(zusammenhangsModule.Y_Oben_mm) Then Ret.Add(zusammenhangsModule.Y_Oben_mm, New List(Of GeneratorEinheitReihe))
                    Ret(zusammenhangsModule.Y_Oben_mm).Add(zusammenhangsModule)
                Next

                Return Ret
            End Get

        End Property

#End Region

        ''' <summary>
        ''' Reports zero hooks per square metre for this system.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Return 0
        End Function

        ''' <summary>
        ''' Extending rails per module is a no-op here. Rails come from setzeBodenschienen or from
        ''' setzeGestellsystemInModulfeld.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        End Sub

        Public Overrides Sub setzeGestellsystem()

            ' Clearing first keeps repeated calls from stacking duplicate rails, because
            ' setzeBodenschienen only appends.
            Me.Schienen.Clear()
            Me.setzeBodenschienen()
            Me.setzeEndklemmen()

        End Sub

#Region "Getter Setter"
        ''' <summary>
        ''' Appends without clearing, so passing the same rails twice duplicates them. p_bfm is not
        ''' stored.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.Schienen.AddRange(p_schienen)
        End Sub
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)

            ' Each clamp property recomputes its count on every read. End clamps are multiples of
            ' four and middle clamps multiples of two, so the sum is even and CInt rounds nothing:
            ' 12 end plus 6 middle gives 9 pairs.
            r_bedarfsListe.AnzahlEndklemmen_St += Me.anzEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzMittelKlemmen
            r_bedarfsListe.AnzahlKlemmenPaare += CInt((Me.anzEndklemmen + Me.anzMittelKlemmen) / 2)

        End Sub

        ''' <summary>
        ''' Only the landscape (Quer) spacings are passed to the overload, together with the
        ''' distinct generator units of the given modules.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim listeModuleNurQuer As New List(Of PVModul)
            For Each m As PVModul In p_ListeModule
                If Not m.Hochkant Then
                    listeModuleNurQuer.Add(m)
                End If
            Next

            Dim newListeGea As New List(Of GeneratorEinheitControl)
            For Each m As PVModul In p_ListeModule
                If Not newListeGea.Contains(m.PvGeneratorEinheit) Then
                    newListeGea.Add(m.PvGeneratorEinheit)
                End If
            Next
            ' If the overload returns Nothing, an empty collection is returned instead, so callers
            ' can always enumerate the result.
            Dim newRet As New List(Of IModulFeld)(If(Me.erzeugeZusammenGefassteModulFelder(newListeGea, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach), New List(Of IModulFeld)))
            Return newRet

        End Function

#End Region

        ''' <summary>
        ''' Converts substructure millimetres to metres by dividing by 1000. The field's top edge
        ''' moves down and its bottom edge moves up by half of OverlapLengthRoof_mm: an overlap of
        ''' 200 mm shifts each edge by 0.1 m.
        ''' </summary>
        Protected Sub setzeBodenschienen()
            Call Me.setzeBodenschienen(
                CType(CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung).BeamWidth, Single) / 1000.0F,
                CType(CType(CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung).Haken.Breite_m, Single) / 1000.0F, Single),
                Me.RoofElemente, Me.Skalierungsfaktor,
                CType(CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung).beamLength_mm, Double) / 1000,
                Me.Oben_m - CType((CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung).OverlapLengthRoof_mm / 2), Double) / 1000,
                Me.Unten_m + CType((CType(Me.Unterkonstruktion, Gestellsystem.FlexOstWestAufstaenderung).OverlapLengthRoof_mm / 2), Double) / 1000,
                Me.ModulfeldHoehe
                )
        End Sub


        Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, ByVal VertikalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single, ByVal p_Spannweite_m As Double, ByVal p_YPosModulfeldOben_m As Double, ByVal p_YPosModulfeldUnten_m As Double,
                                      ByVal p_ModulfeldHoehe As Double)

            ' Keys combine the module's Y_Unten_mm times ten, the delimiter, GOK and the left edge
            ' of the row's generator unit. Modules with the same bottom in the same generator
            ' column therefore share one list of vertical segments. The keys are strings, so they
            ' are sorted as text rather than numerically.
            Dim ModulStrecken As New SortedDictionary(Of String, List(Of Galnelio.Dachzeichnung.Strecke))
            For Each lstLinksSpalte As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                For Each lstModReihe As ModulReihe In lstLinksSpalte
                    For Each m As PVModul In lstModReihe.ModuleDerReihe
                        ' CType to String formats with the current culture, and the later
                        ' conversion back to Double parses with it too. Both directions must
                        ' therefore run under the same culture.
                        Dim key2 As String = CType(m.Y_Unten_mm * 10, String) & Galnelio.Helper.Schluesseldelimiter & Galnelio_Forms.GOK & CType(getGeneratorEinheit(lstModReihe).X_Links_mm, String)
                        If Not ModulStrecken.ContainsKey(key2) Then ModulStrecken.Add(key2, New List(Of Galnelio.Dachzeichnung.Strecke))
                        ModulStrecken(key2).Add(New Galnelio.Dachzeichnung.Strecke(m.Y_Unten_mm * 10, m.Y_Unten_mm * 10 + m.Y_Hoehe_mm))
                    Next
                Next
            Next

            For Each zeileSpalteStrecken As KeyValuePair(Of String, List(Of Galnelio.Dachzeichnung.Strecke)) In ModulStrecken
                ' Strecke.bildeStrecken turns the collected module segments of one key into the
                ' segments that rails are laid along.
                Dim bodenSchienenStrecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(zeileSpalteStrecken.Value)

                For Each sTr As Galnelio.Dachzeichnung.Strecke In bodenSchienenStrecken
                    Dim stirnseite As String = CType(Galnelio.Helper.mySplitString(zeileSpalteStrecken.Key, Galnelio.Helper.Schluesseldelimiter)(1), String)
                    Dim silbenZeileSpalte As String() = Galnelio.Helper.mySplitString(zeileSpalteStrecken.Key, Galnelio.Helper.Schluesseldelimiter)
                    ' Takes the first key part, which is Y_Unten_mm times ten, divides it by ten
                    ' and uses the resulting string both as the rail's Y and as the profile-list
                    ' key.
                    Dim key As String = CType(CType(Galnelio.Helper.mySplitString(zeileSpalteStrecken.Key, Galnelio.Helper.Schluesseldelimiter)(0), Double) / 10.0, String)
                    'setzeSchienen
                    Dim SchienenPosition As PointF = New PointF(CType(sTr.Start, Double) / 10.0 - SchienenbreiteEindimensional_m * 100, CType(key, Single))
                    ' Registers an empty profile list the first time a Y key appears, then
                    ' re-sorts that key's list with TupleListeRoofTypeComparer on every segment.
                    If Not RoofElemente.ListeTupleBodenprofile.Contains(key) Then RoofElemente.ListeTupleBodenprofile.Add(key, New List(Of Tuple(Of String, Single)))
                    RoofElemente.ListeTupleBodenprofile(key).Sort(New RoofElemente.TupleListeRoofTypeComparer)
                    ' Each rail extends one rail width beyond the segment on each side. With
                    ' BeamWidth 40, the width term is 4; a segment from 5000 to 8000 then gives X
                    ' = 500 − 4 = 496, a length of 300 + 8 = 308 and a height of 8.
                    Dim grundschienenbreite = (CType(sTr.Ende - sTr.Start, Double) / 10.0) + (2.0F * SchienenbreiteEindimensional_m * 100)
                    Dim boden As New Rail(SchienenPosition, skalierungsFaktor, RoofElemente, New SizeF(grundschienenbreite, 2.0F * SchienenbreiteEindimensional_m * 100), New List(Of Integer), enumArtDerSchiene.Grundschiene)
                    Me.Schienen.Add(boden)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Splits the field height into equal gaps no longer than the span. For a height of 4.0 and
        ''' a span of 1.6: Floor(2.5) + 1 = 3 gaps of about 1.333. The result is top, top + 1.333,
        ''' top + 2.667 and bottom, sorted ascending. A span of zero makes the quotient infinite,
        ''' and CInt then throws an OverflowException.
        ''' </summary>
        Public Function getStuetzenRaster(ByVal p_SpannweiteSchiene_m As Double, ByVal p_YPosModulfeldOben_m As Double, ByVal p_YPosModulfeldUnten_m As Double, ByVal p_FeldHoehe_m As Double) As List(Of Double)
            Dim ret As New List(Of Double)
            Dim anzahlAbstände As Integer = CInt(Math.Floor(p_FeldHoehe_m / p_SpannweiteSchiene_m) + 1)
            Dim abstaende As Double = p_FeldHoehe_m / anzahlAbstände
            ret.Add(p_YPosModulfeldOben_m)
            ret.Add(p_YPosModulfeldUnten_m)
            ' Index 0 is skipped because the top position was already added. Intermediate points
            ' are measured from the top, not from the bottom value.
            For i As Integer = 0 To anzahlAbstände - 1
                If i > 0 Then
                    ret.Add(p_YPosModulfeldOben_m + (abstaende * i))
                End If
            Next
            ret.Sort()
            Return ret
        End Function

        ''' <summary>
        ''' Returns a fixed span of 1.6 m, whatever the field layout.
        ''' </summary>
        Private Function getSpannweite_m() As Single
            Return 1.6F
        End Function


#Region "Event Handler"

#End Region

    End Class

End Namespace
