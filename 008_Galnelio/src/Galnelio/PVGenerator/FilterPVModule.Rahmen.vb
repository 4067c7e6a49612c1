Namespace Galnelio.PVGenerator

    Partial Public Class FilterPVModule

        ''' <summary>
        ''' Die Rahmenarten, die unter den Modulen vorkommen, jede einmal, in der Reihenfolge ihres
        ''' ersten Vorkommens (Auswahl des Rahmenfilters).
        ''' </summary>
        Public Shared Function getPVModulrahmen(ByVal p_Module As Galnelio.Artikel.PVModul()) As Galnelio.Typ.PVModulrahmen()
            Dim l_Rahmen As New List(Of Galnelio.Typ.PVModulrahmen)
            If p_Module IsNot Nothing Then
                For Each l_Modul As Galnelio.Artikel.PVModul In p_Module
                    If l_Modul Is Nothing OrElse l_Modul.ModulRahmen Is Nothing Then Continue For
                    If Not l_Rahmen.Exists(Function(r As Galnelio.Typ.PVModulrahmen) Galnelio.Typ.PVModulrahmen.Equals(r, l_Modul.ModulRahmen)) Then
                        l_Rahmen.Add(l_Modul.ModulRahmen)
                    End If
                Next
            End If
            Return l_Rahmen.ToArray()
        End Function

        ''' <summary>Ob die Wahl der Datenbank (NurEigenePVModule) im Filterdialog angehakt ist.</summary>
        Public Property UseDatenbank As Boolean

    End Class

End Namespace
