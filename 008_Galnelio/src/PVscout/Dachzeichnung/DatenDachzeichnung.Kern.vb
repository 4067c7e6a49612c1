Namespace PVscout.Dachzeichnung

    ' Used by ModPVScout.35, which copies the chosen roof drawing into the project, and ModPVscout.36, which sets up the façade rack again.
    Partial Public Class DatenDachzeichnung

        ''' <summary>
        ''' Eine Kopie der Dachzeichnung unter der Bezeichnung p_Bezeichnung: über ihre eigene
        ''' XML-Form geschrieben und in eine neue Dachzeichnung gelesen. Die beiden Schalter ändern
        ''' an der Kopie nichts (written from its caller: ModPVScout.35 passes False, True).
        ''' </summary>
        Public Function Kopie(ByVal p_Bezeichnung As String, ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean) As DatenDachzeichnung
            Dim l_Text As New System.Text.StringBuilder
            Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
                l_Writer.WriteStartElement("DatenDachzeichnung")
                Me.WriteXml(l_Writer)
                l_Writer.WriteEndElement()
            End Using
            Dim l_Kopie As New DatenDachzeichnung
            Using l_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))
                l_Reader.MoveToContent()
                l_Kopie.ReadXml(l_Reader)
            End Using
            l_Kopie.Bezeichnung = p_Bezeichnung
            Return l_Kopie
        End Function

        ''' <summary>Setzt die Dachart der Zeichnung und ihres Grundgestells (p_BaseGestell wird das Grundgestell der Zeichnung).</summary>
        Public Sub initialisiereGestell(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_BaseGestell As Global.PVscout.Dachzeichnung.BaseGestellsystem)
            Me.Dachart = p_Dachart
            If p_BaseGestell IsNot Nothing Then
                p_BaseGestell.Dachart = p_Dachart
                Me.BaseGestellsystem = p_BaseGestell
            End If
        End Sub


        ' Written from its caller (UserDachZeichnung.20, the stand-up frames' needs: supports and fixings): the needs list of the raised
        ' mounting is the roof's BedarfsListe, from which its parts list takes the supports (MelvaTo_OneFitsAll.berechneStueckliste).
        Public Property BedarfsListeAufstaenderung As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Get
                Return Me.BedarfsListe
            End Get
            Set(ByVal value As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
                Me.BedarfsListe = value
            End Set
        End Property

        ''' <summary>
        ''' Gleich, wenn p_Dachzeichnung die Werte trägt, die die Seite Spitzenleistung für ein Dach nimmt (Maße, Dach,
        ''' Konstruktion, Eindeckung, Winkel, Randabstände, Lasten, Startecke); Zahlen auf zwei Stellen gerundet; Module liegen
        ''' für die Seite auf jedem Dach außer dem Flachdach dachkantenparallel (gespeichert wird der Schalter nicht); ein Betondach
        ''' (ein geöffnetes Flachdach) ist für die Seite ein Sparrendach, denn ihre Liste der Konstruktionen führt es nicht
        ''' (written from its caller: ModPVscout.2 fragt nur bei geänderten Werten, ob die Belegung zurückgesetzt wird).
        ''' </summary>
        Public Overloads Function Equals(ByVal p_Dachzeichnung As DatenDachzeichnung) As Boolean
            If p_Dachzeichnung Is Nothing Then Return False
            Dim l_Werte1 As Object() = Me.VergleichsWerte()
            Dim l_Werte2 As Object() = p_Dachzeichnung.VergleichsWerte()
            For i As Integer = 0 To l_Werte1.Length - 1
                If TypeOf l_Werte1(i) Is Decimal Then
                    l_Werte1(i) = Math.Round(CDec(l_Werte1(i)), 2)
                    l_Werte2(i) = Math.Round(CDec(l_Werte2(i)), 2)
                End If
                If Not Object.Equals(l_Werte1(i), l_Werte2(i)) Then Return False
            Next
            Return True
        End Function

        Private Function VergleichsWerte() As Object()
            Return New Object() {Me.Dachart, If(Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, Me.Dachkonstruktion),
                                 Me.DachAbmessung_a_mm, Me.DachAbmessung_b_mm, Me.DachAbmessung_c_mm,
                                 Me.DachAbmessung_d_mm, Me.DachAbmessung_e_mm, CDec(Me.Gebaeudehoehe), Me.Azimut, Me.Neigung, Me.AbstandDachkonstruktion_cm,
                                 Me.Sparrenbreite, Me.Dacheindeckung, Me.Aufstaenderungswinkel, Me.Modulausrichtungswinkel,
                                 Me.ModuleDachkantenparallel OrElse Me.Dachart <> Galnelio.Typ.Dachart.FLACHDACH, Me.RandabstandFirst, Me.RandabstandTraufe, Me.RandabstandOrtgangLinks,
                                 Me.RandabstandOrtgangRechts, Me.Modulzwischenraum, Me.Materialart, Me.Lastzone, CDec(Me.Schneelast),
                                 CDec(Me.Windgeschwindigkeit), Me.StartPosition, Me.IstFreiflaeche, Me.IstDachdachflaeche}
        End Function

    End Class

End Namespace
