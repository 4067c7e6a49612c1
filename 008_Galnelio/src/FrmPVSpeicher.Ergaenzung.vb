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

    ''' <summary>Zeigt den Dialog modal über dem Fenster, das ihn anfordert (Menü der Datenbankeigenschaften im Hauptfenster).</summary>
    Public Sub DialogAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowDialog(TryCast(sender, System.Windows.Forms.IWin32Window))
    End Sub

    ''' <summary>Die eigenen PV-Speicher, die der Dialog bearbeitet hat.</summary>
    Public ReadOnly Property Akkuliste As List(Of Galnelio.Artikel.PvSpeicher)
        Get
            Return Me.m_PVSpeicherListBenutzer
        End Get
    End Property

End Class
