' Declares the designer-managed controls of a form derived from FrmBase: a list view, two language
' labels, a panel with two combo boxes, two buttons and a masked text box. It also holds constants
' and per-form state fields, and releases the designer's component container when the form is
' disposed.
Imports Galnelio.Lizenz
Imports Galnelio.CoreFactory

Imports Galnelio.Interface
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Auslegung
Imports Galnelio.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmVerkabelung
    Inherits FrmBase

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers for this list view be bound with Handles clauses elsewhere in the
    ''' partial class.
    ''' </summary>
    Friend WithEvents lvKabelstrecken As Galnelio.Controls.ListView

    Friend WithEvents lbSpannungsabfall As Galnelio.Controls.LabelLanguage

    Friend WithEvents lbEnergieverluste As Galnelio.Controls.LabelLanguage

    Friend WithEvents panStandardVerkabelung As System.Windows.Forms.Panel

    Friend WithEvents comboKabelLaengeStandard As Galnelio.Controls.ComboBox

    Friend WithEvents comboQuerschnittStandard As Galnelio.Controls.ComboBox

    Friend WithEvents buKabelLaengeUebernehmen As Galnelio.Controls.ButtonLanguage

    Friend WithEvents buKabelQuerschnittUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbKabellaengeStandard As Galnelio.Controls.TextBoxMaskedLanguage

#Region "Membervariablen"

    ''' <summary>
    ''' These public string constants hold control names and can be read by code outside this form.
    ''' </summary>
    Public Const c_ControlNameComboKabellaenge As String = "comboKabellaenge"
    Public Const c_ControlNameKabelLaenge As String = "tbKabellaenge"
    Public Const c_ControlNameComboKabeltyp As String = "comboKabeltyp"

    Private m_isMeterware As Boolean


    Private m_arrKabelstrecken As List(Of Strecke)

    ''' <summary>
    ''' Both dictionaries map an integer key to a list of doubles and stay Nothing until assigned.
    ''' </summary>
    Private m_arrSpannungsabfaelle As Dictionary(Of Integer, List(Of Double))
    Private m_arrEnergieverluste As Dictionary(Of Integer, List(Of Double))

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call, not during finalization, when
        ' other managed objects may already be gone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class disposes in both cases, so FrmBase can free its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
