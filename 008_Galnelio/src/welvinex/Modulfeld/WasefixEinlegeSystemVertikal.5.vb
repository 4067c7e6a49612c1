' Groups modules into module fields by orientation: modules with Hochkant True are separated from
' all others, and each group is passed with its own horizontal and vertical spacing to the
' four-argument overload of erzeugeZusammenGefassteModulFelder. The fields from both calls are
' merged into one list, portrait first, and the same roof is passed by reference to both calls.
#Region "Imports"

Imports Calnovia.Montagesysteme.Metrische_Wasefixschraube
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Zeichnung
Imports PVscout.Gestellsystem

#End Region

Namespace welvinex.Modulfeld
    Partial Public Class WasefixEinlegeSystemVertikal
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Funktionen & Methoden"

        ''' <summary>
        ''' Erzeugung von Flächenbasierten Modulfeldern für Hochkant Module und Flächenbasierten Modulfeldern für Querformat Module
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

            Dim lst_nurHochkantModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim lst_nurQuerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each Modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                ' Any module whose Hochkant is not True goes to the landscape list, so each input
                ' module lands in exactly one of the two lists.
                If Modul.Hochkant = True Then
                    lst_nurHochkantModule.Add(Modul)
                Else : lst_nurQuerModule.Add(Modul)
                End If
            Next

            Dim List_Modulfelder_mit_Hochkant As ICollection(Of IModulFeld)

            Dim List_Modulfelder_mit_Querformat As ICollection(Of IModulFeld)

            ' Starts empty, so the caller gets an empty list rather than Nothing even when both
            ' overload calls return Nothing.
            Dim alle_Modulfeld As New List(Of IModulFeld)

            'Zuerst für die Hochkant Module Modulfelder erzeugen
            List_Modulfelder_mit_Hochkant = erzeugeZusammenGefassteModulFelder(lst_nurHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            ' Skipping Nothing matters because AddRange throws ArgumentNullException on a null
            ' collection.
            If List_Modulfelder_mit_Hochkant IsNot Nothing Then
                alle_Modulfeld.AddRange(List_Modulfelder_mit_Hochkant)
            End If

            'Dann für die Querformat Module Modulfelder erzeugen
            List_Modulfelder_mit_Querformat = erzeugeZusammenGefassteModulFelder(lst_nurQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            ' Landscape fields are appended after all portrait fields, so the returned order is
            ' portrait groups first.
            If List_Modulfelder_mit_Querformat IsNot Nothing Then
                alle_Modulfeld.AddRange(List_Modulfelder_mit_Querformat)
            End If

            'Die Modulfelder zurückgeben
            Return alle_Modulfeld

        End Function

#End Region

    End Class
End Namespace
