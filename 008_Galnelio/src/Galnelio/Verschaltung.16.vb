' Turns a technically possible Verschaltung into a new one that has an Anschlussklemme for each
' string input of the inverter, and builds a per-tracker string count array.
' SetzeKlemmenOhneZubehoer reads the template's inverter, module and terminals, builds a fresh
' Verschaltung and appends it to the caller's list only after every input has been filled. A
' single MPP tracker and several trackers are handled in separate branches. A BackgroundWorker
' passed as Object can cancel the work at many points, and a cancelled run adds nothing.
' AnzahlStringsJeMPPTracker fills one array slot per tracker by calling AnzahlStringsBeiMPPT for
' each index.
Imports System.ComponentModel

Namespace Galnelio

Partial Public Class Verschaltung
    Implements System.Xml.Serialization.IXmlSerializable
    Implements Galnelio.[Interface].Strangverschaltung.IVerschaltung

#Region "Klemmen setzen"
    ''' <summary>
    ''' Erstellt aus der technisch möglichen Verschaltung eine Verschaltung mit gesetzten Anschlussklemmen
    ''' und fügt sie der Liste hinzu
    ''' </summary>
    ''' <param name="p_ListeVerschaltungenMitZubehoer">Liste, der die neue Verschaltung hinzugefügt wird</param>
    ''' <param name="p_TechnischMoeglicheVerschaltung">Technisch mögliche Verschaltung</param>
    ''' <param name="p_bgWorker">BackgroundWorker zum Abbrechen</param>
    Friend Shared Sub SetzeKlemmenOhneZubehoer(ByRef p_ListeVerschaltungenMitZubehoer As List(Of Verschaltung),
                            ByVal p_TechnischMoeglicheVerschaltung As Object,
                            p_bgWorker As Object)

        Dim vorlage As Verschaltung
        Dim verschaltungEinMppt As Verschaltung
        Dim verschaltungMehrereMppt As Verschaltung
        Dim klemmenMitStrings As Integer
        Dim eingang As Integer
        Dim passt As Boolean
        ' Holds the maximum number of strings for each tracker, indexed like the template's
        ' terminals. It drives both the fit check and how many inputs each tracker receives.
        Dim arrMpptUseage() As Integer
        Dim k As Integer
        ' Running input number across all trackers, so the inputs of later trackers continue after
        ' those of earlier ones.
        Dim index As Integer
        Dim stringsAufMppt As Integer
        Dim IndexMPP As Integer
        Dim u As Integer

        ' The worker is optional. When it is Nothing, cancellation is never checked here or in the
        ' loops.
        If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub

        vorlage = CType(p_TechnischMoeglicheVerschaltung, Verschaltung)

        ' If the tracker count is zero, neither branch runs and no Verschaltung is produced.
        If CType(vorlage.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count = 1 Then
            'Nur ein MPP-Tracker
            If vorlage.Anschlussklemmen.Count > vorlage.Wechselrichter.AnzahlStringEingaenge Then Exit Sub

            verschaltungEinMppt = New Verschaltung
            verschaltungEinMppt.Modul = vorlage.Modul
            verschaltungEinMppt.Wechselrichter = vorlage.Wechselrichter
            If verschaltungEinMppt.Anschlussklemmen Is Nothing Then verschaltungEinMppt.Anschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

            ' Only the template's first terminal is read. Its string count decides how many inputs
            ' are occupied, and its modules per string are copied to each of those inputs.
            klemmenMitStrings = vorlage.Anschlussklemmen(0).AnzahlStrings
            For eingang = 0 To vorlage.Wechselrichter.AnzahlStringEingaenge - 1
                If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub

                If klemmenMitStrings > 0 Then
                    ' Occupied inputs get one string each, with 0 as the last argument. For
                    ' example, 4 inputs and a first terminal with 3 strings of 10 modules give
                    ' inputs 0 to 2 with 10 modules each and input 3 empty.
                    verschaltungEinMppt.Anschlussklemmen.setAnschlussklemme(vorlage.Wechselrichter.AnzahlStringEingaenge,
                                                                            eingang,
                                                                            CType(vorlage.Anschlussklemmen.ToArray(), Object())(0).AnzahlModuleProString,
                                                                            1,
                                                                            0)
                    klemmenMitStrings -= 1
                Else
                    ' Inputs beyond the string count are still created, with zero modules and
                    ' strings, so the list covers every input.
                    verschaltungEinMppt.Anschlussklemmen.setAnschlussklemme(vorlage.Wechselrichter.AnzahlStringEingaenge,
                                                                            eingang,
                                                                            0,
                                                                            0,
                                                                            0)
                End If

                If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub
            Next

            ' The list is passed ByRef, so a list created here replaces the caller's Nothing.
            If p_ListeVerschaltungenMitZubehoer Is Nothing Then p_ListeVerschaltungenMitZubehoer =
                                 New List(Of Verschaltung)
            p_ListeVerschaltungenMitZubehoer.Add(verschaltungEinMppt)

        ElseIf CType(vorlage.Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count > 1 Then
            'Mehrere MPP-Tracker
            arrMpptUseage = CType(vorlage.Wechselrichter.MaxStringsJeMPPTracker, Integer())

            passt = True
            ' Template terminal k is compared with tracker k's maximum. A single excess rejects
            ' the whole template.
            For k = 0 To arrMpptUseage.GetLength(0) - 1
                If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub

                If vorlage.Anschlussklemmen(k).AnzahlStrings > arrMpptUseage(k) Then
                    passt = False
                    Exit For
                End If

                If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub
            Next

            If passt Then
                verschaltungMehrereMppt = New Verschaltung
                verschaltungMehrereMppt.Wechselrichter = vorlage.Wechselrichter
                verschaltungMehrereMppt.Modul = vorlage.Modul
                If verschaltungMehrereMppt.Anschlussklemmen Is Nothing Then verschaltungMehrereMppt.Anschlussklemmen = New Global.Datentypen.Anschlussklemmenliste

                index = 0
                ' Each tracker gets as many inputs as its maximum allows, whether or not they
                ' carry strings.
                For IndexMPP = 0 To arrMpptUseage.GetLength(0) - 1
                    If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub

                    ' Counts down as inputs of this tracker are occupied, so the first inputs of
                    ' each tracker get its strings.
                    stringsAufMppt = vorlage.Anschlussklemmen(IndexMPP).AnzahlStrings
                    For u = 0 To arrMpptUseage(IndexMPP) - 1
                        If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub

                        If stringsAufMppt > 0 Then
                            ' For example, maxima {2, 1} with template terminals of 1 string of 12
                            ' modules and 1 string of 8 give: input 0 with 12 modules on tracker
                            ' 0, input 1 empty on tracker 0, and input 2 with 8 modules on tracker
                            ' 1.
                            verschaltungMehrereMppt.Anschlussklemmen.setAnschlussklemme(vorlage.Wechselrichter.AnzahlStringEingaenge,
                                                                                        index,
                                                                                        vorlage.Anschlussklemmen(IndexMPP).AnzahlModuleProString,
                                                                                        1,
                                                                                        IndexMPP)
                            stringsAufMppt -= 1
                        Else
                            verschaltungMehrereMppt.Anschlussklemmen.setAnschlussklemme(vorlage.Wechselrichter.AnzahlStringEingaenge,
                                                                                        index,
                                                                                        0,
                                                                                        0,
                                                                                        IndexMPP)
                        End If
                        index += 1

                        If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub
                    Next

                    If p_bgWorker IsNot Nothing Then If CType(p_bgWorker, BackgroundWorker).CancellationPending Then Exit Sub
                Next

                If p_ListeVerschaltungenMitZubehoer Is Nothing Then p_ListeVerschaltungenMitZubehoer =
                                     New List(Of Verschaltung)
                ' The result is added only after all loops finish, so a cancellation earlier
                ' discards the partly built Verschaltung.
                p_ListeVerschaltungenMitZubehoer.Add(verschaltungMehrereMppt)
            End If
        End If

    End Sub

#End Region

#Region "Rückgabe"

    ''' <summary>
    ''' Gibt je MPP-Tracker die Anzahl der Strings zurück
    ''' </summary>
    ''' <param name="p_Wechselrichter">Wechselrichter</param>
    ''' <returns>Anzahl Strings je MPP-Tracker oder Nothing</returns>
    Friend Shared Function AnzahlStringsJeMPPTracker(ByVal p_Wechselrichter As Object) As Integer()

        Dim x As Integer()
        Dim i As Integer

        ' Without an inverter the result is Nothing, not an empty array.
        If p_Wechselrichter Is Nothing Then Return Nothing

        ' Sizing the array to Count minus 1 gives an empty array when the inverter has no
        ' trackers.
        ReDim x(CType(p_Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker.Count - 1)
        For i = 0 To CType(p_Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker.Count - 1
            ' Slot i holds the value for tracker i, so the array keeps the tracker order.
            x(i) = AnzahlStringsBeiMPPT(p_Wechselrichter, i)
        Next
        Return x

    End Function

#End Region

End Class

End Namespace
