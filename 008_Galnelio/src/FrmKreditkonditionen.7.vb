' Declares two delegates: a handler that receives a callback, which writes values into a Projekt.
Imports Galnelio.Wirtschaftlichkeit.Konverter

Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

    ''' <summary>
    ''' ByRef lets the callback replace the caller's Projekt instance.
    ''' </summary>
    Public Delegate Sub schreibeWerte(ByVal sender As Object, ByRef obj As Projekt)
    Public Delegate Sub wirtschaftlichkeitsDatenHolenEventHandler(ByVal sender As Object, ByVal func As FrmKreditkonditionen.schreibeWerte)
End Class
