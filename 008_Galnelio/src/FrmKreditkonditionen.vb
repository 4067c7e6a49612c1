' Designer half of a form derived from FrmBase: it declares the fields holding condition, variant
' and control lists and releases the designer's component container when the form is disposed.
#Region "Imports"
Imports WirtschaftlichkeitKondition = Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition
Imports WirtschaftlichkeitVariante = Galnelio.Wirtschaftlichkeit.Konverter.Variante
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

#Region "Declarations"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Events"

#End Region

    'globale formausfüllung
    Private m_listKonditionenBenutzt As List(Of WirtschaftlichkeitKondition)
    Private m_listVariantenBenutzt As List(Of WirtschaftlichkeitVariante)

    ''' <summary>
    ''' gesamte liste potentielle Konditionen 
    ''' </summary>
    ''' <remarks></remarks>
    Private m_listeKonditionen As List(Of WirtschaftlichkeitKondition)
    ''' <summary>
    ''' Nested list, so each inner list groups its own set of controls rather than holding one flat
    ''' sequence.
    ''' </summary>
    Private m_VariantenControls As List(Of List(Of Control))

    'konverter
    Private m_Varianten As List(Of WirtschaftlichkeitVariante)
    Private m_ZuentfernendenControls As List(Of Control)
    Private m_Projekt As Projekt
    Private m_AnzahlVariante As Integer

#End Region

#Region "Properties"

#Region "UI"
    Private m_SelectedConditionIndex As Integer
#End Region

#Region "Framework"
    Private m_ByInit As Boolean
#End Region

#End Region

#Region "Functions"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no components, and disposing is False
        ' on the finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so FrmBase always gets to release its own resources.
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
