' Designer-generated part of a user control that offers picture radio buttons for obstruction
' shapes and keeps the main roof's ridge height, width, depth and pitch. The constructor records
' the parent form and these four values, then runs the designer initialization. Dispose frees the
' designer's component container before passing control to the base class.
Imports Galnelio.Technik
Imports Galnelio.Auslegung
Imports Galnelio.Interface
Imports Galnelio.Interface.Data
Imports Galnelio.Interface.Typ
Imports Galnelio.Dachzeichnung.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserStoerobjekt
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose call; the finalizer path
        ' skips them.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs in both cases, after the local components.
        MyBase.Dispose(disposing)
    End Sub

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to each picture button through Handles clauses.
    ''' </summary>
    Friend WithEvents picDachfenster As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picGiebelgaube As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picKamin As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picRundkamin As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picSchleppgaube As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechterWinkelLinksUnten As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechterWinkelRechtsUnten As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picQuader As Galnelio.Controls.RadioButton.RadioButtonPicture

    Private m_IstNeu As Boolean
    Private m_Obj As Galnelio.Dachzeichnung.Controls.Dachobjekt
    Private m_parentForm As System.Windows.Forms.Form

    ''' <summary>
    ''' The suffixes mark the units, metres and degrees; the shown code sets these fields only in
    ''' the constructor.
    ''' </summary>
    Private m_HauptdachFirsthoehe_m As Decimal
    Private m_HauptdachBreite_m As Decimal
    Private m_HauptdachTiefe_m As Decimal
    Private m_HauptdachNeigung_grad As Decimal

    ''' <summary>
    ''' The obstruction panel of p_parent for the main roof whose values ModPVscout.FrmStoerobjekt_HauptdachWerteHolen gives.
    ''' </summary>
    Public Sub New(ByVal p_parent As System.Windows.Forms.Form, ByVal p_HauptdachFirsthoehe_m As Decimal, ByVal p_HauptdachBreite_m As Decimal, ByVal p_HauptdachTiefe_m As Decimal, ByVal p_HauptdachNeigung_grad As Decimal)
        ' The parent form and the main-roof values are stored before InitializeComponent, so they
        ' are already set when designer initialization runs.
        m_parentForm = p_parent
        m_HauptdachFirsthoehe_m = p_HauptdachFirsthoehe_m
        m_HauptdachBreite_m = p_HauptdachBreite_m
        m_HauptdachTiefe_m = p_HauptdachTiefe_m
        m_HauptdachNeigung_grad = p_HauptdachNeigung_grad
        InitializeComponent()
    End Sub

End Class
