' Converts this calculated wiring into a Galnelio.Auslegung.Verschaltung record for a generator
' with one tilt and azimuth. The inverter's MPP trackers first yield a per-string tracker index
' list, from which the terminal list is built. Module, tilt and azimuth are then written onto
' every terminal and tracker entry. Each stage that is present is converted by its own method.
Imports Datentypen
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Stufe
Imports PVscout.Artikel

Namespace Galnelio
Partial Public Class Verschaltung : Implements System.Xml.Serialization.IXmlSerializable, [Interface].Strangverschaltung.IVerschaltung

#Region "Konvertieren"

    Public Function KonvertToVerschaltung(ByVal p_Neigung As Double, ByVal p_Ausrichtung As Double) As Galnelio.Auslegung.Verschaltung

       ' Wir benötigen die Verschaltung für MPPT

            'Datenspeicher erstellen
            Dim result As New Galnelio.Auslegung.Verschaltung


        Dim ListeModulnummern As List(Of Integer)
        Dim strangnummer As Integer
        Dim trackernummer As Integer

        With result

            'Übernehmen der Modulzuordnung.
            ListeModulnummern = New List(Of Integer)
            ' Each connected string gets the index of its tracker. For example, two strings on
            ' tracker 0 and one on tracker 1 give the list 0, 0, 1. A tracker with no connected
            ' strings adds nothing but still advances the index.
            strangnummer = 0
            For Each _MPPT As [Interface].Elektrik.IMPPTracker In DirectCast(Me.Wechselrichter, Artikel.Wechselrichter).ListMPPTracker
                For modulnummer = 0 To _MPPT.AnzahlStringsangeschlossen - 1

                    ListeModulnummern.Add(strangnummer)

                Next

                'Strangnummern fortführen
                strangnummer += 1
            Next

            ' This must follow the list building, since the terminals are derived from that list,
            ' and the terminal loop below needs them.
            .Anschlussklemmenliste = Me.Anschlussklemmenliste.KonvertToDataList(ListeModulnummern)

            ' Cleared first so the result carries an adapter stage only when this instance has
            ' one.
            .AdapterStufe = Nothing

            .ErtragJahr_kWh = Me.EnergieErtragUndedaempft

            If Me.ModulverteilerStufe1 IsNot Nothing Then
                ' Cabrio is true exactly when a first-stage module distributor exists.
                .Cabrio = True
            Else
                .Cabrio = False
            End If

            .PVModul = Me.PVModul
            ' Die Klemmen des Datensatzes tragen Modul, Neigung und Ausrichtung ihres Generators (die Auslegungszeile liest Klemme.Modul, die Verkabelung getNeigung/getAusrichtung je Klemme).
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In .Anschlussklemmenliste.ArrAnschlussklemmen
                klemme.PVModul = Me.PVModul
                klemme.Neigung = p_Neigung
                klemme.Ausrichtung = p_Ausrichtung
            Next

            .Wechselrichter = New Global.PVscout.Artikel.Wechselrichter
            .Wechselrichter = Me.Wechselrichter

            'Jeden Tracker durchgehen
            For trackernummer = 0 To .TrackerVerschaltung.Verschaltungselement.Length - 1
                ' Missing entries are created with fixed defaults, not the given angles. Existing
                ' entries take the given angles, and their string configuration is reset to 0. The
                ' loop bound is read once, so entries added here don't extend it.
                If .TrackerVerschaltung.Item(trackernummer) Is Nothing Then
                    .TrackerVerschaltung.Add(.TrackerVerschaltung.Verschaltungselement.Length, trackernummer, 0, 0, 0, 0, 30.0, 0.0, Me.PVModul)
                Else
                    .TrackerVerschaltung.Item(trackernummer).PVModul = Me.PVModul
                    .TrackerVerschaltung.Item(trackernummer).ModulNeigung_Angabe = p_Neigung
                    .TrackerVerschaltung.Item(trackernummer).ModulAusrichtung_Angabe = p_Ausrichtung
                    .TrackerVerschaltung.Item(trackernummer).Strangkonfiguration = 0
                End If
            Next

            ' Each stage is converted only if present.
            If Me.ModulverteilerStufe1 IsNot Nothing Then .ModulverteilerStufe1 = Me.ModulverteilerStufe1.KonvertiereZuMVS()
            If Me.ModulverteilerStufe2 IsNot Nothing Then .ModulverteilerStufe2 = Me.ModulverteilerStufe2.KonvertiereZuMVS()

            If m_YSteckerStufe IsNot Nothing Then .YStecker = m_YSteckerStufe.KonvertiereZuYSS()

            If Me.AdapterStufe IsNot Nothing Then .AdapterStufe = Me.AdapterStufe.KonvertToAuslegung()

            If Me.DCFreischalterStufe IsNot Nothing Then .DCFreischalterStufe = Me.DCFreischalterStufe.KonvertiereZuFSS()

            If Me.Reduzierungskasten IsNot Nothing Then .Reduzierungskasten = Me.Reduzierungskasten.KonvertiereZuRZS()

            .VerschaltungsLeistungsfaktor_cosPhi = Me.LeistungsfaktorCosPhi_absolut
            ' The result keeps a reference to this instance, not a copy.
            .BerechneteVerschaltung = Me
        End With


            Return result
    End Function

#End Region

End Class
End Namespace
