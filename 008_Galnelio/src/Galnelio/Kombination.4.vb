' Rebuilds the plug/socket list of every connection that has cables, adding one entry per cable
' segment. Each entry pairs the DC connector-pair article with the PV line article and carries a
' running index.
Imports velterex.dto
Imports velterex.dto.extensions.Kombination
Imports Galnelio.Artikel
Imports velterex.dto.auslegung
Imports velterex.dto.extensions
Imports velterex.dto.extensions.Umtopfung
Imports velterex.dto.extensions.Strangverschaltung
Imports velterex.dto.extensions.Strangverschaltung.Verschaltung
Imports Galnelio.PVVertrag.Extensions
Imports Datentypen
Imports Galnelio

Namespace Galnelio

  Partial Public Class Kombination
    Implements Xml.Serialization.IXmlSerializable
    Implements [Interface].Strangverschaltung.Kombination.IData

    Private Sub calcbuchsenundSteckerRalberel()
      ' The index runs across all connections and is never reset, so two connections with 2 and 3
      ' segments get 0–1 and then 2–4.
      Dim i As Integer = 0
      For Each aktVerschaltung In Verschaltungen
        ' A connection without cables keeps its existing list unchanged.
        If aktVerschaltung.Kabel Is Nothing Then Continue For
        ' Replacing the list discards earlier entries, so calling this again does not pile up
        ' duplicates.
        aktVerschaltung.SteckerBuchse = New Global.Datentypen.SteckerBuchseListe
        Dim streckenListe As KabelStreckeListe
        Dim buchse As SteckerBuchse
        Dim kabelstrecken() As KabelStreckeListe = aktVerschaltung.Kabel.ToArray
        For Each streckenListe In kabelstrecken
          For Each strecke In streckenListe.ToArray
            Dim DCkabel As Verbindung = Verbindung.ANLAGENSTECKER_DC_PAAR.ToArtikel
            Dim kabelBon As Verbindung = Verbindung.PV_LEITUNG_RUBMODUL_NEU.ToArtikel
            ' If either article lookup returns Nothing, the segment is skipped without advancing
            ' i, so the indices stay contiguous.
            If DCkabel Is Nothing Then Continue For
            If kabelBon Is Nothing Then Continue For
            buchse = New SteckerBuchse(DCkabel, kabelBon, i, 1)
            If aktVerschaltung.SteckerBuchse Is Nothing Then
              aktVerschaltung.SteckerBuchse = New Global.Datentypen.SteckerBuchseListe
            End If
            aktVerschaltung.SteckerBuchse.addSteckerBuchsen(buchse)
            i += 1
          Next
        Next
      Next
    End Sub

  End Class

End Namespace
