Partial Public Class RoofElemente

    ''' <summary>Ob auf dem Dach Module liegen (aus den Aufrufern in 008 geschrieben: erst dann wird nach dem Verwerfen gefragt).</summary>
    Public ReadOnly Property ModuleGeneriert As Boolean
        Get
            Return Me.ListePVModule IsNot Nothing AndAlso Me.ListePVModule.Count > 0
        End Get
    End Property

    ''' <summary>Verwirft das Gezeichnete, damit das Dach neu gezeichnet wird (nach dem Löschen aller Module).</summary>
    Public Sub ClearCache()
        Me.Invalidate()
    End Sub

    ''' <summary>Nach einer Änderung der Zeichnung wird das Gestellsystem neu gesetzt (aus dem Aufrufer in 008 geschrieben, dem
    ''' Menü "Statik berechnen": SetGestellsystem mit denselben zwei Schaltern, Meldungen zeigen und Berechnung erzwingen).</summary>
    Public Sub ProjektelementeNachVeraenderungAnpassen(ByVal p_a As Boolean, ByVal p_b As Boolean)
        Me.SetGestellsystem(p_a, p_b)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Legt ab einem Punkt (linke untere Ecke des Feldes, cm von oben links, wie AddModulAb) höchstens p_Anzahl Module der
    ''' gewählten Lage (aus den Aufrufern in 008 UserModulfeld geschrieben; p_Voll wie bei AddModul): belegt wird der Teil
    ''' der gültigen Fläche rechts über dem Punkt, von links unten an.
    ''' </summary>
    Public Sub AddModulfeldAnzahlAbPunkt(ByVal p_IstHochkant As Boolean, ByVal p_Anzahl As Integer, ByVal p_X_cm As Single, ByVal p_Y_cm As Single, ByVal p_Voll As Boolean, ByVal p_Modulabstand_mm As Single, ByVal p_zeigeKeineMeldungenAn As Boolean)
        Me.Bereich = RectangleF.Empty
        Dim flaeche As RectangleF = Me.ErmittlePlatzierungsbereich()
        Me.Bereich = RectangleF.FromLTRB(Math.Max(p_X_cm * Me.ScaleFactor + m_OffsetXTemp_cm, flaeche.Left), flaeche.Top,
                                         flaeche.Right, Math.Min(p_Y_cm * Me.ScaleFactor + m_OffsetYTemp_cm, flaeche.Bottom))
        Me.AddModul(p_IstHochkant, p_Voll, p_Anzahl, Typ.StartPosition.LINKSUNTEN, 20, p_Modulabstand_mm, p_zeigeKeineMeldungenAn, False)
        Me.Bereich = RectangleF.Empty
    End Sub

    ''' <summary>Nach dem Legen des Gestells werden die Bügel verworfen (aus dem Aufrufer in 008 geschrieben).</summary>
    Public Sub setzeBuegelSchienenToNothing()
        If Me.ListeBuegel IsNot Nothing Then Me.ListeBuegel.Clear()
    End Sub

    ''' <summary>Nach dem Legen des Gestells durch die Modulfelder (aus dem Aufrufer in 008 geschrieben; der Name sagt nichts Klares): die Elemente werden neu gezeichnet.</summary>
    Public Sub ErstelleKzuLoecher(ByVal p_a As Boolean)
        Me.Invalidate()
    End Sub

    ''' <summary>Nach dem Legen des Gestells gilt für das Platzieren wieder die ganze gültige Dachfläche (Bereich leer, siehe ErmittlePlatzierungsbereich); aus dem Aufrufer in 008 geschrieben.</summary>
    Public Sub setzeDachBereichZurueckInnen(ByVal p_Art As Integer)
        Me.Bereich = RectangleF.Empty
    End Sub

    ''' <summary>Nach dem Verlängern der Schienen, wenn alle Modulfelder ihr Gestell neu gelegt haben (aus dem Aufrufer in 008 geschrieben; der Name sagt nichts Klares): die Elemente werden neu gezeichnet.</summary>
    Public Sub prepareTBonMc()
        Me.Invalidate()
    End Sub

End Class
