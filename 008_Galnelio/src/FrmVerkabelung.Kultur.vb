Partial Public Class FrmVerkabelung

    ''' <summary>
    ''' Querschnitte stehen in den Auswahllisten deutsch formatiert (2,5) und werden so verglichen.
    ''' </summary>
    Private Shared ReadOnly GERMAN_CULTURE As New System.Globalization.CultureInfo("de-DE")

End Class
