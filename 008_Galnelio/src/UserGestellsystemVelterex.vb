' Holds the designer's component container, string key fields, a reference to the parent
' FrmGestellsystem form and the VelterexLogindaten, and frees the component container when the
' control is disposed.
Option Strict On

Imports Galnelio.Schnittstellen.BAI
Imports Velterex
Imports Galnelio.Auslegung.UnterKonstruktion.Typ
Imports Galnelio.Controls
Imports Galnelio.Kontakt

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Owned by this control and released only in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Dim c_KEY_GESTELLSYSTEMTYP_KEIN_KREUZVERBUND As String
    Dim c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND As String

    Dim c_KEY_SCHIENENLAENGE_3000 As String
    Dim c_KEY_SCHIENENLAENGE_3200 As String
    Dim c_KEY_SCHIENENLAENGE_4200 As String
    Dim c_KEY_JURAWATT As String
    Dim c_KEY_JURAWATT_TRAPEZ As String
    Dim m_Parent As FrmGestellsystem

    Dim m_VelterexLogin As VelterexLogindaten

    'UserControl überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Disposes the components only when disposing is True and a container exists, which avoids
        ' a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs after the components are freed, so the base control also releases its own
        ' resources.
        MyBase.Dispose(disposing)

    End Sub

End Class
