Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>Ein Modulkatalog aus einem Modul M-300 (der zwischengespeicherte Katalog des Moduls); Dispose stellt den alten her.</summary>
Friend Class Modulkatalog
    Implements IDisposable
    Private ReadOnly m_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", BindingFlags.NonPublic Or BindingFlags.Static)

    Private ReadOnly m_Vorher As Object = m_Feld.GetValue(Nothing)

    Public Sub New()
        m_Feld.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Hersteller = "H", .Pmpp_W = 300, .Aktiv = True, .ArtikelIstVerfuegbar = True}})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Feld.SetValue(Nothing, m_Vorher)
    End Sub

End Class
