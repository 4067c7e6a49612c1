Partial Class FrmLaenderFreigabe

    ''' <summary>
    ''' Die Schriftfamilie, in der der Designer die Länderauswahl zeigt: die Standardschrift des Programmstils.
    ''' </summary>
    Private ReadOnly Property OENSTA_Schrift As String
        Get
            Return Style.Font.Allgemein.getDefaultFontFamily()
        End Get
    End Property

End Class
