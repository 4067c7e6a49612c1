' For every circuit in Verschaltungen, fills in missing plug/socket lists at three places: the
' inverter DC side, the optional yield measurement and the PV connection. The inverter and
' measurement lists are built only while they are still Nothing, so lists set earlier stay as they
' are. On the inverter side the periphery index picks the colour and, for terminal connections,
' whether anything is built at all.
Imports Galnelio.Interface.Strangverschaltung
Imports PVscout.Artikel
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Typ.Adapter
Imports Datentypen

Namespace Galnelio

    Partial Public Class Kombination
        Implements System.Xml.Serialization.IXmlSerializable, Galnelio.Interface.Strangverschaltung.Kombination.IData

        ''' <summary>
        ''' Each circuit is handled on its own; nothing carries over between loop passes except what
        ''' is written back onto the circuit's parts.
        ''' </summary>
        Private Sub calcbuchsenundStecker()
            'Dimension der vorhandenen Verschaltungen 
            '--------------------------------------------------------------------------------
            For Each V As Verschaltung In Verschaltungen
                'Stecker/Klemmen WR-DC
                '----------------------
                If V.Wechselrichter.SteckerBuchseListe Is Nothing Then
                    ' Default colour for every index; only the MV2 branch replaces it before the
                    ' entry is built.
                    Dim lFarbe As eFarbe = eFarbe.WeissRot
                    Select Case V.Wechselrichter.PerepherieFarbe

                        Case PerepherieIndex.MV1
                            ' A terminal (KLEMME) connection builds nothing here, so the list
                            ' stays Nothing and is looked at again on the next run.
                            If V.Wechselrichter.WR_Anschluss <> Anschluss.KLEMME Then
                                Dim Verb As New Verbindung(V.Wechselrichter.WR_Anschluss, Stecker.LEITUNG_1)
                                V.Wechselrichter.SteckerBuchseListe = New SteckerBuchseListe From {New SteckerBuchse(lFarbe, Verb, V.Wechselrichter.PerepherieFarbe, V.Wechselrichter.Stecker)}
                            End If

                        Case PerepherieIndex.DCF
                            ' Same rule as MV1: only a non-terminal connection yields an entry.
                            If V.Wechselrichter.WR_Anschluss <> Anschluss.KLEMME Then
                                Dim Verb As New Verbindung(V.Wechselrichter.WR_Anschluss, Stecker.LEITUNG_1)
                                V.Wechselrichter.SteckerBuchseListe = New SteckerBuchseListe From {New SteckerBuchse(lFarbe, Verb, V.Wechselrichter.PerepherieFarbe, V.Wechselrichter.Stecker)}
                            End If

                        Case PerepherieIndex.MV2
                            If V.Wechselrichter.WR_Anschluss <> Anschluss.KLEMME Then
                                ' lFarbe was set to WeissRot just above, so this test holds every
                                ' time and MV2 inverters always get DunkelgrauRot.
                                If lFarbe = eFarbe.WeissRot Then
                                    lFarbe = eFarbe.DunkelgrauRot
                                    V.Wechselrichter.SteckerBuchseListe = Nothing
                                End If

                                If V.Wechselrichter.SteckerBuchseListe Is Nothing Then
                                    Dim Verb As New Verbindung(V.Wechselrichter.WR_Anschluss, Stecker.LEITUNG_1)
                                    V.Wechselrichter.SteckerBuchseListe = New SteckerBuchseListe From {New SteckerBuchse(lFarbe, Verb, V.Wechselrichter.PerepherieFarbe, V.Wechselrichter.Stecker)}
                                End If
                            Else
                                If lFarbe = eFarbe.WeissRot Then
                                    lFarbe = eFarbe.DunkelgrauRot
                                    V.Wechselrichter.SteckerBuchseListe = Nothing
                                End If
                                If V.Wechselrichter.SteckerBuchseListe Is Nothing Then
                                    ' For terminals the connection is not newly built but taken
                                    ' from the inverter's own Klemmen: the first one whose
                                    ' Verbindung test matches LEITUNG_1 to LEITUNG_1.
                                    Dim Verb As Verbindung = V.Wechselrichter.Klemmen.Find(Function(n) n.Verbindung(Anschluss.LEITUNG_1, Stecker.LEITUNG_1))
                                    V.Wechselrichter.SteckerBuchseListe = New SteckerBuchseListe From {
                                            New SteckerBuchse(lFarbe,
                                                              Verb,
                                                              V.Wechselrichter.PerepherieFarbe,
                                                              V.Wechselrichter.Stecker)
                                        }
                                End If
                            End If

                        Case Else
                            ' Any index not named above behaves like MV1 and DCF, with the default
                            ' colour and no entry for terminals.
                            If V.Wechselrichter.WR_Anschluss <> Anschluss.KLEMME Then
                                Dim Verb As New Verbindung(V.Wechselrichter.WR_Anschluss, Stecker.LEITUNG_1)
                                V.Wechselrichter.SteckerBuchseListe = New SteckerBuchseListe From {New SteckerBuchse(lFarbe, Verb, V.Wechselrichter.PerepherieFarbe, V.Wechselrichter.Stecker)}
                            End If
                    End Select
                End If
                'Buchsen Ertragsmessung
                '----------------------
                If Not V.YieldMesurment Is Nothing Then
                    ' The measurement is optional; when present, its list is filled only once.
                    If V.YieldMesurment.SteckerBuchseListe Is Nothing Then
                        ' Measurement sockets always use red; Nutzdatenanzeige goes through CInt
                        ' into the slot the inverter fills with its Stecker value.
                        Dim Verb As New Verbindung(V.YieldMesurment.Anschluss, Stecker.LEITUNG_1, Stecker.LEITUNG_1)
                        V.YieldMesurment.SteckerBuchseListe = New SteckerBuchseListe From {
                                New SteckerBuchse(eFarbe.Rot,
                                                  Verb,
                                                  V.YieldMesurment.PerepherieFarbe,
                                                  CInt(V.YieldMesurment.Nutzdatenanzeige))
                            }
                    End If
                End If

                'Leit(Einz) / Klemmen PV
                '----------------------
                If V.PVAnschluss.Anschluss_Kabel Is Nothing Then
                    ' Only DCF circuits get PV entries; any other index leaves the PV list as it
                    ' was.
                    Select Case V.eFarbe

                        Case PerepherieIndex.DCF
                            ' An UNBEKANNT first socket means no PV socket is known, so nothing is
                            ' added.
                            If V.PVAnschluss.PVAnschluss_Buchse1 <> Anschluss.UNBEKANNT Then

                                Dim Verb As New Verbindung(V.PVAnschluss.PVAnschluss_Stecker1, V.PVAnschluss.PVAnschluss_Buchse1, V.PVAnschluss.PVAnschluss_Buchse2)
                                ' The list is created on demand and then appended to, so entries
                                ' already in it stay and the new pair goes at the end; whether
                                ' this runs is decided by Anschluss_Kabel being Nothing, not by
                                ' the list being empty.
                                If V.PVAnschluss.SteckerBuchseListe Is Nothing Then : V.PVAnschluss.SteckerBuchseListe = New SteckerBuchseListe : End If
                                ' One entry holds two connections, one per PV plug, each paired
                                ' with both PV sockets.
                                V.PVAnschluss.SteckerBuchseListe.Add(
                                        New SteckerBuchse(Verb,
                                                          New Verbindung(V.PVAnschluss.PVAnschluss_Stecker2, V.PVAnschluss.PVAnschluss_Buchse1, V.PVAnschluss.PVAnschluss_Buchse2),
                                                          V.PVAnschluss.PerepherieFarbe,
                                                          V.PVAnschluss.Nutzdatenanzeige)
                                                      )
                            End If

                    End Select
                End If
            Next
        End Sub
    End Class

End Namespace
