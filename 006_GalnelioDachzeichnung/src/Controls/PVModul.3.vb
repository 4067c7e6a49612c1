' This part of PVModul adapts the item's context menu when its selection changes, and sets the
' module's picture for its current state. setContextMenuBySelctionChanged picks the roof type from
' parentRoofElemente.isFlachdach and reads the Selected flag. For each of these four cases it
' enables or disables the orientation and template entries, which it finds by their resource text.
' updateImage either hands off to another overload or takes a cached picture from ByRef slots that
' the caller owns. It chooses the slot by m_Hochkant and by whether the module is selected or in
' error, and it fills an empty slot by drawing once.
Option Strict On
Option Explicit On

Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Forms

Namespace Controls
    Partial Public Class PVModul
        Inherits Item

#Region "Fields"

#End Region 'Fields

#Region "Events"

#End Region 'Events

#Region "Properties"

#End Region 'Properties


#Region "Methods"

        ''' <summary>
        ''' Wird beim Selection Changed des Items gemacht. Hier wird das Kontextmenü ggf. angepasst
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub setContextMenuBySelctionChanged()
            ' With no context menu there is nothing to adjust. Without parentRoofElemente the roof
            ' type is unknown, so the method returns and every entry keeps its current Enabled
            ' state.
            If contextMenu IsNot Nothing Then
                If parentRoofElemente Is Nothing Then
                    Return
                End If
                ' The selected and unselected cases use different enable tables. Together with the
                ' flat-roof flag, this gives four combinations in all.
                If Selected Then
                    ' Entries are found by comparing their Text with resource strings, not by
                    ' reference. An entry whose text matches none of these strings keeps its
                    ' Enabled state. A change to a resource text that isn't also made to the menu
                    ' text silently stops that entry from being updated.
                    For Each menuItem As MenuItem In contextMenu.MenuItems
                        If menuItem IsNot Nothing Then
                            ' Selected on a flat roof: only Right, LeftDown and Calculate are
                            ' enabled. All, Left, Top, LeftTop, RightTop, RightDown and Template
                            ' are disabled.
                            If parentRoofElemente.isFlachdach Then
                                If menuItem.Text = My.Resources.resMenuItemOrientationAll Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeft Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRight Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationTop Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeftTop Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRightTop Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRightDown Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeftDown Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationCalculate Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemTemplate Then
                                    menuItem.Enabled = False
                                End If
                            Else
                                ' Selected on a non-flat roof: All, Left, Right, LeftTop, RightTop
                                ' and RightDown are enabled, while Top, LeftDown and Calculate are
                                ' disabled. Template depends on the parent area.
                                If menuItem.Text = My.Resources.resMenuItemOrientationAll Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeft Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRight Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationTop Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeftTop Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRightTop Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationRightDown Then
                                    menuItem.Enabled = True
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationLeftDown Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemOrientationCalculate Then
                                    menuItem.Enabled = False
                                End If
                                If menuItem.Text = My.Resources.resMenuItemTemplate Then
                                    ' Template is enabled only when a parent exists and, cast to
                                    ' PVArea, reports HasTemplate. With no parent, AndAlso skips
                                    ' the cast and the entry is disabled.
                                    If getParent IsNot Nothing AndAlso CType(getParent, PVArea).HasTemplate Then
                                        menuItem.Enabled = True
                                    Else
                                        menuItem.Enabled = False
                                    End If
                                End If
                            End If
                        End If
                    Next
                Else
                    ' The unselected case is wrapped in Try with an empty Catch. Any exception
                    ' raised while walking the menu, for example from the PVArea cast, is
                    ' swallowed. Entries already handled keep their new state, and the rest keep
                    ' their old one.
                    Try
                        For Each menuItem As MenuItem In contextMenu.MenuItems
                            If menuItem IsNot Nothing Then
                                ' Unselected on a flat roof: LeftDown is the only entry left
                                ' enabled. Every other orientation entry, Calculate and Template
                                ' are disabled.
                                If parentRoofElemente.isFlachdach Then
                                    If menuItem.Text = My.Resources.resMenuItemOrientationAll Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeft Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRight Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationTop Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeftTop Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRightTop Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRightDown Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeftDown Then
                                        menuItem.Enabled = True
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationCalculate Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemTemplate Then
                                        menuItem.Enabled = False
                                    End If
                                Else
                                    ' Unselected on a non-flat roof: only Top and RightDown are
                                    ' enabled among the orientations. Calculate is not matched in
                                    ' this branch, so it keeps whatever state an earlier call gave
                                    ' it.
                                    If menuItem.Text = My.Resources.resMenuItemOrientationAll Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeft Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRight Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationTop Then
                                        menuItem.Enabled = True
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeftTop Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRightTop Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationRightDown Then
                                        menuItem.Enabled = True
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemOrientationLeftDown Then
                                        menuItem.Enabled = False
                                    End If
                                    If menuItem.Text = My.Resources.resMenuItemTemplate Then
                                        ' Same Template rule as in the selected case: the entry is
                                        ' enabled only for an existing parent PVArea whose
                                        ' HasTemplate is true.
                                        If getParent IsNot Nothing AndAlso CType(getParent, PVArea).HasTemplate Then
                                            menuItem.Enabled = True
                                        Else
                                            menuItem.Enabled = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        Return
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Sub

        ''' <summary>
        ''' The four optional ByRef images act as a cache owned by the caller, one slot for each
        ''' combination of m_Hochkant and highlighted state. p_ModulAltHasError receives the
        ''' module's hasError value so the caller can compare it with a later state.
        ''' </summary>
        Public Overloads Sub updateImage(ByVal p_CheckStatus As Boolean, Optional ByRef p_ImgModulSelectedHochformat As Image = Nothing, Optional ByRef p_ImgModulDeselectedHochformat As Image = Nothing, Optional ByRef p_ImgModulSelectedQuerformat As Image = Nothing, Optional ByRef p_ImgModulDeselectedQuerformat As Image = Nothing, Optional ByRef p_ModulAltHasError As Boolean = False)
            ' When p_CheckStatus is true, every argument goes unchanged to the other updateImage
            ' overload. Because the arguments are ByRef, that overload can also read and fill the
            ' caller's cache slots and error flag.
            If p_CheckStatus Then
                updateImage(p_ImgModulSelectedHochformat, p_ImgModulDeselectedHochformat, p_ImgModulSelectedQuerformat, p_ImgModulDeselectedQuerformat, p_ModulAltHasError)
            Else
                ' m_Hochkant chooses the Hochformat pair of slots; otherwise the Querformat pair
                ' is used. Only the one slot matching the current state is ever read or written.
                If m_Hochkant Then
                    ' An error state shares the selected picture, so two booleans map onto just
                    ' two slots per orientation. For example, an unselected module with hasError
                    ' true uses p_ImgModulSelectedHochformat.
                    If Selected OrElse hasError Then
                        ' A filled slot is reused via setImage without drawing. Example: twenty
                        ' unselected, error-free m_Hochkant modules updated in a loop with the
                        ' same variables draw once for the first module, and the other nineteen
                        ' reuse that picture.
                        If p_ImgModulSelectedHochformat IsNot Nothing Then
                            setImage(p_ImgModulSelectedHochformat)
                        Else
                            ' An empty slot is filled by rendering with drawImage and storing
                            ' getImage's result back into the ByRef argument. Later calls that
                            ' pass the same variable then take the reuse path.
                            drawImage()
                            p_ImgModulSelectedHochformat = CType(getImage(), Image)
                        End If
                    Else
                        If p_ImgModulDeselectedHochformat IsNot Nothing Then
                            setImage(p_ImgModulDeselectedHochformat)
                        Else
                            drawImage()
                            ' This stores the freshly drawn unselected picture so later modules
                            ' with the same orientation and state can reuse it.
                            p_ImgModulDeselectedHochformat = CType(getImage(), Image)
                        End If
                    End If
                Else
                    If Selected OrElse hasError Then
                        ' These are the Querformat slots, handled exactly like the Hochformat pair
                        ' above: highlighted means selected or in error.
                        If p_ImgModulSelectedQuerformat IsNot Nothing Then
                            setImage(p_ImgModulSelectedQuerformat)
                        Else
                            drawImage()
                            p_ImgModulSelectedQuerformat = CType(getImage(), Image)
                        End If
                    Else
                        If p_ImgModulDeselectedQuerformat IsNot Nothing Then
                            ' A cached unselected Querformat picture is applied directly;
                            ' otherwise the next lines draw it and fill the slot.
                            setImage(p_ImgModulDeselectedQuerformat)
                        Else
                            drawImage()
                            p_ImgModulDeselectedQuerformat = CType(getImage(), Image)
                        End If
                    End If
                End If
                ' The error flag is written only on this direct path. When p_CheckStatus is true,
                ' setting it is left to the overload that was called.
                p_ModulAltHasError = hasError
            End If
        End Sub


#End Region 'Methods

    End Class

End Namespace
