''' <summary>
''' Fills this wizard step's e-mail template checkbox, hint label and headline with texts looked up
''' through the supplied text delegate, once the base activation has run.
''' </summary>
Public Class AssistentAnforderungPerEmail


    Public Overrides Sub activate(p_Headline As String, p_HeadlineStatus As enumHeadlineStatus, p_funcGetText As Galnelio.Lizenz.ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)

        Me.cbEmailVorlageAnzeigen.Text = p_funcGetText("10.EnumLicScriptText")
        ' Joins three hint texts with line feeds, putting a rule of equals signs after the first
        ' and a rule of dashes after the second.
        Me.labEmailHinweise.Text =
            p_funcGetText("16.EnumLicScriptText") & vbLf &
            "===============================================================================" & vbLf &
            p_funcGetText("17.EnumLicScriptText") & vbLf &
            "-------------------------------------------------------------------------------" & vbLf &
            p_funcGetText("18.EnumLicScriptText")
        Me.Headline = p_funcGetText("Headline.EnumLicScriptText")

    End Sub
End Class
