Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    Partial Public Class DachInfo

        ''' <summary>
        ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserPVGeneratorInfo, updateInfos): die Verschaltung der
        ''' gewählten Kombination des Projekts, an der dieses Dach hängt (eine ihrer Klemmen liegt auf ihm); ohne
        ''' sie eine leere Verschaltung (ohne Wechselrichter, mit leerer Klemmenliste).
        ''' </summary>
        Public ReadOnly Property verschaltungsInfo As Galnelio.Auslegung.Verschaltung
            Get
                Dim projekt As Projekt = Global.ModPVscout.g_projekt
                If projekt IsNot Nothing AndAlso projekt.Kombination IsNot Nothing AndAlso projekt.Kombination.getKombinationen() IsNot Nothing AndAlso projekt.Kombination.getKombinationen().Count > 0 Then
                    Dim kombination As Galnelio.Auslegung.Kombination.Data = CType(projekt.Kombination.getKombinationen()(0), Galnelio.Auslegung.Kombination.Data)
                    For Each v As Galnelio.Auslegung.Verschaltung In kombination.getVerschaltungen(False)
                        If v Is Nothing OrElse v.ArrAnschlussklemmen Is Nothing OrElse v.ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Continue For
                        For i As Integer = 0 To v.ArrAnschlussklemmen.ArrAnschlussklemmen.Length - 1
                            If v.getDachVonASKIndex(i) = DachID Then Return v
                        Next
                    Next
                End If
                Return New Galnelio.Auslegung.Verschaltung With {.ArrAnschlussklemmen = New Galnelio.Auslegung.Anschlussklemme.DataList}
            End Get
        End Property

    End Class

End Namespace
