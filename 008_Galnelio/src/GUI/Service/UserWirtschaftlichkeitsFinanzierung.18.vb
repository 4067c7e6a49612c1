' Declares the delegate signatures for this partial control class's callbacks: a size lookup that
' returns its value by reference, a writer that fills a Projekt, a load handler that is given such
' a writer, and a save handler that is given a converter Projekt.
Imports GUI.Tools
Imports Galnelio.Controls
Imports Galnelio.Controls.Consts
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit.Data
Imports Galnelio.Wirtschaftlichkeit.Data.PaymentEeg
Imports Galnelio.Wirtschaftlichkeit.ModMandant
Imports DNLA = Galnelio.Wirtschaftlichkeit.Data.Dnla
Imports DWB = Galnelio.Wirtschaftlichkeit.Data.DelegateWirtschaftlichkeitBerechnung

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' The handler passes the size back by assigning r_Anlagengroesse, which is ByRef.
    ''' </summary>
    Public Delegate Sub getAnlagengroesseByStuecklisteEventHandler(ByVal p_sender As Object, ByRef r_Anlagengroesse As Decimal)

    Public Delegate Sub schreibeWerte(ByVal sender As Object, ByRef obj As Projekt)

    ''' <summary>
    ''' The handler is passed a schreibeWerte callback to call with a Projekt.
    ''' </summary>
    Public Delegate Sub wirtschaftlichkeitsDatenHolenEventHandler(ByVal sender As Object, ByVal func As UserWirtschaftlichkeitsFinanzierung.schreibeWerte)

    Public Delegate Sub wirtschaftlichkeitsDatenSpeichernEventHandler(ByVal sender As Object, ByVal wirtProjetk As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)

End Class
End Namespace
