' Declares the delegate types of a partial class derived from UserAuslegungItem; the class's
' regions here are otherwise empty. Two handler signatures take a callback delegate along with a
' group id and start and end PerepherieIndex values, so a handler hands results back by invoking
' that callback rather than by returning them.
Imports System.Drawing.Drawing2D
Imports Galnelio.Auslegung.Verkabelung

Namespace GUI.Auslegung
    Partial Public Class UserVerkabelungitem
        Inherits UserAuslegungItem

#Region "Delegaten"
        ''' <summary>
        ''' A handler gets the group id and both endpoints and answers through func, whose own
        ''' signature carries the same start and end indices back.
        ''' </summary>
        Public Delegate Sub holeGueltigeKabelAusDatenbankEventHandler(sender As Object, func As UserVerkabelungitem.schreibeGueltigeKabel, p_GruppenId As Integer, p_startId As Galnelio.Typ.PerepherieIndex, p_endId As Galnelio.Typ.PerepherieIndex)
        Public Delegate Sub oeffneDieAuslegung_VerkabelungEventHandler(sender As Object, p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        ''' <summary>
        ''' Same as the previous signature, plus an Integer number passed alongside the
        ''' Verschaltung.
        ''' </summary>
        Public Delegate Sub oeffneDieVerschaltung_VerkabelungEventHandler(sender As Object, p_Verschaltung As Galnelio.Auslegung.Verschaltung, p_VerschaltungNummer As Integer)
        ''' <summary>
        ''' Two dictionaries keyed by Integer, each holding lists of Double, travel with the Strecke
        ''' list and the current StreckeList.
        ''' </summary>
        Public Delegate Sub schreibeGueltigeKabel(p_ueberschrift As String, obj As List(Of Strecke), p_momentaneKabelstreckenliste As StreckeList, p_startId As Galnelio.Typ.PerepherieIndex, p_endId As Galnelio.Typ.PerepherieIndex, p_Spannungsabfall As Dictionary(Of Integer, List(Of Double)), p_energieverluste As Dictionary(Of Integer, List(Of Double)), p_ver As Galnelio.Auslegung.Verschaltung)
        Public Delegate Sub schreibeberechneteWerte(p_spannungsabfall As Decimal)
        ''' <summary>
        ''' Paired with schreibeberechneteWerte, whose single Decimal parameter is how the computed
        ''' value comes back.
        ''' </summary>
        Public Delegate Sub setzeKabelstreckeundBerechneWerteEventHandler(sender As Object, func As UserVerkabelungitem.schreibeberechneteWerte, p_kabelstreckenliste As StreckeList, p_gruppenId As Integer, p_startId As Galnelio.Typ.PerepherieIndex, p_endId As Galnelio.Typ.PerepherieIndex)
#End Region

#Region "Variablen"
#Region "Eigenschaften"

#End Region

#Region "Properties"

#End Region

#End Region

#Region "Methoden"
#Region "Eigenschaften"

#End Region

#Region "Konstruktor/Destruktor"

#End Region

#Region "Private methoden"

#End Region

#Region "Öffentliche methoden"

#End Region

#End Region
    End Class
End Namespace
