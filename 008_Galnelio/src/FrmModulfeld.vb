' Hosts a UserModulfeld control and sizes the form around it, then greys the text of that
' control's children. init builds the control from the form's Owner, places it at (10, 40) and
' sets the form size to the control size plus FrameOffsetToUserModulfeld. setLabelForecolor walks
' a given UserModulfeld's direct children and one level into its panels.
Imports Galnelio
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class FrmModulfeld

    ''' <summary>
    ''' Extra width and height added to the hosted control's size to give the form size.
    ''' </summary>
    Dim FrameOffsetToUserModulfeld As Point

    Public Event eventRandUebernehmen(ByVal sender As System.Object, ByVal e As System.EventArgs)


    Private Sub init()


        ' The form's Owner is passed in, so Owner should be assigned before init runs.
        Me.UserModulfeld = New UserModulfeld(Me.Owner)
        Me.UserModulfeld.Location = New Point(10, 40)
        Me.UserModulfeld.BringToFront()
        ' A 400x300 control with an offset of (20, 60) gives a 420x360 form.
        Me.Size = New Point(Me.UserModulfeld.Size.Width + FrameOffsetToUserModulfeld.X, Me.UserModulfeld.Size.Height + FrameOffsetToUserModulfeld.Y)
        Me.Controls.Add(Me.UserModulfeld)

    End Sub


    Friend WithEvents UserModulfeld As UserModulfeld


    Public Sub setLabelForecolor(ByVal p_UserModulfeld As UserModulfeld)
        For Each obj As Object In p_UserModulfeld.Controls

            ' Each control has its own Try, so an error on one control does not stop the loop.
            Try

                If TypeOf (obj) Is Galnelio.Controls.TextboxDescValueUnit Then
                    ' Only the description and unit labels turn grey; the value field keeps its
                    ' colour.
                    DirectCast(obj, Galnelio.Controls.TextboxDescValueUnit).labDesc.Forecolor = Color.Gray
                    DirectCast(obj, Galnelio.Controls.TextboxDescValueUnit).labUnit.Forecolor = Color.Gray
                ElseIf TypeOf (obj) Is Galnelio.Controls.TextboxDescValueUnitConverterLanguage Then
                    DirectCast(obj, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).Forecolor = Color.Gray
                ElseIf TypeOf (obj) Is System.Windows.Forms.CheckBox Then
                    DirectCast(obj, System.Windows.Forms.CheckBox).Forecolor = Color.Gray
                ElseIf TypeOf (obj) Is System.Windows.Forms.Panel Then
                    Dim objpanel As Object
                    ' Only radio buttons and Galnelio ComboBoxes directly inside a panel are
                    ' greyed; deeper nesting is not reached.
                    For Each objpanel In DirectCast(obj, Panel).Controls
                        If TypeOf (objpanel) Is System.Windows.Forms.RadioButton Then
                            DirectCast(objpanel, System.Windows.Forms.RadioButton).Forecolor = Color.Gray
                        Else
                            If TypeOf (objpanel) Is Galnelio.Controls.ComboBox Then
                                DirectCast(objpanel, Galnelio.Controls.ComboBox).Forecolor = Color.Gray

                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
            End Try


        Next
    End Sub

End Class
