Partial Public Class FrmAbout

    ''' <summary>Die Adresse der Vertriebsseite, die ein Klick auf die Anschrift öffnet (Textschlüssel "strLinkVertriebAnschrift").</summary>
    Private ReadOnly Property strLinkVertriebAnschrift As String
        Get
            Return Galnelio.Sprache.Sprache.getText("strLinkVertriebAnschrift")
        End Get
    End Property

    ''' <summary>Die Support-Mailadresse, an die ein Klick auf den Kontakt schreibt (Textschlüssel wie die Beschriftung labKontakt).</summary>
    Private ReadOnly Property strSupportEMail As String
        Get
            Return Galnelio.Sprache.Sprache.getText("strSupportEMail")
        End Get
    End Property

End Class
