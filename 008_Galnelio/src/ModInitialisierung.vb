''' <summary>
''' Grundwerte neuer Objekte.
''' </summary>
Public Module ModInitialisierung

    ''' <summary>
    ''' Setzt jede öffentliche, beschreibbare Text-Eigenschaft des Objekts, die Nothing ist, auf
    ''' einen leeren Text.
    ''' </summary>
    Public Sub InitializeMe(ByVal p_Objekt As Object)
        If p_Objekt Is Nothing Then Exit Sub
        For Each l_Eigenschaft As System.Reflection.PropertyInfo In p_Objekt.GetType().GetProperties(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
            If l_Eigenschaft.PropertyType IsNot GetType(String) OrElse Not l_Eigenschaft.CanWrite OrElse Not l_Eigenschaft.CanRead Then Continue For
            If l_Eigenschaft.GetIndexParameters().Length > 0 Then Continue For
            If l_Eigenschaft.GetValue(p_Objekt, Nothing) Is Nothing Then l_Eigenschaft.SetValue(p_Objekt, String.Empty, Nothing)
        Next
    End Sub

End Module
