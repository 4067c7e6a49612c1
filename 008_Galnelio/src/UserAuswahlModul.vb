' Partial user control for choosing a PV module by manufacturer and type, with labels for the
' chosen module's values and buttons to apply or filter. It plugs into the main window's
' navigation through the navigation interface. On activation it asks its host form to write values
' into its controls and to select a module, passing two callbacks of this class. It first tries
' the main form and falls back to the program-settings form. Other parts of the partial class can
' handle the events declared at the end.
Imports Galnelio


Imports Galnelio.Geraet
Imports Galnelio.Berechnung
Imports Galnelio.CAD
Imports Galnelio.interfaces
Imports Galnelio.Interface
Imports Galnelio.PVGenerator
Imports Galnelio.Setting
Imports Galnelio.Logging
Imports Galnelio.Typ

Partial Public Class UserAuswahlModul
    Inherits Galnelio.UserControl
	Implements Navigation.IControlUserMainFrame

    ''' <summary>
    ''' The fields are declared WithEvents, so handlers elsewhere in the partial class can attach to
    ''' them with Handles clauses.
    ''' </summary>
    Friend WithEvents labArtikelnummer As Galnelio.Controls.Label
    Friend WithEvents labDescArtikelnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMPPStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSystemspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGewicht As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaenge As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labKurzschlussstrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMPPSpannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labNennleistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pic_pdfLink As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents labDicke As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBreite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboModulTyp As Galnelio.Controls.ComboBox
    Friend WithEvents labModultyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboModulHersteller As Galnelio.Controls.ComboBox
    Friend WithEvents labHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labModulAuswahlTitel As Galnelio.Controls.LabelLanguage
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents buFilter As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents UserFilterPVModule1 As GUI.PVGenerator.UserFilterPVModule

#Region "Navigation"
	''' <summary>
	''' These three members return fixed values: no menu item for several roofs, navigation away is
	''' always allowed, and no status message.
	''' </summary>
	Function showMenuItemMehrereDaecher() As Boolean Implements Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function
    Function allowToNavigate() As Boolean Implements Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function
    Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Navigation.IControlUserMainFrame.getDescription
        Return Nothing
    End Function
    Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Try

			' The host form drives the filling. It receives a reference to this control plus the
			' two callbacks, and then calls back to fill the controls and select the module.
			CType(Me.ParentForm, FrmMain).schreibeWerte(Me, Nothing, AddressOf schreibeWerteHerstellerAufGui)
			CType(Me.ParentForm, FrmMain).selektierePVModul(Me, AddressOf selektiereWerteHerstellerAufGui)
		Catch ex As Exception
			' Any exception in the main-form path leads here, including a failed cast when the
			' parent is not a FrmMain. This path passes a new filter object where the main-form
			' path passes Nothing.
			CType(Me.ParentForm, FrmProgrammSetting).schreibeWerte(Me, New Galnelio.PVGenerator.FilterPVModule(), AddressOf schreibeWerteHerstellerAufGui)
			CType(Me.ParentForm, FrmProgrammSetting).selektierePVModul(Me, AddressOf selektiereWerteHerstellerAufGui)
		End Try

	End Sub
    Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        ' This only clears the flag. setAktiv does not set it back to True.
        IsActive = False
	End Sub
#End Region

#Region "Events"
	''' <summary>
	''' Each event uses its own delegate type, so subscribers must match those signatures.
	''' </summary>
	Public Event PVModulChanged As PVModulChangedEventHandler
    Public Event PVModuleHolen As PVModuleHolenEventHandler
	Public Event PVModuleSelektieren As PVModuleSelektierenEventHandler

#End Region

End Class
