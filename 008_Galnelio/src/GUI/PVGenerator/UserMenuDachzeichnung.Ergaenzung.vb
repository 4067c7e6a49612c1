Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (UserMenuDachzeichnung.8): ob ein Eintrag der Schattenlegende angehakt wird, nach
    ''' dem Schalter der Einstellungen.
    ''' </summary>
    Private Function GetCheckedState(ByVal p_Einstellung As Boolean) As Boolean
        Return p_Einstellung
    End Function

    ''' <summary>
    ''' Die Legende der Schattenanalyse legt tsmiSchattenLegendeAnzeigen_Click in die Steuerelemente des Menüs, dessen
    ''' Höhe die Leiste ist (34 px): sie steht unter der Leiste, und das Menü wächst um ihre Höhe, solange sie darin liegt.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        If TypeOf e.Control Is FrmSchattenLegende Then
            e.Control.Location = New System.Drawing.Point(0, iconLeiste.Bottom)
            Me.Height = iconLeiste.Bottom + e.Control.Height
        End If
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlRemoved(e)
        If TypeOf e.Control Is FrmSchattenLegende Then Me.Height = iconLeiste.Bottom
    End Sub

End Class
End Namespace
