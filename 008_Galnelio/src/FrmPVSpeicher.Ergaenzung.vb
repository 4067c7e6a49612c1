Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    ''' <summary>
    ''' Die Schrift der Listen des Dialogs: die Listenschrift des Programmstils.
    ''' </summary>
    Private Function getFontListView() As System.Drawing.Font
        Return CType(Style.Font.ListView.getListViewFont(), System.Drawing.Font)
    End Function

    ''' <summary>Die Spaltenköpfe der drei Speicherlisten (Nummer, Bezeichnung, Artikelnummer, Kapazität in kWh): der Text des Schlüssels in der eingestellten Sprache.</summary>
    Private Function getpvSpeicherID() As String
        Return getText("pvSpeicherID")
    End Function

    Private Function getBezeichnung() As String
        Return getText("Bezeichnung")
    End Function

    Private Function getArtikelnr() As String
        Return getText("Artikelnr")
    End Function

    Private Function getKapazitaet() As String
        Return getText("Kapazitaet")
    End Function

End Class
