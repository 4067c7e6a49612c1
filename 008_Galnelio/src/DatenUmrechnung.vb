''' <summary>
''' Umrechnung der Datenblattwerte für die Anzeige in der Wechselrichtermaske (FrmWechselrichter.5):
''' ein Wert als Text, eine Reihe von Werten durch " / " getrennt.
''' </summary>
Public Module DatenUmrechnung

    Public Function ArrToStr(ByVal p_Wert As Object) As String
        If p_Wert Is Nothing Then Return String.Empty
        If TypeOf p_Wert Is Array AndAlso Not TypeOf p_Wert Is String Then
            Dim l_Texte As New List(Of String)
            For Each l_Element As Object In DirectCast(p_Wert, Array)
                l_Texte.Add(ArrToStr(l_Element))
            Next
            Return String.Join(" / ", l_Texte)
        End If
        Return Convert.ToString(p_Wert, System.Globalization.CultureInfo.CurrentCulture)
    End Function

End Module
