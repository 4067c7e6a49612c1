Namespace Galnelio.Controls.Menue

    ''' <summary>
    ''' Kalsse für ein Separator-Menü-Item (statt Striche anzuzeigen wird hier ein normales Menü-Item angezeigt, welches keine Maushover-Efekte hat. Es werden lediglich Fläche und Schrift angezeigt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ToolStripMenuItemSeparator
        Inherits System.Windows.Forms.ToolStripMenuItem


#Region "Methods"

        ''' <summary>
        ''' Painting is skipped entirely while the mouse is over the item, so no hover highlight is
        ''' ever drawn.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)


            If m_enter = False Then
                MyBase.OnPaint(e)
            End If

        End Sub

        Public Sub New()
            MyBase.New()

            ' AutoSize ends up False so the fixed Height and Width set below are kept instead of
            ' being recalculated from the text.
            Me.AutoSize = True
            Me.AutoSize = False
            Height = 5
            ' A 1-point font keeps the text from making the item taller than its 5-pixel height.
            Font = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 1)

            Width = 1000
        End Sub


#Region "MouseEnterLeave"

        Private Sub ToolStripMenuItemSeparator_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
            m_enter = True
        End Sub

        Private Sub ToolStripMenuItemSeparator_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
            m_enter = False
        End Sub

#End Region

#End Region

#Region "Properties"

        Public standardBackColor





        Private m_enter As Object = False

#End Region

    End Class

End Namespace
