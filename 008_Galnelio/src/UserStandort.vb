Imports System.Xml.Serialization
Imports Galnelio
Imports Galnelio.Berechnung
Imports Galnelio.ComponentModel
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports Galnelio.Navigation
Imports Infragistics.Win.UltraWinChart
Imports Galnelio.WetterdatenSynthese

Partial Public Class UserStandort
    Inherits Galnelio.UserControl

    Implements IControlUserMainFrame, IReloadable

#Region " Controls "

    Friend WithEvents pWindlastzonenkarteIT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteIT As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteES As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteES As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteUK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteUK As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkarteFR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkarteFR As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pWindlastzonenkartePL As Galnelio.Controls.PanelWithPictureBoxLanguage
    Friend WithEvents pSchneelastzonenkartePL As Galnelio.Controls.PanelWithPictureBoxLanguage

#End Region

#Region " Private Variables "

    Public Event LasteingabeChanged As LasteingabeChangedEventHandler

#End Region


#Region " Public Methods "

    ''' <summary>
    ''' setzt die Sprache des Steuerelements.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub setLanguage()
        ' Without a window handle nothing is written, so a language change made before the control
        ' is shown loads no values.
        If Not IsHandleCreated Then Return

        ' The handler is given schreibeWerteAufGUI to call back. With no handler attached,
        ' RaiseEvent does nothing.
        RaiseEvent StandortdatenHolen(Me, AddressOf schreibeWerteAufGUI)

    End Sub

#End Region

#Region " Event "

    ''' <summary>
    ''' Der Anwender hat Werte geändert.
    ''' Es gibt Regler, die sofort die Werte integriert sehen wollen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveMe() Implements IReloadable.SaveMe
        ' Sets the flag so that raiseBenutzerHNN, called below, acts as a user-triggered step. It
        ' is cleared again at the end of SaveMe.
        m_raiseBenutzerHnn = True

        ' suppressRaiseNextChanged stays True only while raiseBenutzerHNN runs. It is cleared
        ' before LasteingabeChanged is raised.
        suppressRaiseNextChanged = True
        raiseBenutzerHNN()
        suppressRaiseNextChanged = False

        ' The screen's values go into the project as leaving the page stores them (speichern: coordinates, then
        ' LasteingabeChanged), after the HNN step, so listeners get the manual-entry switch and both loads after
        ' that step has run.
        speichern()

        m_raiseBenutzerHnn = False

    End Sub


    ''' <summary>
    ''' Die Werte auf den Standardwert zurücksetzen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetMe() Implements IReloadable.ResetMe

        RaiseEvent StandortdatenHolen(Me, AddressOf schreibeWerteAufGUI)

        RaiseEvent StandortHoleBenutzerHNN(Me, AddressOf schreibeBenutzerHNNAufGUI)

        If XtraTabControlMain IsNot Nothing Then
            ' Only tab pages that implement IReloadable are reset. All other pages keep their
            ' state.
            For Each subCtrl As Control In XtraTabControlMain
                If TypeOf (subCtrl) Is IReloadable Then
                    resetControl(subCtrl)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Unlike ResetMe, this reloads only this panel's values and leaves the sub-pages untouched.
    ''' </summary>
    Public Sub ReloadMe() Implements IReloadable.ReloadMe
        RaiseEvent StandortdatenHolen(Me, AddressOf schreibeWerteAufGUI)

        RaiseEvent StandortHoleBenutzerHNN(Me, AddressOf schreibeBenutzerHNNAufGUI)
    End Sub

#End Region

#Region " Delegates "

    Public Event StandortdatenHolen As StandortdatenHolenEventHandler
    Public Event StandortHoleBenutzerHNN As StandortHoleBenutzerHNNEventHandler

#End Region

End Class
