' Recolours the controls of the report user control UserPraesentation from the shared Farben
' palette, as one part of that partial class. initFarben walks the control tree no more than two
' levels below each GroupBoxLanguage on the control. Each control type gets either the surface
' colours (FarbeDesUserControls, ForeColorDesUserControls) or the input colours (Farbe_Eingabe,
' ForeColorEingaben). Colours are copied from Farben at the time of the call, so a later change in
' the palette only shows after initFarben runs again. After the loop it also sets the background
' of pnlKunde to FarbeDerBedienerfuehrung.
#Region " Namespace "

Namespace GUI.Report

#End Region

    Partial Public Class UserPraesentation
        Inherits Galnelio.UserControl

#Region " EVENTS "

#End Region

#Region " METHODEN "

        ''' <summary>
        ''' Assigns colours by type through a chain of TypeOf tests in which each match ends with
        ''' Continue For, so only the first matching test is applied to a control. A type that would
        ''' also pass a later test keeps the colours of the earlier one.
        ''' </summary>
        Private Sub initFarben()

            ' Me.Controls holds only the direct children. The loops below go at most two levels
            ' further and do not recurse, so a control inside an ordinary panel within a group box
            ' is not reached.
            For Each control As Object In Me.Controls
                ' Only GroupBoxLanguage children are examined here. Every other direct child keeps
                ' its colours, except pnlKunde, which is set after the loop.
                If TypeOf (control) Is Galnelio.Controls.GroupBoxLanguage Then
                    ' Second level: each child of a top-level GroupBoxLanguage is checked against
                    ' the type tests below in order.
                    For Each subControl As Object In DirectCast(control, Galnelio.Controls.GroupBoxLanguage).Controls
                        ' A nested GroupBoxLanguage gets no colour itself; only its own children
                        ' are recoloured.
                        If TypeOf subControl Is Galnelio.Controls.GroupBoxLanguage Then
                            Dim g As Galnelio.Controls.GroupBoxLanguage = DirectCast(subControl, Galnelio.Controls.GroupBoxLanguage)
                            ' Third level, where only four types are coloured: the
                            ' description/value/unit label, the description/value/unit text box,
                            ' TextBox and ComboBox. A NumericUpDown, Label, LabelLanguage or
                            ' CheckBox at this depth keeps its current colours.
                            For Each subSubControl As Object In g.Controls
                                If TypeOf subSubControl Is Galnelio.Controls.LabelDescriptionValueUnitLanguage Then
                                    ' The frame, text and description parts of the composite label
                                    ' take the surface colour. The value and unit parts below take
                                    ' the input colour, the same one used for TextBox and
                                    ' ComboBox.
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).BackColor = Farben.FarbeDesUserControls
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).TextBackColor = Farben.FarbeDesUserControls
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionBackColor = Farben.FarbeDesUserControls
                                    'Textbox
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).ValueBackColor = Farben.Farbe_Eingabe
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).UnitBackColor = Farben.Farbe_Eingabe

                                    ' Only the description fore colour is set; the fore colours of
                                    ' the value and unit parts stay as they were.
                                    DirectCast(subSubControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionForeColor = Farben.ForeColorDesUserControls
                                    Continue For
                                End If
                                'alternative TextBoxValueunitLanguage
                                If TypeOf subSubControl Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
                                    ' For this composite only the description part is coloured;
                                    ' its value and unit parts keep their own colours.
                                    DirectCast(subSubControl, Galnelio.Controls.TextBoxDescValueUnitLanguage).DescriptionBackColor = Farben.FarbeDesUserControls
                                    DirectCast(subSubControl, Galnelio.Controls.TextBoxDescValueUnitLanguage).DescriptionForeColor = Farben.ForeColorDesUserControls


                                    Continue For
                                End If
                                If TypeOf subSubControl Is Galnelio.Controls.TextBox Then
                                    ' The test is on the Galnelio TextBox, but the colours
                                    ' are set through the System.Windows.Forms.TextBox cast.
                                    DirectCast(subSubControl, System.Windows.Forms.TextBox).BackColor = Farben.Farbe_Eingabe
                                    DirectCast(subSubControl, System.Windows.Forms.TextBox).ForeColor = Farben.ForeColorEingaben
                                    Continue For
                                End If
                                ' This is the last test in the inner loop, so it needs no Continue
                                ' For; any other type falls through to the next child unchanged.
                                If TypeOf subSubControl Is Galnelio.Controls.ComboBox Then
                                    DirectCast(subSubControl, Galnelio.Controls.ComboBox).BackColor = Farben.Farbe_Eingabe
                                    DirectCast(subSubControl, Galnelio.Controls.ComboBox).ForeColor = Farben.ForeColorEingaben
                                End If

                            Next subSubControl
                            ' Once the nested group box's children are done, moves on to the next
                            ' second-level child and skips the tests below.
                            Continue For
                        End If
                        ' Applies the same scheme as the third-level branch to composite labels
                        ' that sit directly in a top-level group box.
                        If TypeOf subControl Is Galnelio.Controls.LabelDescriptionValueUnitLanguage Then
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).BackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).TextBackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionBackColor = Farben.FarbeDesUserControls
                            'Textbox
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).ValueBackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).UnitBackColor = Farben.Farbe_Eingabe

                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If
                        If TypeOf subControl Is Galnelio.Controls.LabelDescriptionValueUnitLanguage Then
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).BackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).TextBackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionBackColor = Farben.FarbeDesUserControls
                            'Textbox
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).ValueBackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).UnitBackColor = Farben.Farbe_Eingabe

                            DirectCast(subControl, Galnelio.Controls.LabelDescriptionValueUnitLanguage).DescriptionForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If
                        If TypeOf subControl Is Galnelio.Controls.ComboBox Then
                            DirectCast(subControl, Galnelio.Controls.ComboBox).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.ComboBox).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If
                        ' NumericUpDown is treated as an input field and gets the same colour pair
                        ' as TextBox and ComboBox.
                        If TypeOf subControl Is Galnelio.Controls.NumericUpDown Then
                            DirectCast(subControl, Galnelio.Controls.NumericUpDown).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.NumericUpDown).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If

                        ' Galnelio text boxes at this level get the input colour pair, matching
                        ' their treatment inside nested group boxes.
                        If TypeOf subControl Is Galnelio.Controls.TextBox Then
                            DirectCast(subControl, Galnelio.Controls.TextBox).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.TextBox).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If

                        ' LabelLanguage is tested before Label. Both branches set the same surface
                        ' colours, so the order decides only which branch runs, not the result.
                        If TypeOf subControl Is Galnelio.Controls.LabelLanguage Then
                            DirectCast(subControl, Galnelio.Controls.LabelLanguage).BackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.LabelLanguage).ForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If
                        If TypeOf subControl Is Galnelio.Controls.Label Then
                            DirectCast(subControl, Galnelio.Controls.Label).BackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.Label).ForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If
                        ' As at the third level, only the description part of this composite is
                        ' coloured.
                        If TypeOf subControl Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
                            DirectCast(subControl, Galnelio.Controls.TextBoxDescValueUnitLanguage).DescriptionBackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, Galnelio.Controls.TextBoxDescValueUnitLanguage).DescriptionForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If
                        If TypeOf subControl Is Galnelio.Controls.TextBox Then
                            DirectCast(subControl, Galnelio.Controls.TextBox).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.TextBox).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If
                        If TypeOf subControl Is Galnelio.Controls.ComboBox Then
                            DirectCast(subControl, Galnelio.Controls.ComboBox).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.ComboBox).ForeColor = Farben.ForeColorEingaben

                            Continue For
                        End If

                        If TypeOf subControl Is Galnelio.Controls.CheckBox Then
                            DirectCast(subControl, Galnelio.Controls.CheckBox).BackColor = Farben.ForeColorDesUserControls
                            DirectCast(subControl, Galnelio.Controls.CheckBox).ForeColor = Farben.ForeColorDesUserControls
                            Continue For
                        End If

                        If TypeOf subControl Is Galnelio.Controls.ComboBox Then
                            DirectCast(subControl, Galnelio.Controls.ComboBox).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.ComboBox).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If

                        If TypeOf subControl Is Galnelio.Controls.NumericUpDown Then
                            DirectCast(subControl, Galnelio.Controls.NumericUpDown).BackColor = Farben.Farbe_Eingabe
                            DirectCast(subControl, Galnelio.Controls.NumericUpDown).ForeColor = Farben.ForeColorEingaben
                            Continue For
                        End If

                        ' Placed after every Galnelio test, this branch only handles a
                        ' System.Windows.Forms.TextBox that matched none of the tests above.
                        If TypeOf subControl Is System.Windows.Forms.TextBox Then
                            DirectCast(subControl, System.Windows.Forms.TextBox).BackColor = Farben.FarbeDesUserControls
                            DirectCast(subControl, System.Windows.Forms.TextBox).ForeColor = Farben.Farbe_Eingabe
                            Continue For
                        End If
                    Next subControl
                End If

            Next control
            'Steuerelemente vor dem 2.09.2010 , nachträglich
            Me.pnlKunde.BackColor = Farben.FarbeDerBedienerfuehrung

            '-> 2.09.2010

        End Sub


        ''' <summary>
        ''' The body is empty, so a call leaves the visibility of every control as it is.
        ''' </summary>
        Private Sub setVisibilityBRABELOR()

        End Sub

        ''' <summary>
        ''' Like setVisibilityBRABELOR, this method has no statements and changes nothing when
        ''' called.
        ''' </summary>
        Private Sub setVisibilityAlbevex()

        End Sub

#End Region

    End Class

End Namespace
