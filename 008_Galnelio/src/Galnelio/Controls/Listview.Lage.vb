Imports System.Windows.Forms

Namespace Galnelio.Controls

    Partial Class ListView

        ''' <summary>
        ''' WndProc setzt die eingebetteten Steuerelemente beim Zeichnen (WM_PAINT) auf ihre Zellen.
        ''' Unter Mono zeichnen die inneren Steuerelemente der Liste, und die Liste selbst bekommt
        ''' WM_PAINT nur, wenn sie ungültig wird: mit Zeilen, die vor dem Zeigen eingetragen sind
        ''' (FrmVerkabelung), blieben die Steuerelemente oben links. Nach jedem Layout (auch dem beim
        ''' Zeigen) wird die Liste daher neu gezeichnet.
        ''' </summary>
        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If m_embeddedControls IsNot Nothing AndAlso m_embeddedControls.Count > 0 Then Me.Invalidate()
        End Sub

    End Class

End Namespace
