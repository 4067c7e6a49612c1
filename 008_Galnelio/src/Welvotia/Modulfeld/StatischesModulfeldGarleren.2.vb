Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung.Controls

Namespace Welvotia.Modulfeld
    Partial Public Class StatischesModulfeldGarleren
        Inherits StatischesModulfeld

        '''<summary>
        '''Gibt die Dimensionen des ersten Blechs des ersten Befestigungspunktes in cm zurück
        '''</summary>
        Private ReadOnly Property AbmessungFirstBlechMi_cm As SizeF
            Get
                ' The factor 100 converts the dimension to cm, so 0.5 becomes 50.
                Return New SizeF(Me.Gestellsystem.AbmessungFirstBlechMi_m(Me.ModulausrichtungHochkant).Width * 100, Me.Gestellsystem.AbmessungFirstBlechMi_m(Me.ModulausrichtungHochkant).Height * 100)
            End Get
        End Property
        '''<summary>
        '''Gibt die Dimensionen des ersten Seitenblechs (oben links) in cm zurück
        '''</summary>
        Private ReadOnly Property AbmessungSeitenBlechObLi_cm As SizeF
            Get
                Return New SizeF(Me.Gestellsystem.AbmessungSeitenBlechObLi_m().Width * 100, Me.Gestellsystem.AbmessungSeitenBlechObLi_m().Height * 100)
            End Get
        End Property
        '''<summary>
        '''Gibt die Dimensionen des ersten Seitenblechs (oben rechts) in cm zurück
        '''</summary>
        Private ReadOnly Property AbmessungSeitenBlechObRe_cm As SizeF
            Get
                Return New SizeF(Me.Gestellsystem.AbmessungSeitenBlechObRe_m().Width * 100, Me.Gestellsystem.AbmessungSeitenBlechObRe_m().Height * 100)
            End Get
        End Property
        '''<summary>
        '''Gibt die Dimensionen des ersten Seitenblechs (links) des ersten Befestigungspunktes in cm zurück
        '''</summary>
        Private ReadOnly Property AbmessungSeitenBlechLi_cm As SizeF
            Get
                Return New SizeF(Me.Gestellsystem.AbmessungSeitenBlechLi_m(Me.ModulausrichtungHochkant).Width * 100, Me.Gestellsystem.AbmessungSeitenBlechLi_m(Me.ModulausrichtungHochkant).Height * 100)
            End Get
        End Property
        '''<summary>
        '''Gibt die Dimensionen des ersten Seitenblechs (rechts) des ersten Befestigungspunktes in cm zurück
        '''</summary>
        Private ReadOnly Property AbmessungSeitenBlechRe_cm As SizeF
            Get
                Return New SizeF(Me.Gestellsystem.AbmessungSeitenBlechRe_m(Me.ModulausrichtungHochkant).Width * 100, Me.Gestellsystem.AbmessungSeitenBlechRe_m(Me.ModulausrichtungHochkant).Height * 100)
            End Get
        End Property

        Private ReadOnly Property HoeheTraufschueze_cm As Double
            Get
                If Me.Gestellsystem.TraufschuerzeDoppelt Then
                    ' With a doubled eaves apron the height is doubled. For example, a width of
                    ' 0.1 m gives 20 cm instead of 10.
                    Return Me.Gestellsystem.Traufschuerze.Breite * 2 * 100
                Else
                    Return Me.Gestellsystem.Traufschuerze.Breite * 100
                End If
            End Get
        End Property

        '''<summary> Prüft ob irgendeine Reihe mehr als vier Unterstützungspunkte hat
        '''</summary>
        Public ReadOnly Property AnzahlModulbuegelGroesserVier As Boolean
            Get
                ' A row of n modules needs n + 1 brackets. For example, 4 modules need 5 brackets,
                ' which is more than four; 3 modules need 4, which is not.
                Dim anzahlModulbuegelHorizontal As Integer = MaxAnzahlModuleProReihe + 1
                Dim anzahlModulbuegelVertikal As Integer = MaxAnzahlModuleProSpalte + 1
                If anzahlModulbuegelHorizontal > 4 Then
                    Return True
                ElseIf anzahlModulbuegelVertikal > 4 Then
                    Return True
                End If
                Return False
            End Get
        End Property

        '''<summary>
        '''Gibt zurück, wie viele Randprofile für das Modulfeld benötigt werden.
        '''</summary>
        Public ReadOnly Property AnzahlRandprofileGesamt_St As Integer
            Get
                Dim nummAnzahlRandprofilePV As Integer = 0
                ' Every module without a left or right neighbour adds one profile. Three adjacent
                ' modules need 2, and a lone module needs 2 by itself.
                For Each module_ In PvModule
                    If Not module_.hatLinkenNachbar Then
                        nummAnzahlRandprofilePV = nummAnzahlRandprofilePV + 1
                    End If
                    If Not module_.hatRechtenNachbar Then
                        nummAnzahlRandprofilePV = nummAnzahlRandprofilePV + 1
                    End If
                Next
                Return nummAnzahlRandprofilePV

            End Get
        End Property


        Private Function GestellsystemBerechnenen() As Boolean

            Return True

        End Function


        '''<summary>
        ''' Untersucht alle Modulreihen ob es dort Lücken gibt, also Module fehlen, oder ob die Reihen unterschiedlich viele Module haben. In diesem Fall gibt die Funktion true zurück
        '''</summary>
        Function hatModulfeldLuecken() As Boolean
            hatModulfeldLuecken = False
            Dim modulreihenMitModulfeldProObigerReihe As List(Of ModulReihe)
            Dim aktuellesModul As ModulReihe
            Dim modulIndex As Integer
            Dim anzahlenModuleProObigerReihe As List(Of Integer)

            For Each modulreihenMitModulfeldProObigerReihe In ModulReihenVonOben.Values

                ' A single row at this height cannot have a gap to a neighbouring row.
                If modulreihenMitModulfeldProObigerReihe.Count > 1 Then

                    ' Alle Reihen sortieren
                    modulreihenMitModulfeldProObigerReihe.Sort(New ModulreihenVonLinksNachRechts)

                    For modulIndex = 0 To modulreihenMitModulfeldProObigerReihe.Count - 2
                        aktuellesModul = modulreihenMitModulfeldProObigerReihe.Item(modulIndex)
                        ' The rows at one height are sorted, so each row is compared only with its
                        ' right neighbour. A distance above 32.32 between the right edge of one
                        ' row and the start of the next counts as a gap. Because of Math.Abs, an
                        ' overlap of that size counts as well.
                        If Math.Abs(modulreihenMitModulfeldProObigerReihe.Item(modulIndex + 1).X_Links_mm - aktuellesModul.X_Rechts_mm) > 32.32 Then
                            hatModulfeldLuecken = True
                            Exit For

                        End If
                    Next
                End If

                If hatModulfeldLuecken Then
                    Exit For
                End If
            Next

            ' A gap found above already decides the result, so the count check is skipped.
            If hatModulfeldLuecken Then
                Exit Function
            End If

            anzahlenModuleProObigerReihe = New List(Of Integer)
            For Each modulreihen As List(Of ModulReihe) In ModulReihenVonOben.Values
                Dim anzahlModule As Integer = 0
                For Each modulreihe As ModulReihe In modulreihen
                    anzahlModule = anzahlModule + modulreihe.ModuleDerReihe.Count
                Next
                ' Only distinct totals are kept. For example, totals 5, 5, 4 give {5, 4}, so the
                ' result is True. With no rows the list stays empty and the result is False.
                If Not anzahlenModuleProObigerReihe.Contains(anzahlModule) Then
                    anzahlenModuleProObigerReihe.Add(anzahlModule)
                End If
            Next

            If anzahlenModuleProObigerReihe.Count > 1 Then
                hatModulfeldLuecken = True
            End If
        End Function


    End Class
End Namespace
