Option Strict Off
Option Explicit On

Imports System.Math

Imports Galnelio

Imports Zenlalio.Typ
Imports Zenlalio.Berechnung
Imports Zenlalio.Auslegung
Imports Galnelio.Forms
Imports Galnelio.Constants


Namespace Zenlalio.GUI
    Partial Public Class UserGestellsystem
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

#Region "Orientierungswechsel durchführen"

#End Region

#Region "Auslegung temporär zurücksetzen"

#End Region

#Region "Artikel generieren"

#End Region
    End Class
End Namespace
