' Holds a hard-coded east-west force coefficient table and looks up single rows of it, or of the
' south table, by a five-part key. getKraftbeiwerteTritonOstWest returns the list stored in
' m_KraftbeiwerteTritonOstWest when that field is set, and otherwise builds 72 rows afresh.
' getKraftbeiwerteTritonSued returns the stored south list or an empty one. getKraftbeiwertOstWest
' and getKraftbeiwertSued call their table getter on every lookup. They filter it for an exact
' match of angle, module count, zone, row kind and module kind, so a key that matches no row
' yields Nothing.
Namespace Renvotro.Gestellsystem.Ballastberechnung
Partial Public Class Kraftbeiwerte

#Region "Properties"

#End Region

#Region "Kraftbeiwertetabellen"

    ''' <summary>
    ''' Beshreibt die OST-WEST-Kraftbeiwerte-Tabellen.
    ''' </summary>
    Public Function getKraftbeiwerteTritonOstWest() As List(Of Kraftbeiwerte)


        Dim Kraftbeiwerte As New List(Of Kraftbeiwerte)

        ' The stored table takes precedence. When m_KraftbeiwerteTritonOstWest is set, the
        ' hard-coded rows are skipped and the field's list is used as it is. When the field is
        ' Nothing, a new list is built on each call, and this method does not assign the field.
        If m_KraftbeiwerteTritonOstWest Is Nothing Then

            Dim l_Modulanstellwinkel As Integer = 0
            Dim l_Modulanzahl As Integer = 0

            l_Modulanstellwinkel = 10
            l_Modulanzahl = 1

            ' Rows come in six groups, all at angle 10, for module counts 1, 4, 8, 20, 40 and 160.
            ' Lookups compare counts exactly, so a count such as 5 or 100 finds no row, and
            ' nothing interpolates between groups. Each group has twelve rows: two zones times
            ' three row kinds times two module kinds.
            l_Modulanstellwinkel = 10
            l_Modulanzahl = 1
            ' Each row passes angle, count, zone, row kind and module kind, followed by four
            ' numbers in the constructor's parameter order. All four are doubles, so swapping two
            ' of them compiles but changes results. The second of the four numbers is 0.01 in
            ' every row of this table.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.08, 0.01, 0.52, 0.52))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.08, 0.01, 0.38, 0.38))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.07, 0.01, 0.33, 0.37))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.08, 0.01, 0.37, 0.37))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.07, 0.01, 0.35, 0.37))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.07, 0.01, 0.35, 0.37))
            ' The six inner-zone rows follow the six edge-zone rows in the same row/module order.
            ' Keeping this layout when a group is added ensures each key appears once, so
            ' FirstOrDefault has a single candidate.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.08, 0.01, 0.39, 0.39))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.06, 0.01, 0.27, 0.32))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.07, 0.01, 0.33, 0.35))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.06, 0.01, 0.27, 0.32))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.07, 0.01, 0.33, 0.35))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.06, 0.01, 0.27, 0.32))

            ' From count 1 to count 4 the third and fourth numbers fall. For example, edge zone,
            ' first and second edge row, first to fifth double module goes from 0.52/0.52 at count
            ' 1 to 0.26/0.26 here.
            l_Modulanstellwinkel = 10
            l_Modulanzahl = 4
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.05, 0.01, 0.26, 0.26))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.05, 0.01, 0.22, 0.24))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.05, 0.01, 0.21, 0.24))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.05, 0.01, 0.23, 0.24))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.05, 0.01, 0.22, 0.24))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.05, 0.01, 0.22, 0.24))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.05, 0.01, 0.25, 0.25))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.04, 0.01, 0.18, 0.19))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.21, 0.23))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.17, 0.19))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.21, 0.23))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.18, 0.19))

            l_Modulanstellwinkel = 10
            l_Modulanzahl = 8
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.21, 0.22))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.04, 0.01, 0.18, 0.18))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.21, 0.22))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.13, 0.16))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.21, 0.22))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.18, 0.18))
            ' In this count-8 group the inner-zone rows for InnereReihen and InnereRandreihen
            ' carry identical numbers: 0.04, 0.01, 0.18, 0.18 for the first five double modules
            ' and 0.03, 0.01, 0.15, 0.15 for the inner ones.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.03, 0.01, 0.16, 0.18))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.03, 0.01, 0.15, 0.15))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.18, 0.18))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.03, 0.01, 0.15, 0.15))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.18, 0.18))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.03, 0.01, 0.15, 0.15))

            l_Modulanstellwinkel = 10
            l_Modulanzahl = 20
            ' In the count-20 group the three row kinds give the same numbers within each zone, so
            ' only zone and module kind change the result. For example, edge zone, first to fifth
            ' double module is 0.04, 0.01, 0.1, 0.1 for all three row kinds.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.1, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.04, 0.01, 0.08, 0.09))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.1, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.08, 0.09))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.04, 0.01, 0.1, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.04, 0.01, 0.08, 0.09))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.09, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.02, 0.01, 0.07, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.09, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.02, 0.01, 0.07, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.09, 0.1))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.02, 0.01, 0.07, 0.07))

            l_Modulanstellwinkel = 10
            l_Modulanzahl = 40
            ' At count 40 all six edge-zone rows share 0.03, 0.01, 0.05, 0.07, and all six
            ' inner-zone rows share 0.01, 0.01, 0.06, 0.06, so zone is the only key part that
            ' changes the result.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.03, 0.01, 0.05, 0.07))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.06, 0.06))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.01, 0.01, 0.06, 0.06))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.06, 0.06))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.01, 0.01, 0.06, 0.06))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.06, 0.06))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.01, 0.01, 0.06, 0.06))

            l_Modulanstellwinkel = 10
            l_Modulanzahl = 160
            ' At count 160 the third and fourth numbers are 0.04 and 0.05 in all twelve rows. Only
            ' the first number differs: 0.02 in the edge zone and 0.01 in the inner zone.
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Randzone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.02, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.ErsteUndZweiteRandreihe, Modul.InnereDoppelmodule, 0.01, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereReihen, Modul.InnereDoppelmodule, 0.01, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.ErstesBisFuenftesDoppelmodul, 0.01, 0.01, 0.04, 0.05))
            Kraftbeiwerte.Add(New Kraftbeiwerte(l_Modulanstellwinkel, l_Modulanzahl, Zone.Innerezone, Reihe.InnereRandreihen, Modul.InnereDoppelmodule, 0.01, 0.01, 0.04, 0.05))
        Else
            ' This returns the very list object held in the field, so a caller that adds, removes
            ' or changes entries alters what every later getKraftbeiwertOstWest lookup sees.
            Kraftbeiwerte = m_KraftbeiwerteTritonOstWest
        End If

        ' Each call that goes through the building branch creates 72 new objects. Two such calls
        ' therefore return distinct lists with equal contents, and identity comparisons between
        ' results of separate calls will not match.
        Return Kraftbeiwerte

    End Function

    ''' <summary>
    ''' Ermittelt den Kraftbeiwert, der einer bestimmten Position zugeordnet wird.
    ''' </summary>
    ''' <param name="p_Modulanstellwinkel">Modulanstellwinkel in Grad.</param>
    ''' <param name="p_Modulanzahl">Anzahl der Module.</param>
    ''' <param name="p_Zone">Für die Werte Randzone und Innerezone.</param>
    ''' <param name="p_Reihe">Für die Werte ErsteUndZweiteRandreihe, InnereReihen und InnereRandreihen.</param>
    ''' <param name="p_Modul">Für die Werte ErstesBisFuenftesDoppelmodul und InnereDoppelmodule.</param>
    Public Function getKraftbeiwertSued(ByVal p_Modulanstellwinkel As Integer, ByVal p_Modulanzahl As Integer, ByVal p_Zone As Ballastberechnung.Zone, ByVal p_Reihe As Ballastberechnung.Reihe, ByVal p_Modul As Ballastberechnung.Modul) As Kraftbeiwerte

        ' The south table is fetched on each call and scanned in list order. If two entries share
        ' a key, the first one wins. When no south table is set, the getter hands back an empty
        ' list, so this returns Nothing for every key. The result must be checked for Nothing
        ' before its members are read.
        Return (From KBWTS In getKraftbeiwerteTritonSued() Where KBWTS.Modulanstellwinkel = p_Modulanstellwinkel AndAlso KBWTS.Modulanzahl = p_Modulanzahl AndAlso KBWTS.Zone = p_Zone AndAlso KBWTS.Reihe = p_Reihe AndAlso KBWTS.Modul = p_Modul Select KBWTS).FirstOrDefault

    End Function

    ''' <summary>
    ''' Ermittelt die Ost-West-Kraftbeiwerte.
    ''' </summary>
    ''' <param name="p_Modulanstellwinkel">
    ''' Kraftbeiwerte für Modulanstellwinkel von 10°.
    ''' </param>
    ''' <param name="p_Modulanzahl">Für die Werte 1, 4, 8, 20, 40, 160.</param>
    ''' <param name="p_Zone">Für die Werte Randzone und Innerezone.</param>
    ''' <param name="p_Reihe">Für die Werte ErsteUndZweiteRandreihe, InnereReihen und InnereRandreihen.</param>
    ''' <param name="p_Modul">Für die Werte ErstesBisFuenftesDoppelmodul und InnereDoppelmodule.</param>
    Public Function getKraftbeiwertOstWest(ByVal p_Modulanstellwinkel As Integer, ByVal p_Modulanzahl As Integer, ByVal p_Zone As Ballastberechnung.Zone, ByVal p_Reihe As Ballastberechnung.Reihe, ByVal p_Modul As Ballastberechnung.Modul) As Kraftbeiwerte

        ' Worked example: getKraftbeiwertOstWest(10, 4, Zone.Randzone, Reihe.InnereReihen,
        ' Modul.ErstesBisFuenftesDoppelmodul) scans the table and matches the row built with 0.05,
        ' 0.01, 0.21, 0.24. With angle 15 or count 5, every key comparison fails for at least one
        ' field, and FirstOrDefault returns Nothing. Because each key occurs once in the built
        ' table, order decides nothing there; with a stored table, the first match in that list
        ' wins.
        Return (From KBWTOW In getKraftbeiwerteTritonOstWest() Where KBWTOW.Modulanstellwinkel = p_Modulanstellwinkel AndAlso KBWTOW.Modulanzahl = p_Modulanzahl AndAlso KBWTOW.Zone = p_Zone AndAlso KBWTOW.Reihe = p_Reihe AndAlso KBWTOW.Modul = p_Modul Select KBWTOW).FirstOrDefault

    End Function

#End Region

    ''' <summary>
    ''' Aus den Aufrufern geschrieben: die Süd-Kraftbeiwerte-Tabelle, die die Klasse hält. Ihre Werte stehen
    ''' nirgends; ohne gesetzte Tabelle ist die Liste leer, und getKraftbeiwertSued liefert Nothing.
    ''' </summary>
    Public Function getKraftbeiwerteTritonSued() As List(Of Kraftbeiwerte)
        ' Returning a new empty list instead of Nothing lets the LINQ query in getKraftbeiwertSued
        ' run without its own null check. The empty list is not stored, so each unset call yields
        ' a fresh one, and adding to it does not set up a table.
        If m_KraftbeiwerteTritonSued Is Nothing Then Return New List(Of Kraftbeiwerte)
        ' The stored list is handed out directly rather than copied, so entries a caller adds or
        ' changes become visible to every later south lookup through getKraftbeiwertSued.
        Return m_KraftbeiwerteTritonSued
    End Function

End Class
End Namespace
