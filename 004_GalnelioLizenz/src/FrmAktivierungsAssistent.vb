' Sets up the activation assistant window: the private constructor builds the designer controls,
' shows the assembly's file version and stacks every AssistentBase page on the form at one shared
' position and size.
Imports Galnelio.Serialisation

Imports System.Management

Imports System.Net.Mail

Partial Public Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

#Region " Eigenschaften fürs Server-Projekt "


#End Region

#Region " Die Assistenten-Objekte "

#End Region

#Region " Konstruktoren "

    Private Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Cursor = Cursors.WaitCursor

        'Die Versionsinfo im Fenster anzeigen, hier, falls die Version durch den MergeModul-Prozess überschrieben wird.
        Dim f As FileVersionInfo = FileVersionInfo.GetVersionInfo(Me.GetType.Assembly.Location)
        Me.labAssemblyVersion.Text = f.FileVersion

        ' Only direct children of the form are checked, so AssistentBase controls nested inside
        ' panels keep their designer layout.
        For Each Ctrl As Control In Me.Controls
            If TypeOf Ctrl Is AssistentBase Then
                CType(Ctrl, AssistentBase).Location = New System.Drawing.Point(8, 20)
                CType(Ctrl, AssistentBase).Size = New Size(430, 190)
            End If
        Next

        Me.Refresh()
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub initCulturInfo(ByVal p_CultureInfo As System.Globalization.CultureInfo)

    End Sub

#End Region

End Class
