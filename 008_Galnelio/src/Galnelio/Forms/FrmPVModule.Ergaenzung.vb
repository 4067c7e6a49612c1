Namespace Galnelio.Forms
Partial Public Class FrmPVModule

    ''' <summary>Die Übersicht der eigenen Module (fillListViewOverview; ihre Breite teilt die Spalten aller drei Listen).</summary>
    Friend WithEvents lvListe As Galnelio.Controls.ListView
    ''' <summary>Die Liste der Import-/Exportseite (fillListViewImportExport).</summary>
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    ''' <summary>Klemmen an der kurzen Seite: ja, nein oder unbestimmt (chkKurzeSeiteKlemmen_CheckStateChanged).</summary>
    Friend WithEvents chkKurzeSeiteKlemmen As Galnelio.Controls.CheckBoxLanguage

    ''' <summary>Die Listen und das Kästchen, mit denen die Teile dieser Fassung arbeiten, auf den Seiten des Datenbank-Dialogs.</summary>
    Public Sub New()
        MyBase.New()
        Me.lvListe = New Galnelio.Controls.ListView() With {.Name = "lvListe", .Dock = DockStyle.Fill}
        Me.lvListeImportExport = New Galnelio.Controls.ListView() With {.Name = "lvListeImportExport", .Dock = DockStyle.Fill}
        Me.lvListeCopy = New Galnelio.Controls.ListView() With {.Name = "lvListeCopy", .Dock = DockStyle.Fill}
        Me.chkKurzeSeiteKlemmen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkKurzeSeiteKlemmen", .ThreeState = True}
        Me.pOverview.Controls.Add(Me.lvListe)
        Me.pImportExport.Controls.Add(Me.lvListeImportExport)
        Me.pCopy.Controls.Add(Me.lvListeCopy)
        Me.pEdit.Controls.Add(Me.chkKurzeSeiteKlemmen)
    End Sub

    ''' <summary>Aus dem Aufrufer (Schließen des Dialogs) geschrieben; der Dialog schließt sich selbst, die Routine tut nichts dazu.</summary>
    Private Sub Unload()
    End Sub

End Class
End Namespace
