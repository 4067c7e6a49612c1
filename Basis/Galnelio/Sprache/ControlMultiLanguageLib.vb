Namespace Galnelio.Sprache

    ''' <summary>
    ''' Setzt die Sprache in Controls, die selbst keine Texte nachschlagen.
    ''' </summary>
    Public Module ControlMultiLanguageLib

        ''' <summary>
        ''' Setzt die Texte aller Einträge eines Kontextmenüs, die IControlMultiLanguage sind, auch
        ''' die der Untermenüs.
        ''' </summary>
        Public Sub setLanguageMenuStrip(ByVal p_MenuStrip As ToolStrip)
            If p_MenuStrip Is Nothing Then Return
            setLanguageItems(p_MenuStrip.Items)
        End Sub

        Private Sub setLanguageItems(ByVal p_Items As ToolStripItemCollection)
            For Each item As ToolStripItem In p_Items
                If TypeOf item Is IControlMultiLanguage Then CType(item, IControlMultiLanguage).setLanguage()
                If TypeOf item Is ToolStripDropDownItem Then setLanguageItems(CType(item, ToolStripDropDownItem).DropDownItems)
            Next
        End Sub

    End Module

End Namespace
