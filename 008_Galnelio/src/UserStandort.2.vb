' Partial user control for the project location page, which the main navigation frame turns on and
' off and asks before the user leaves. On activation it enables itself, resets the location
' selector, copies the project's manual-load flag into the checkbox and raises events. The
' handlers of those events get callbacks that write the location data and the user elevation onto
' the GUI. Leaving the page runs speichern and then disables the control. allowToNavigate keeps
' the user on the page while manual load entry is on and the wind or snow text is not numeric.
' saveGK derives the terrain-category flag g_gk from the shared project object
' ModPVscout.g_projekt.
Partial Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Status-monitor entry that allowToNavigate adds when manual load input is invalid and removes
    ''' when it is valid, so the same instance must be used for both calls.
    ''' </summary>
    Private obj_manuelleLasteingabe As Galnelio.Controls.StatusMonitor.Objekt

#Region "Speicher"

    ''' <summary>
    ''' Recomputes g_gk from the current project state on every call and overwrites any earlier
    ''' value.
    ''' </summary>
    Private Sub saveGK()

        ' A project without location (no location data) has no terrain category set by hand.
        ' Outside lowland, only GK_manuell, island or coast set the flag. In lowland, GK_manuell
        ' or a coastal or city distance of exactly 0 sets it, and island and coast are not
        ' checked.
        If (Not ModPVscout.g_projekt.g_Tiefland AndAlso _
            ((ModPVscout.g_projekt.g_Standort IsNot Nothing AndAlso ModPVscout.g_projekt.g_Standort.GK_manuell) OrElse _
             ModPVscout.g_projekt.g_Insel.istAktiv OrElse _
             ModPVscout.g_projekt.g_Kueste.istAktiv)) _
        OrElse (ModPVscout.g_projekt.g_Tiefland AndAlso _
            (ModPVscout.g_projekt.g_Kuestenabstand = 0 OrElse _
             ModPVscout.g_projekt.g_Stadtabstand = 0 OrElse _
             (ModPVscout.g_projekt.g_Standort IsNot Nothing AndAlso ModPVscout.g_projekt.g_Standort.GK_manuell))) Then
            ' Example: lowland with a coastal distance of 0 and no location gives True. Lowland
            ' with distances 5 and 3 and no manual flag gives False, even when an island is
            ' active.
            ModPVscout.g_projekt.g_gk = True
        Else
            ModPVscout.g_projekt.g_gk = False
        End If

    End Sub


#End Region

#Region "Controlspezifische Methoden"

#Region "Window Management"


    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        Me.Enabled = True

        ctrl_StandortAuswahl.setzteStandortAufGUI(Nothing)

        cbx_manuelleLasteingabe.Checked = ModPVscout.g_projekt.LasteingabeManuell

        ' Handlers receive a delegate and call it back with the values, so if no handler is
        ' attached the fields are simply not filled.
        RaiseEvent StandortdatenHolen(Me, New delegateSchreibeWerte(AddressOf schreibeWerteAufGUI))
        RaiseEvent StandortHoleBenutzerHNN(Me, New setzeBenutzerHNNUserStandorteDiagramm(AddressOf schreibeBenutzerHNNAufGUI))

    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        ' speichern runs while the control is still enabled and before the load flag is reset.
        speichern()

        Me.Enabled = False

        ' The load flag stays set only until this page is first left.
        If ModPVscout.load Then
            ModPVscout.load = False
        End If

    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

        ' With manual entry off, the fields are not checked, and any red colours or status entry
        ' from an earlier check stay as they are.
        If Not cbx_manuelleLasteingabe.Checked Then
            Return True
        End If

        ' Empty or non-numeric text blocks navigation (getValueAsDouble would read it as 0).
        If Not IsNumeric(txt_Windlast.Text) OrElse Not IsNumeric(txt_Schneelast.Text) Then

            ' Each field is tested on its own, so only the invalid one turns red. A valid field
            ' keeps whatever colour it had before.
            If Not IsNumeric(txt_Windlast.Text) Then
                txt_Windlast.BackColor = Color.Red
            End If
            If Not IsNumeric(txt_Schneelast.Text) Then
                txt_Schneelast.BackColor = Color.Red
            End If

            addStatusObjekt(obj_manuelleLasteingabe)
            Return False

        Else

            ' Both colours are reset and the status entry is removed only when both values parse.
            txt_Windlast.BackColor = Color.White
            txt_Schneelast.BackColor = Color.White

            removeStatusObjekt(obj_manuelleLasteingabe)
            Return True

        End If

    End Function


    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCSTANDORT
    End Function

#End Region

#End Region


#Region "Events"

#End Region

    Public Event OrtChanged As OrtChangedEventHandler
    Public Event LieferantChanged As LieferantChangedEventHandler
    Public Event HoleLieferantVonStandort As HoleLieferantVonStandortEventHandler
    Public Event GelaendeKategorieChanged As GelaendeKategorieChangedEventHandler
    Public Event WindlastzoneChanged As WindlastzoneChangedEventHandler
    Public Event SchneelastzoneChanged As SchneelastzoneChangedEventHandler
    Public Event StandortSetzeZurueckBenutzerHNN As StandortSetzeZurueckBenutzerHNNEventHandler
    Public Event StandortSchreibeBenutzerHNN As StandortSchreibeBenutzerHNNEventHandler
    Public Event StandortSetzeLandUndOrt As StandortSetzeLandUndOrtEventHandler
    Public Event TieflandChanged As TieflandChangedEventHandler
    Public Event StadtabstandChanged As StadtabstandChangedEventHandler
    Public Event KuestenabstandChanged As KuestenabstandChangedEventHandler
    Public Event isOnLoading As isOnLoadingEventHandler


#Region "Controlspezifische Methoden"

    ''' <summary>
    ''' Walks the tree depth-first, handling children before their parent. Panels lose their border,
    ''' language panels get a single border, and all other controls are left unchanged.
    ''' </summary>
    Private Sub setBorderStyle(ByVal p_controlCollection As System.Windows.Forms.Control.ControlCollection)

        For Each ctrl As Control In p_controlCollection
            If ctrl.HasChildren Then
                setBorderStyle(ctrl.Controls)
            End If
            If TypeOf ctrl Is Galnelio.Controls.Panel Then
                CType(ctrl, Galnelio.Controls.Panel).BorderStyle = BorderStyle.None
            ElseIf TypeOf ctrl Is Galnelio.Controls.PanelWithPictureBoxLanguage Then
                CType(ctrl, Galnelio.Controls.PanelWithPictureBoxLanguage).BorderStyle = BorderStyle.FixedSingle
            End If
        Next
    End Sub

#End Region

End Class
