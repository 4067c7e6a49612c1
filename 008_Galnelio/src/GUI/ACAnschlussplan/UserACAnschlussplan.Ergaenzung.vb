Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan

    ''' <summary>
    ''' Legt die Steuerelemente an und füllt ihre Auswahllisten (Kabelmaterial, Verlegeart, Querschnitt, Sicherungen),
    ''' in denen schreibeWerteAufGui die Werte des Plans wählt.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FillComboboxen()
    End Sub

End Class
End Namespace
