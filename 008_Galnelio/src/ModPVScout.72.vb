' Copies the chosen PV storage article number of a combination onto each of its Verschaltung
' entries, or clears it there, depending on whether a storage is chosen and whether the
' combination reports inverters with compatible storage.
Imports System.Data.SqlClient
Imports PVscout.Artikel
Imports System.Windows.Forms
Imports System.Linq
Imports Galnelio
Imports System.Threading.Thread
Imports System.IO.Path
Imports PVscout.Pdf
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinListView
Imports Infragistics.DataStructures
Imports Calnovia.Montagesysteme
Imports Galnelio.Interface
Imports Galnelio.Interface.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Typ
Imports Galnelio.Interface.BVProperties
Imports Galnelio.Interface.Verbaustoff
Imports Galnelio.Artikel
Imports Galnelio.Web
Imports Galnelio.Interface.Kundendatenbank
Imports Galnelio.Interface.Artikeldaten
Imports Galnelio.Wirtschaftlichkeit.Artikeldaten
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Auslegung.Kombination.Analyse
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Wirtschaftlichkeit.Systemdaten
Imports Galnelio.Druck
Imports Galnelio.Auslegung.Kombination.LieferantFreies
Imports Galnelio.Serialisation
Imports Galnelio.Auslegung.WechselrichterVorschlaege
Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung.Kombination.KieselZahl
Imports Galnelio.Verschattung
Imports Galnelio.Art
Imports Galnelio.Wirtschaftlichkeit.Menge
Imports Galnelio.Auslegung.Batteriedaten
Imports Galnelio.Auslegung.Solarmax
Imports Galnelio.Auslegung.Kombination.Lager
Imports Galnelio.Auslegung.Kombination.QuickProjekt
Imports Galnelio.Auslegung.Kombination.ZweiterNeigungswinkel
Imports System.Security.Cryptography
Imports Galnelio.Berechnung
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports DotNetEx
Imports Galnelio.Auslegung.Kombination.WR_Speicher_Wetterdatensimulation
Imports Solarmodulliste

Partial Public Module ModPVscout



#Region "PV-Speicher"
    Public Sub SetzePvSpeicherArtikelnummerInVerschaltung(ByRef kombination As Galnelio.Auslegung.Kombination.Data)

        Dim _KombinierbarerPvSpeicherGefunden As Boolean

        ' A missing combination or a Nothing list from getVerschaltungen(False) returns at once,
        ' so the article numbers already on the circuits stay as they were.
        If kombination Is Nothing Then Exit Sub

        If kombination.getVerschaltungen(False) Is Nothing Then Exit Sub

        ' This combination-wide flag picks the mode below: when set, each circuit is checked
        ' against its own inverter; when not set, the number goes to every circuit unchecked.
        _KombinierbarerPvSpeicherGefunden = kombination.WechselrichterEnthaeltKompatiblenpvspeicher

        ' An empty article number counts as no storage chosen and leads to clearing all circuits.
        If kombination.PvSpeicher IsNot Nothing AndAlso kombination.PvSpeicher.Artikelnummer <> "" Then

            If _KombinierbarerPvSpeicherGefunden = True Then

                For Each _Verschaltung As Galnelio.Auslegung.verschaltung In kombination.getVerschaltungen(False)

                    ' Only inverters with a non-empty KombinierbarePvSpeicher list get the number.
                    ' For example, with two circuits where only the first inverter lists storages,
                    ' the first gets the number and the second gets String.Empty. The list entries
                    ' are not compared with the chosen article.
                    If CType(_Verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).KombinierbarePvSpeicher IsNot Nothing AndAlso CType(_Verschaltung.Wechselrichter, [Interface].Elektrik.IWechselrichter).KombinierbarePvSpeicher.Count > 0 Then

                        _Verschaltung.PvSpeicherArtikelnummer = kombination.PvSpeicher.Artikelnummer

                    Else

                        _Verschaltung.PvSpeicherArtikelnummer = String.Empty

                    End If

                Next

            Else

                ' Without the flag the storage is assigned to every circuit, including those whose
                ' inverters list no combinable storages.
                For Each _Verschaltung As Galnelio.Auslegung.verschaltung In kombination.getVerschaltungen(False)

                    _Verschaltung.PvSpeicherArtikelnummer = kombination.PvSpeicher.Artikelnummer

                Next

            End If

        Else

            ' Clearing every circuit means none keeps a number from an earlier assignment.
            For Each _Verschaltung As Galnelio.Auslegung.verschaltung In kombination.getVerschaltungen(False)

                _Verschaltung.PvSpeicherArtikelnummer = String.Empty

            Next

        End If

    End Sub
#End Region

End Module
