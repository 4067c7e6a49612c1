' Finishes a manually drawn cable on the roof panel and answers questions about cable state at
' junction boxes. ManuellesKabelAbschliessen checks the box under the mouse against the selected
' box that currently holds the cable's end. It then raises an event so the prior state can be
' stored, adds right-angled points to the cable, moves the cable end to the target box and commits
' the cable to listeKabel. The two istKabel functions find the module that carries a given box,
' then check every module at the same grid position for a box whose start or end cable has the
' matching form.
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Parent"
#End Region


    ''' <summary>
    ''' Expects AktuellesKabel to hold at least one point and m_AnschlussDoseUnterMaus to be set,
    ''' because both are read without any check.
    ''' </summary>
    Private Sub ManuellesKabelAbschliessen()

        Dim kabelLinkeAnschlussDose As Boolean = False
        Dim kabelAnschlussDoseMap As AnschlussDosePVModul = Nothing

        ' Takes the first selected box whose KabelIDEnde already points at the cable being drawn;
        ' that box is where the cable currently ends.
        For Each kabelAnschlussDose As AnschlussDosePVModul In listeAnschlussDosenPVModul
            If Not kabelAnschlussDose.Selektiert Then Continue For
            If kabelAnschlussDose.KabelIDEnde <> AktuellesKabel.ID Then Continue For

            kabelAnschlussDoseMap = kabelAnschlussDose
            Exit For
        Next

        ' Any one of these cases cancels the operation without changes: no such box, a target
        ' module at a different PositionY or PositionX, the same box again, or a target that is
        ' already occupied.
        If kabelAnschlussDoseMap Is Nothing Then
            kabelLinkeAnschlussDose = True
        ElseIf getModulUeberIDAnschlossDose(kabelAnschlussDoseMap.IDAnschlussDose).PositionY <> getModulUeberIDAnschlossDose(m_AnschlussDoseUnterMaus.IDAnschlussDose).PositionY Then
            kabelLinkeAnschlussDose = True
        ElseIf getModulUeberIDAnschlossDose(kabelAnschlussDoseMap.IDAnschlussDose).PositionX <> getModulUeberIDAnschlossDose(m_AnschlussDoseUnterMaus.IDAnschlussDose).PositionX Then
            kabelLinkeAnschlussDose = True
        ElseIf kabelAnschlussDoseMap.ID = m_AnschlussDoseUnterMaus.ID Then
            kabelLinkeAnschlussDose = True
        ElseIf m_AnschlussDoseUnterMaus.IstBelegt Then
            kabelLinkeAnschlussDose = True
        Else
            kabelLinkeAnschlussDose = False
        End If

        If kabelLinkeAnschlussDose Then Exit Sub

        ' Raised before any point or ID is changed, so listeners receive the cable and box lists
        ' in their state before the edit.
        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelManuellZeichnen, listeKabel, listeAnschlussDosenPVModul, AktuellesKabel)

        ' If the last point already lies on the target box, only the box point is added and no
        ' corner point is needed.
        If AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).X = m_AnschlussDoseUnterMaus.Location.X AndAlso _
           AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).Y = m_AnschlussDoseUnterMaus.Location.Y Then
            AktuellesKabel.KabelpunktHinzufuegen(m_AnschlussDoseUnterMaus.Location, AnschlussDoseGroesse / 2 + m_OffsetXTemp_cm, AnschlussDoseGroesse / 2 + m_OffsetYTemp_cm, m_ScaleFactor / parentRoof.ScaleFactor)
        Else
            Dim abstand_X_KabelEndeAnAnschlussDose_cm As Decimal = Math.Abs(AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).X - m_AnschlussDoseUnterMaus.Location.X)
            Dim abstand_Y_KabelEndeAnAnschlussDose_cm As Decimal = Math.Abs(AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).Y - m_AnschlussDoseUnterMaus.Location.Y)

            ' The longer gap decides the first leg. For example, with a last point of (100, 40)
            ' and a box at (160, 50), dx = 60 and dy = 10, so a corner at (160, 40) is added,
            ' followed by (160, 50).
            If abstand_X_KabelEndeAnAnschlussDose_cm > abstand_Y_KabelEndeAnAnschlussDose_cm Then
                'Das Kabel horizontal
                Dim kabelImport As New PointF(m_AnschlussDoseUnterMaus.Location.X, _
                                              AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).Y)
                AktuellesKabel.KabelpunktHinzufuegen(kabelImport, AnschlussDoseGroesse / 2 + m_OffsetXTemp_cm, AnschlussDoseGroesse / 2 + m_OffsetYTemp_cm, m_ScaleFactor / parentRoof.ScaleFactor)
            ElseIf abstand_Y_KabelEndeAnAnschlussDose_cm > abstand_X_KabelEndeAnAnschlussDose_cm Then
                'Als senkrechtes Kabel
                Dim kabelImport As New PointF(AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).X, _
                                              m_AnschlussDoseUnterMaus.Location.Y)
                AktuellesKabel.KabelpunktHinzufuegen(kabelImport, AnschlussDoseGroesse / 2 + m_OffsetXTemp_cm, AnschlussDoseGroesse / 2 + m_OffsetYTemp_cm, m_ScaleFactor / parentRoof.ScaleFactor)
            Else
                'Die klassische Funktion
                Dim kabelImport As New PointF(AktuellesKabel.listeVerlaufKabel(AktuellesKabel.listeVerlaufKabel.Count - 1).X, _
                                              m_AnschlussDoseUnterMaus.Location.Y)
                ' Equal distances use the same vertical-first corner as the branch above.
                AktuellesKabel.KabelpunktHinzufuegen(kabelImport, AnschlussDoseGroesse / 2 + m_OffsetXTemp_cm, AnschlussDoseGroesse / 2 + m_OffsetYTemp_cm, m_ScaleFactor / parentRoof.ScaleFactor)
            End If

            ' Each branch that adds a corner then ends the cable on the box location itself, so
            ' the final segment is axis-aligned.
            AktuellesKabel.KabelpunktHinzufuegen(m_AnschlussDoseUnterMaus.Location, AnschlussDoseGroesse / 2 + m_OffsetXTemp_cm, AnschlussDoseGroesse / 2 + m_OffsetYTemp_cm, m_ScaleFactor / parentRoof.ScaleFactor)
        End If

        ' Every entry with the target ID receives the end reference, including any duplicates in
        ' the list.
        For Each kabelAnschlussDoseX As AnschlussDosePVModul In listeAnschlussDosenPVModul
            If kabelAnschlussDoseX.ID = m_AnschlussDoseUnterMaus.ID Then
                kabelAnschlussDoseX.KabelIDEnde = AktuellesKabel.ID
            End If
        Next

        ' The previous end box gives up its selection, both in listeSelectiereAnschlussDosen and
        ' in its own flag, so the end marker moves to the new box.
        If kabelAnschlussDoseMap IsNot Nothing Then
            Dim istSelektiert As Boolean = False

            For Each selektierteAnschlussDose As AnschlussDosePVModul In listeSelectiereAnschlussDosen
                If kabelAnschlussDoseMap.ID = selektierteAnschlussDose.ID Then
                    istSelektiert = True
                End If
            Next

            If istSelektiert Then
                AnschlussDoseAusSelektionEntfernen(kabelAnschlussDoseMap)
            End If

            kabelAnschlussDoseMap.Selektiert = False
        End If

        ' The cable is committed, then cleared so the next draw starts fresh, and the mode falls
        ' back to VordefinierteKabel.
        listeKabel.Add(AktuellesKabel)
        AktuellesKabel = Nothing
        ZeichnungAktualisieren()

        parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.VordefinierteKabel

    End Sub

    ''' <summary>
    ''' Counts the cables flagged as selected; returns 0 for an empty list.
    ''' </summary>
    Public Function getAnzahlMakierterKabel() As Integer
        Dim anzahl As Integer = 0

        For Each aktKabel As Kabel In listeKabel
            If aktKabel.Selektiert Then anzahl += 1
        Next

        Return anzahl
    End Function


    Public Function istKabelAnfangAnAnschlussDoseGesetzt(ByVal p_anschlussDose As AnschlussDosePVModul) As Boolean

        Dim kabelVorhanden As Boolean

        ' -1 stays in place when no module carries the box. In that case only modules positioned
        ' at (-1, -1) could match.
        Dim maxX As Integer = -1
        Dim maxY As Integer = -1
        For Each modul As PVModul In ListePVModule
            If modul.AnschlussDoseID = p_anschlussDose.ID Then
                maxY = modul.PositionY
                maxX = modul.PositionX
                Exit For
            End If
        Next

        ' Skips modules without a box (-1) and boxes without a start cable. A match also requires
        ' the referenced cable to have the form KabelAnfang.
        For Each modul As PVModul In ListePVModule

            If modul.PositionY <> maxY Then Continue For
            If modul.PositionX <> maxX Then Continue For

            If modul.AnschlussDoseID = -1 Then Continue For
            Dim anschlussDose As AnschlussDosePVModul = getAnschlussDoseUeberID(modul.AnschlussDoseID)
            If anschlussDose.KabelIDAnfang = -1 Then Continue For
            If getKabelUeberID(getAnschlussDoseUeberID(modul.AnschlussDoseID).KabelIDAnfang).FormDesKabels <> enumFormDesKabels.KabelAnfang Then Continue For

            kabelVorhanden = True

            Exit For

        Next

        Return kabelVorhanden
    End Function

    ''' <summary>
    ''' Mirrors istKabelAnfangAnAnschlussDoseGesetzt, but tests KabelIDEnde and requires the cable
    ''' form KabelEnde.
    ''' </summary>
    Public Function istKabelEndeAnAnschlussDoseGesetzt(ByVal p_anschlussDose As AnschlussDosePVModul) As Boolean
        Dim kabelVorhanden As Boolean

        Dim minX As Integer = -1
        Dim minY As Integer = -1
        For Each modul As PVModul In ListePVModule
            If modul.AnschlussDoseID = p_anschlussDose.ID Then
                minY = modul.PositionY
                minX = modul.PositionX
                Exit For
            End If
        Next

        For Each modul As PVModul In ListePVModule

            If modul.PositionY <> minY Then Continue For
            If modul.PositionX <> minX Then Continue For

            If modul.AnschlussDoseID = -1 Then Continue For
            Dim anschlussDose As AnschlussDosePVModul = getAnschlussDoseUeberID(modul.AnschlussDoseID)
            If anschlussDose.KabelIDEnde = -1 Then Continue For
            If getKabelUeberID(anschlussDose.KabelIDEnde).FormDesKabels <> enumFormDesKabels.KabelEnde Then Continue For

            kabelVorhanden = True

            Exit For

        Next

        Return kabelVorhanden
    End Function

End Class
