' Part of Projekt that prepares the plugs, sockets and cable sections of one combination.
' calcbuchsenundStecker first resets the combination's plugs and calls
' initLeitungenundVerbindung(2) once without a section. It then walks every cabling and the
' two-dimensional array of section lists within it. It calls initLeitungenundVerbindung(2,
' strecke) again for each cable section that has no cross-section yet. getVerbindung only forwards
' an inverter connector pair to the database lookup in ModPVscout.
Option Explicit On

Imports System.Xml.Serialization
Imports Galnelio.Auslegung

Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary

Imports Galnelio.Artikel
Imports Galnelio.Artikel.Data
Imports Galnelio.Auslegung.MPP
Imports Galnelio.Logging
Imports Galnelio.Typ
Imports Galnelio.Serialisation
Imports Galnelio.Serialisation.DataTypes
Imports Galnelio.Forms
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports Galnelio.Stueckliste
Imports Galnelio.Artikel.Data.FSD
Imports Velterex
Imports Galnelio.Forms.Tabellen
Imports Galnelio.Druck
Imports Galnelio.FileAdmin
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ.Powershading
Imports Galnelio.Interface.Elektrik.Wechselrichter
Imports PVScout.Dachzeichnung

Partial Public Class Projekt
    Implements IXmlSerializable

#Region "Kombination"

    Private Sub calcbuchsenundStecker(ByVal p_DataKombi As Auslegung.Kombination.Data)

        Dim Anzeige As Integer = 0
        ' Both resets run before any cabling is visited, so the per-section calls below work on
        ' the freshly initialised state.
        p_DataKombi.InitverkablungsStecker()
        initLeitungenundVerbindung(2)

        'Buchsen und Stecker Feststellen
        For Each verkabelung In p_DataKombi.Verkabelungen
            For Each SteckerBuchse In verkabelung.SteckerBuchseListe.getSteckerBuchseListe
                verkabelung.SteckerBuchseListe.addSteckerBuchsen(SteckerBuchse)
            Next


            ' The outer bound comes from getkabelstreckenlistenarr and the inner bound from
            ' kabelstreckenlistenarr.
            For z As Integer = 0 To verkabelung.getkabelstreckenlistenarr.GetLength(0) - 1

                For z2 As Integer = 0 To verkabelung.kabelstreckenlistenarr.GetLength(1) - 1
                    Dim instance As Auslegung.Verkabelung.StreckeList = verkabelung.kabelstreckenlistenarr(z, z2)
                    ' A Nothing entry ends the current row: later columns in that row are not
                    ' visited, so each row is read only up to its first gap.
                    If instance Is Nothing Then Exit For
                    For Each strecke In instance.getKabelStreckenListen
                        If strecke.Kabel IsNot Nothing Then
                            ' Only real cable sections whose nominal cross-section is still 0 are
                            ' handled; a section already set to, for example, 4 mm² is left as it
                            ' is.
                            If strecke.StreckenTyp = Elektrik.Strecke.TYP_Kabel AndAlso strecke.Kabel.Nennquerschnitt_mm2 = 0 Then


                                initLeitungenundVerbindung(2, strecke)

                            End If

                        End If
                    Next


                Next

            Next


            Anzeige += 1


        Next

    End Sub

#End Region

    ''' <summary>
    ''' Shared and stateless: the result depends only on the two connectors passed to the database
    ''' lookup.
    ''' </summary>
    Private Shared Function getVerbindung(ByVal p_EckenWRDC As Anschluss, ByVal p_EckenWR As Stecker) As Galnelio.Artikel.Verbindung
        Return ModPVscout.getVerbindungAusDB(p_EckenWRDC, p_EckenWR)
    End Function

End Class
