Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen.
    ''' </summary>
    Partial Class Label

        ''' <summary>Der Textschlüssel, wie die Designer ihn setzen (GUI.Basis.UserAuswahlModul): gehaltener Wert.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

    End Class

End Namespace
