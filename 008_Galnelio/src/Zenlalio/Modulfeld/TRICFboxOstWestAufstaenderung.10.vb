' Assigns each TRICF module of the field its position data, measured once by rows and once by
' columns. Modules are grouped by their exact top or left coordinate. For each PVModulTRICF, a
' fresh Modulfelddaten is filled with the field size and the module's 1-based row and column
' index, then handed to setzeBereichDesModuls. The row pass runs three times with identical data,
' and the column pass runs after them.
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung.Controls
Imports System.Collections.Generic
Imports System.Linq
Imports PVscout.Gestellsystem.Zenlalio
Imports Zenlalio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Every pass builds new Modulfelddaten from the same groupings, so setzeBereichDesModuls
        ''' never sees data left over from an earlier call of this method.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Private Sub setzeBereicheDerModuleAlt()
            Dim einheitenNachReihen As Dictionary(Of Single, List(Of IGeneratorEinheit))

            ' The overview map is replaced with a new, empty instance, not cleared, before any
            ' module is processed.
            UebersichtBereiche = New Dictionary(Of Point, Tuple(Of BasisGestellZenlalio.Bereich, Integer))

            ' A row is every module with exactly the same Top once it is converted to Single. Tops
            ' 0, 0 and 120 give two rows, but 120 and 120.01 would give separate rows. Inside a
            ' row the order is the order of PvModule, not Left, because the sort key is Top only.
            Dim moduleNachReihen As Dictionary(Of Single, List(Of PVModul)) = (From modul In PvModule
                                                                             Order By CSng(modul.Top)
                                                                             Group By y = CSng(modul.Top) Into Group
                                                                             Order By y).ToDictionary(Function(gruppe) gruppe.y, Function(gruppe) gruppe.Group.ToList())

            einheitenNachReihen = (From einheit In PVGeneratorEinheiten
                                   Order By CSng(einheit.Top_cm)
                                   Group By y = CSng(einheit.Top_cm) Into Group
                                   Order By y).ToDictionary(Function(gruppe) gruppe.y, Function(gruppe) gruppe.Group.ToList())

            For indexReihe As Integer = 0 To moduleNachReihen.Count - 1
                ' Rows are read by position from the dictionary's values, so row numbering depends
                ' on the enumeration order of the y-sorted query results.
                Dim reihe As List(Of PVModul) = moduleNachReihen.Values.ElementAtOrDefault(indexReihe)
                Dim zuordnung As New SortedList(Of Integer, List(Of Integer))
                For indexSpalte As Integer = 0 To reihe.Count - 1
                    ' Modules of other types are skipped but still count in reihe.Count and take
                    ' up a column index.
                    If TypeOf reihe(indexSpalte) Is PVModulTRICF Then
                        Dim modul As PVModulTRICF = CType(reihe(indexSpalte), PVModulTRICF)
                        Dim daten As New BasisGestellZenlalio.Modulfelddaten()
                        daten.AnzahlModuleSenkrecht = moduleNachReihen.Count
                        daten.AnzahlModuleWaagrecht = reihe.Count
                        ' Indices are 1-based. For tops 0, 0, 120, the second module of the first
                        ' row gets IndexReihe 1, IndexSpalte 2, AnzahlModuleSenkrecht 2 and
                        ' AnzahlModuleWaagrecht 2.
                        daten.IndexReihe = indexReihe + 1
                        daten.IndexSpalte = indexSpalte + 1
                        setzeBereichDesModuls(modul, daten)
                    End If
                Next
            Next

            ' This repeats the row pass above with the same data.
            For indexReihe As Integer = 0 To moduleNachReihen.Count - 1
                Dim reihe As List(Of PVModul) = moduleNachReihen.Values.ElementAtOrDefault(indexReihe)
                For indexSpalte As Integer = 0 To reihe.Count - 1
                    If TypeOf reihe(indexSpalte) Is PVModulTRICF Then
                        Dim modul As PVModulTRICF = CType(reihe(indexSpalte), PVModulTRICF)
                        Dim daten As New BasisGestellZenlalio.Modulfelddaten()
                        daten.AnzahlModuleSenkrecht = moduleNachReihen.Count
                        daten.AnzahlModuleWaagrecht = reihe.Count
                        daten.IndexReihe = indexReihe + 1
                        daten.IndexSpalte = indexSpalte + 1
                        setzeBereichDesModuls(modul, daten)
                    End If
                Next
            Next

            ' This is a third identical row pass.
            For indexReihe As Integer = 0 To moduleNachReihen.Count - 1
                Dim reihe As List(Of PVModul) = moduleNachReihen.Values.ElementAtOrDefault(indexReihe)
                For indexSpalte As Integer = 0 To reihe.Count - 1
                    If TypeOf reihe(indexSpalte) Is PVModulTRICF Then
                        Dim modul As PVModulTRICF = CType(reihe(indexSpalte), PVModulTRICF)
                        Dim daten As New BasisGestellZenlalio.Modulfelddaten()
                        daten.AnzahlModuleSenkrecht = moduleNachReihen.Count
                        daten.AnzahlModuleWaagrecht = reihe.Count
                        daten.IndexReihe = indexReihe + 1
                        daten.IndexSpalte = indexSpalte + 1
                        setzeBereichDesModuls(modul, daten)
                    End If
                Next
            Next

            ' Columns are grouped by exact Single Left. Within a column, modules keep the order of
            ' PvModule, so IndexReihe here need not match Top order.
            Dim moduleNachSpalten As Dictionary(Of Single, List(Of PVModul)) = (From modul In PvModule
                                                                              Order By CSng(modul.Left)
                                                                              Group By x = CSng(modul.Left) Into Group
                                                                              Order By x).ToDictionary(Function(gruppe) gruppe.x, Function(gruppe) gruppe.Group.ToList())

            For indexSpalte As Integer = 0 To moduleNachSpalten.Count - 1
                Dim spalte As List(Of PVModul) = moduleNachSpalten.Values.ElementAtOrDefault(indexSpalte)
                For indexReihe As Integer = 0 To spalte.Count - 1
                    If TypeOf spalte(indexReihe) Is PVModulTRICF Then
                        Dim modul As PVModulTRICF = CType(spalte(indexReihe), PVModulTRICF)
                        Dim daten As New BasisGestellZenlalio.Modulfelddaten()
                        ' Here the vertical count is the size of this one column and the
                        ' horizontal count is the number of distinct columns. For lefts 0, 100, 0,
                        ' the column at Left 0 gets AnzahlModuleSenkrecht 2 and
                        ' AnzahlModuleWaagrecht 2.
                        daten.AnzahlModuleSenkrecht = spalte.Count
                        daten.AnzahlModuleWaagrecht = moduleNachSpalten.Count
                        daten.IndexReihe = indexReihe + 1
                        daten.IndexSpalte = indexSpalte + 1
                        setzeBereichDesModuls(modul, daten)
                    End If
                Next
            Next
        End Sub

    End Class

End Namespace
