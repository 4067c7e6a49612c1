Option Infer On

Imports Galnelio.Helper.Practices
Imports Galnelio.Typ.TypAuslegung
Imports Galnelio.Typ.Auslegung
Imports Galnelio.FILE_SYSTEM
Imports Galnelio.Typ.TypStandard
Imports Galnelio.Auslegung
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Galnelio.Controls
Imports Galnelio.GUI.Format
Imports Galnelio.Sprache
Imports Galnelio.Typ.Artikel
Imports Galnelio.Helper.Math

Namespace GUI.Auslegung
    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class UserAuslegungItem
        Inherits UserControl

#Region "Properties"

        ''' <summary>
        ''' The designer places the components it creates in this container, and Dispose releases
        ''' them together.
        ''' </summary>
        Private components As IContainer

#Region "PICTUREBOX"
        ''' <summary>
        ''' With WithEvents, handlers declared with Handles bind to whatever control the field
        ''' holds, so assigning a new instance moves those handlers to it.
        ''' </summary>
        Friend WithEvents picStufe0 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe01 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe1 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe12 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe2 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe23 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe34 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe3 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe4 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe5 As Galnelio.Controls.PictureBox
        Friend WithEvents picStufe45 As Galnelio.Controls.PictureBox
#End Region 'Picturebox

#Region "LABELS"
        Friend WithEvents labVerschaltungNum As Galnelio.Controls.LabelLanguage

#Region "WR-Info"
#End Region

        Friend WithEvents labPV As Galnelio.Controls.Label
#End Region 'LABEL

#Region "Events"

        'Wird ausgelöst, wenn auf die Leitungslänge gedrueckt wurde
        Public Event oeffneDieVerschaltung_Auslegung As oeffneDieVerschaltung_AuslegungEventHandler
        'Wird ausgelöst, wenn auf die Modulanzahl einer Spalte gedrueckt wurde
        Public Event oeffneDieAuslegung_Auslegung As oeffneDieAuslegung_AuslegungEventHandler
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so these events can be raised
        ''' without checking for subscribers.
        ''' </summary>
        Public Event auslegungsItemGruppieren As auslegungsItemGruppierenEventHandler
        Public Event scrolleNachOben As scrolleNachObenEventHandler

#End Region 'Events

#Region "Languages"

        'Der Halbe offset einer Leitung (1 Volle Leitung + 1 halbe Leitung)
        'Der Offset zur Leitung, wenn es ein Y-Stecker gibt
        'Der Beginn des Zeichnens mithilfe des einfachen Offsets

        ''' <summary>
        ''' These flags start as False until they are set.
        ''' </summary>
        Protected m_Stufe1Komponente As Boolean
        Protected m_Stufe2Komponente As Boolean
        Protected m_Stufe3Komponente As Boolean
        Protected m_Stufe4Komponente As Boolean
        'Durch Verwendung eines Y-Steckers gibt es in der Stufe 4/5 zwei Leitungen
        Protected m_Stufe45ZweiLeitungen As Boolean
#End Region

        Private m_KombinationMitWrUndIntegriertenSpeicher As Boolean

        'Wenn die Leitungslänge bis zum WR Ausgang bekannt ist, wird sie hier gespeichert
        Private m_LeitungsLaengeWREingang As Decimal

        'Hashtable,in der die Spalten rein kommen, die zur Gruppierung gehören
        Private m_group As Hashtable
        'Alle Komponenten die für diese Verschaltungsnummer zustehen gibt es in der Verschaltung
        Protected m_Verschaltung As Galnelio.Auslegung.Verschaltung
        'Es kann auch einen Speicher geben, der in der Auslegung vergeben wird
        Protected m_Speicher As Galnelio.Artikel.PvSpeicher
        'AnzahlVerschaltungen

        'String Format um Zeilenumbrüche in Graphics Objekt zu erzeugen
        Protected m_strF As StringFormat

        'Anzahl zu zeichnender Module

        ''' <summary>
        ''' Constants are compiled into the code that reads them. Derived classes built separately
        ''' keep the old size until they are rebuilt.
        ''' </summary>
        Protected Const c_fontSizeDescription As Integer = 6 'Schriftgröße vom Untertitel
        Protected Const c_fontSizeDescriptionWR As Integer = 6 'Schriftgröße vom Untertitel

        'Nummer die die Verschaltung unterscheidbar macht
        'Die Zahl wird hier oben rechts angezeigt


#End Region 'Properties

#Region "Background-Worker"
        'Ein BackgroundWorker, um Daten nach Außen zu reichen für z.B. Datenbankthread
#End Region

#Region "Region umsetzen"

        Protected m_reset As resetRegion


#End Region 'Region umsetzen

        Protected m_frmDialogWr As FrmBase
        Protected m_frmDialogDCF As FrmBase
        Protected m_frmDialogMV1 As FrmBase
        Protected m_frmDialogMV2 As FrmBase
        Protected m_frmDialogYStecker As FrmBase
        Protected m_frmDialogPV As FrmBase

        Protected m_frmDialogVerschaltung As FrmBase

        ''' <summary>
        ''' Each tooltip suffix matches one picStufe field.
        ''' </summary>
        Protected m_tt0 As ToolTip
        Protected m_tt01 As ToolTip
        Protected m_tt1 As ToolTip
        Protected m_tt12 As ToolTip
        Protected m_tt2 As ToolTip
        Protected m_tt23 As ToolTip
        Protected m_tt3 As ToolTip
        Protected m_tt34 As ToolTip
        Protected m_tt4 As ToolTip
        Protected m_tt45 As ToolTip
        Protected m_tt5 As ToolTip

#Region "MENUITEMS"


#End Region 'Menuitems

        ''' <summary>
        ''' By default the debugger steps over code marked this way.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The Try/Finally makes sure the base control is still disposed when releasing the
            ' designer components throws.
            Try
                ' Components are released only on an explicit Dispose call, never from the
                ' finalizer path where disposing is False. The field stays Nothing when the
                ' designer added no components.
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub
    End Class
End Namespace
