Partial Class UserStoerobjekt
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Only the six roof-object pictures are cleared here. The cutout shapes in flpDachausschnitt
    ''' (the triangles and picViereck) keep their checked state.
    ''' </summary>
    Private Sub deselektiereDachobjekte()
        Me.picDachfenster.checked = False
        Me.picGiebelgaube.checked = False
        Me.picKamin.checked = False
        Me.picRundkamin.checked = False
        Me.picSchleppgaube.checked = False
        Me.picQuader.checked = False
    End Sub

    ''' <summary>
    ''' The label and the panel height depend on two flags. Only when calnoviaHaekenAktiv and
    ''' dachhaekenUnterkonstruktionAktiv are both true does lbldachhaeken stay visible with all
    ''' three texts set. In every other case it is hidden and Panel1 takes over its space.
    ''' </summary>
    Private Sub initRegisterkarten()
        Dim dachhaekenUnterkonstruktion As Boolean

        If calnoviaHaekenAktiv Then
            dachhaekenUnterkonstruktion = dachhaekenUnterkonstruktionAktiv
            If dachhaekenUnterkonstruktion Then
                ' This first text pair is set on every path, even when the label is then hidden.
                ' The two following pairs are set only when the sub-construction is active.
                Me.lbldachhaeken.setLabelText(16017542727468922431UL, 16107245061468967763UL)
                Me.lbldachhaeken.setLabelText(16012060531875706438UL, 16077853538829479648UL)
                Me.lbldachhaeken.setLabelText(16024640394662137844UL, 16177404755220602113UL)
            Else
                Me.lbldachhaeken.setLabelText(16017542727468922431UL, 16107245061468967763UL)
                Me.lbldachhaeken.Visible = False
                ' Panel1 is scrolled back to its origin before its height changes, so the enlarged
                ' panel starts at the top of its content.
                Me.Panel1.AutoScrollPosition = New System.Drawing.Point(0, 0)
                ' The 50 is added to the current height rather than set as a fixed size. Each run
                ' of this branch grows Panel1 by another 50, so two runs make it 100 taller than
                ' before.
                Me.Panel1.Size = New System.Drawing.Size(Me.Panel1.Width, Me.Panel1.Height + 50)
            End If
        Else
            Me.lbldachhaeken.setLabelText(16017542727468922431UL, 16107245061468967763UL)
            Me.lbldachhaeken.Visible = False
            Me.Panel1.AutoScrollPosition = New System.Drawing.Point(0, 0)
            Me.Panel1.Size = New System.Drawing.Size(Me.Panel1.Width, Me.Panel1.Height + 50)
        End If
    End Sub

    ''' <summary>
    ''' Passes the object panel under the pointer to setzeFocusZurueck whenever the mouse enters it.
    ''' </summary>
    Private Sub flpDachobjekt_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        setzeFocusZurueck(Me.flpDachobjekt)
    End Sub

    ''' <summary>
    ''' Same as for flpDachobjekt, but for the cutout panel.
    ''' </summary>
    Private Sub flpDachausschnitt_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        setzeFocusZurueck(Me.flpDachausschnitt)
    End Sub

    ''' <summary>Gibt dem Bereich unter dem Mauszeiger den Fokus zurück, damit das Mausrad ihn rollt.</summary>
    Private Sub setzeFocusZurueck(ByVal p_Bereich As System.Windows.Forms.Control)
        p_Bereich.Focus()
    End Sub

End Class
