' Declares the designer-managed part of a partial user control that derives from
' UserPVSpeicherErgebnis and implements IControlUserMainFrame. It holds a list view, five buttons,
' an index field, four dialog form references and two public events. The controls are declared
' WithEvents, so Handles clauses in the class can attach to their events. Dispose releases the
' designer container before passing control to the base class.
Imports Galnelio
Imports Galnelio.Navigation
Imports Galnelio.Debug
Imports Galnelio.Res
Imports Galnelio.Helper
Imports Galnelio.GUI
Imports Galnelio.Projekt
Imports Galnelio.Typ
Imports Galnelio.Dialog
Imports Galnelio.Rahmen
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Artikel
Imports Galnelio.Verschattung
Imports Galnelio.Auslegung.HybridBaukasten
Namespace GUI.PVSpeicher

    ''' <summary>
    ''' UserControl zur Auflistung der alternativen Ergebnisse
    ''' </summary>
    ''' 
    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class UserPVSpeicherAlternativen
        Inherits UserPVSpeicherErgebnis
        Implements IControlUserMainFrame

        'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' not during finalization.
            If disposing Then
                ' components stays Nothing when the designer created nothing that needs disposal,
                ' so this check prevents a NullReferenceException.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            ' The base call runs in both paths and comes last, so UserPVSpeicherErgebnis releases
            ' its own resources after this class has released its container.
            MyBase.Dispose(disposing)
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Assigning a new control to a WithEvents field moves the Handles bindings to that new
        ''' control.
        ''' </summary>
        Friend WithEvents lvListe As Galnelio.Controls.ListView
        Friend WithEvents butDetailsAnzeigen As Galnelio.Controls.ButtonLanguage
        Friend WithEvents butAuslegungUebernehmen As Galnelio.Controls.ButtonLanguage
        Friend WithEvents butLast As Galnelio.Controls.ButtonLanguage
        Friend WithEvents butNext As Galnelio.Controls.ButtonLanguage
        Friend WithEvents butUebersichtAnzeigen As Galnelio.Controls.ButtonLanguage

        Private m_indexStart As Int32

        '*************************************************************************************************
        'Dialoge
        '*************************************************************************************************
        Protected m_frmDialogVerschaltung As FrmBase
        Protected m_frmDialogVerbrauchInfoOAkku As FrmBase
        Protected m_frmDialogVerbrauchInfoMAkku As FrmBase
        ''' <summary>
        ''' The last dialog is typed as FrmErtragsDiagram rather than FrmBase, so its own members
        ''' can be used without a cast.
        ''' </summary>
        Protected m_frmDialogVerbrauchAkkuPie As Frm.Diagram.FrmErtragsDiagram

        '*************************************************************************************************
        ' Event sendet Infos zur Gui bei Kombi Änderungen
        '*************************************************************************************************
        Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler

        '*************************************************************************************************
        ' Event sendet Befehl Kombi in Gui Projekt zu speichern
        '*************************************************************************************************
        Public Event schreibeKombinationInProjekt As schreibeKombinationInProjektEventHandler

    End Class
End Namespace
