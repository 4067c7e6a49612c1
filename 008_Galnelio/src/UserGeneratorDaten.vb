' Declares the disposal logic, a WithEvents panel, six public events and one shared lookup for a
' user control that implements two navigation and reload interfaces.
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung
Imports Galnelio.[Interface]
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, the call comes from finalization, so the managed components
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base disposal runs even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pZiegelraster As Galnelio.Controls.Panel

    ''' <summary>
    ''' RaiseEvent on these events does nothing when no handler is attached.
    ''' </summary>
    Public Event generatorDatenSchreiben As generatorDatenSchreibenEventHandler
    Public Event generatorDatenHolen As generatorDatenHolenEventHandler
    Public Event NeuDachAdded As NeuDachAddedEventHandler
    Public Event NextDachSelected As NextDachSelectedEventHandler
    Public Event LastDachSelected As LastDachSelectedEventHandler
    Public Event eventSelectedModulChanged As eventSelectedModulChangedEventHandler

    ''' <summary>
    ''' Shared means every instance sees one dictionary; it stays Nothing until assigned.
    ''' </summary>
    Private Shared blechdicken As IDictionary(Of Materialart, List(Of Decimal))

End Class
