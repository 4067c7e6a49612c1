' Implements the main-frame navigation contract for the roof-drawing control, with a fixed
' description and True for both navigation questions. setAktiv runs the history, clipboard and
' statics checks on this control and then switches its menu on. setDeaktiv switches the menu off
' and blanks the hint. A private helper resets five state flags to False.
Option Strict On
Option Explicit On

Imports Galnelio.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.GlobaleKonstanten
Imports Galnelio.Navigation
Imports Galnelio.Berechnung
Imports Galnelio.LanguageStrings
Imports Galnelio.ConfigSchmiede
Imports Galnelio.Practices.GUI.Controls
Imports Galnelio.CAD
Imports Galnelio.Verschattung
Imports Galnelio.CADplus
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung.DachPolygonePlus
Imports Galnelio.WetterdatenSynthese

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
  Inherits Galnelio.UserControl
  Implements Galnelio.Navigation.IControlUserMainFrame



#Region "Attribute"

#End Region


#Region "Methoden"

#Region "Implemented IControlUserMainFrame"

  ''' <summary>
  ''' Returns the same message constant every time, whatever the control's state.
  ''' </summary>
  Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
    Return Galnelio.Controls.StatusMonitor.Message.DESCDACHZEICHNUNG
  End Function

  ''' <summary>
  ''' This is part of IControlUserMainFrame and always returns True.
  ''' </summary>
  Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher

    Return True

  End Function

  ''' <summary>
  ''' Always True, so this control never blocks leaving it.
  ''' </summary>
  Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
    Return True
  End Function

  ''' <summary>
  ''' The three checks run first, each passed this control, and only then is the menu switched on.
  ''' </summary>
  Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
    pruefeHistory(Me)
    pruefeZwischenablage(Me)
    pruefeStatik(Me)
    setMenueAktiv(Me, True)
  End Sub

  Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
    setMenueAktiv(Me, False)
    setHinweis(Me, "")
  End Sub

#End Region


#Region "Attribute zurücksetzen"


  ''' <summary>
  ''' Puts all five flags back to False.
  ''' </summary>
  Private Sub resetAlleMembers()
    m_warHistoryBackAktiv = False
    m_warHistoryPreAktiv = False
    m_istStatikUngueltig = False
    m_istQuerMontageZulaessig = False
    m_zwischenablageVoll = False
  End Sub


#End Region


#End Region


#Region "Events"

#End Region

End Class
End Namespace
