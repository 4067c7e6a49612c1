Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmAnwenderdaten
    Inherits FrmBase

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is only created when the designer adds a non-control component, so it can be
        ' Nothing. It is only disposed when disposing is True, because that is the one case where
        ' managed objects may be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, including calls with disposing False from the
        ' finalizer, so FrmBase and the form always release their window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Member"

    Dim m_bmp As Bitmap
    Public Angebotstext As String

#End Region

End Class
