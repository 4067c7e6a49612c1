Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mIHilfeSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIHilfeSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIHilfeSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIHilfeInfo As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeEula As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeLizenzverwaltung As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents miUpdate As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents miDachauswahl As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents userBanner As Galnelio.Controls.UserBanner
    Friend WithEvents navRegisterkarten As Galnelio.Controls.Navigation.RegisterkartenScrollable

    Friend WithEvents subNavUserPVObjektPosition As Galnelio.Controls.PVObjektPosition
    Friend WithEvents subNavUserWizard As Galnelio.Controls.Navigation.UserNavWizard
    Friend WithEvents subNavUserSubNavHistory As Galnelio.Controls.Navigation.UserSubNavHistory
    Friend WithEvents subNavUserStatusMonitor As Galnelio.Controls.StatusMonitor.UserControl
    Friend WithEvents subNavUserQuicktip As Galnelio.Controls.Quicktip.UserControl
    Friend WithEvents navUserMainFrameUserContainer As Galnelio.Controls.Navigation.UserMainFrame
    Friend WithEvents panContentDummy As Galnelio.Controls.Panel

    Friend WithEvents navUserSubNavContainer As Galnelio.Controls.Navigation.UserSubNav
    Friend WithEvents picScrollerNachRechtsNavUserSubNavContainer As Galnelio.Controls.PictureBox
End Class
