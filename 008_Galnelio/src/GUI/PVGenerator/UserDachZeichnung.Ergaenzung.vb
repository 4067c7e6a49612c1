Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    Private m_UserDachModule As UserDachModule

    ''' <summary>Die Module dieser Ansicht mit der Vorschau des Modulfelds (UserModulfeld.4).</summary>
    Public ReadOnly Property UserDachModule As UserDachModule
        Get
            If m_UserDachModule Is Nothing Then m_UserDachModule = New UserDachModule(Me)
            Return m_UserDachModule
        End Get
    End Property

    ''' <summary>
    ''' Das Dach dieser Ansicht (Roof1), unter den Namen, mit denen die Teile der Ansicht es ansprechen.
    ''' </summary>
    Public ReadOnly Property RoofComplete As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Dach As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Dachzeichnung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property intelliDachEinheit As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public Function getCurrentUserRoofComplete() As Galnelio.Dachzeichnung.UserRoofComplete
        Return Me.Roof1
    End Function

    ''' <summary>True, solange die Dachzeichnung der aktive Navigationsschritt ist (setAktiv bis setDeaktiv).</summary>
    Private istAktiv As Boolean

    ''' <summary>True, wenn der Bereich (in den Einheiten der Region) einen Teil des gesperrten Bereichs trifft; ohne gesperrten Bereich False.</summary>
    Private Shared Function IsInDeniedArea(ByVal p_Bereich As System.Drawing.RectangleF, ByVal p_GesperrterBereich As System.Drawing.Region) As Boolean
        Return p_GesperrterBereich IsNot Nothing AndAlso p_GesperrterBereich.IsVisible(p_Bereich)
    End Function

    ''' <summary>Ob die simulierte Last einer verlängerten Schiene (UserDachZeichnung.16) nirgends in den gesperrten Bereich reicht (nicht IsInDeniedArea).</summary>
    Private Shared Function isSimulierteLastRechtfertigungOk(ByVal p_SimulierteLast As System.Drawing.RectangleF, ByVal p_GesperrterBereich As System.Drawing.Region) As Boolean
        Return Not IsInDeniedArea(p_SimulierteLast, p_GesperrterBereich)
    End Function

    ''' <summary>Der Text eines Schlüssels in der eingestellten Sprache (für die Meldungen der Ansicht).</summary>
    Private Function S(ByVal p_TextKey As String) As String
        Return Global.ModPVscout.getText(p_TextKey)
    End Function

    ''' <summary>
    ''' Die Abstaende zwischen je zwei aufeinanderfolgenden (aufsteigend sortierten) Positionen,
    ''' z. B. 0, 80, 200 geben 80, 120; weniger als zwei Positionen geben keine Spannweite (0).
    ''' </summary>
    Private Shared Function Abstaende(ByVal p_Positionen As List(Of Double)) As List(Of Double)
        Dim ergebnis As New List(Of Double)
        For i As Integer = 1 To p_Positionen.Count - 1
            ergebnis.Add(p_Positionen(i) - p_Positionen(i - 1))
        Next
        If ergebnis.Count = 0 Then ergebnis.Add(0.0)
        Return ergebnis
    End Function

    ''' <summary>
    ''' Die nächste vorhandene Stütze rechts der Bezugsposition (mm, aus erzeugeBodenschienenFrei geschrieben): die kleinste
    ''' linke Kante der Schienen p_ListeSchienen, die die Höhe der Bezugsposition überdecken und mehr als p_MinAbstand_mm,
    ''' höchstens p_MaxAbstand_mm rechts von ihr liegen; 0, wenn keine so liegt (die Aufrufer nehmen nur Werte über 0).
    ''' </summary>
    Private Function getNaechsteStuetzePosVonBreitestenMFabReferenzePos_mm(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_Bezug_mm As PointF, ByVal p_MaxAbstand_mm As Decimal, ByVal p_MinAbstand_mm As Decimal) As Decimal
        Dim naechste As Decimal = 0
        For Each schiene As Galnelio.Dachzeichnung.Data.Rail In p_ListeSchienen
            If schiene.ListeEckpunkteVonLinksUnten_m Is Nothing OrElse schiene.ListeEckpunkteVonLinksUnten_m.Count = 0 Then Continue For
            Dim links_mm As Decimal = CDec(schiene.ListeEckpunkteVonLinksUnten_m.Min(Function(p) p.X)) * 1000D
            Dim unten_mm As Single = schiene.ListeEckpunkteVonLinksUnten_m.Min(Function(p) p.Y) * 1000.0F
            Dim oben_mm As Single = schiene.ListeEckpunkteVonLinksUnten_m.Max(Function(p) p.Y) * 1000.0F
            If p_Bezug_mm.Y < unten_mm OrElse p_Bezug_mm.Y > oben_mm Then Continue For
            Dim abstand_mm As Decimal = links_mm - CDec(p_Bezug_mm.X)
            If abstand_mm > p_MinAbstand_mm AndAlso abstand_mm <= p_MaxAbstand_mm AndAlso (naechste = 0 OrElse links_mm < naechste) Then
                naechste = links_mm
            End If
        Next
        Return naechste
    End Function

End Class
End Namespace
