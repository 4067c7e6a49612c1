Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan

    ' Geschrieben nach den Aufrufern (UserACAnschlussplan.2/.4/.8/.10.vb).

    ''' <summary>Setzt die Texte des AC-Teils der Seite in der eingestellten Sprache.</summary>
    Private Sub setLanguageAC()
        Global.GUI.Auslegung.Language.setControlTexts(Me)
    End Sub

    ''' <summary>Setzt die Texte des DC-Teils der Seite in der eingestellten Sprache.</summary>
    Private Sub setLanguageDC()
        Global.GUI.Auslegung.Language.setControlTexts(Me)
    End Sub

    ''' <summary>Der Text zum Schlüssel in der eingestellten Sprache.</summary>
    Private Function Translate(ByVal p_Schluessel As String) As String
        Return Galnelio.Sprache.Texte.getText(p_Schluessel)
    End Function

    ''' <summary>Prüft die Spannungsabfälle aller Wechselrichter des Plans gegen den Richtwert.</summary>
    Private Sub pruefeAnschlussplan(ByVal p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)
        If p_Anschlussplan Is Nothing OrElse p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then Exit Sub
        For i As Integer = 0 To p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
            If p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem(i) Is Nothing Then Continue For
            setSpannungsfall(p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem(i).Spannungsabfall, i)
        Next
    End Sub

    ''' <summary>Zeichnet die geänderte Zeile neu.</summary>
    Private Sub AktualisiereZeile(ByVal p_ANO As Object, ByVal p_Sender As Object, ByVal p_Nummer As Object, ByVal p_Zelle As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If p_Zelle IsNot Nothing Then Me.ListViewAnschlussplan.Invalidate(p_Zelle.Bounds)
    End Sub

    ''' <summary>Zeichnet die Einspeisepunkte (die Liste des Anschlussplans) neu.</summary>
    Private Sub AktualisiereEinspeisepunkte(ByVal p_ANO As Object)
        Me.ListViewAnschlussplan.Refresh()
    End Sub

    ''' <summary>Die Auswahl der Sicherungsart ab dem Wechselrichter; kein Designer legt sie an.</summary>
    Friend WithEvents comboSicherungArtWR As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass With {.Name = "comboSicherungArtWR", .Visible = False}

    ''' <summary>Der Anschlussplan, den die Seite rechnet (der des Projekts).</summary>
    Private ReadOnly Property gui_CurrentCalcProject As Galnelio.ACAnschlussPlan.ACAnschlussPlan
        Get
            If ModPVscout.g_projekt Is Nothing Then Return Nothing
            Return ModPVscout.g_projekt.ACAnschlussplan
        End Get
    End Property

End Class

    ''' <summary>Ein Kabelquerschnitt der Auswahl (in mm²).</summary>
    Public Structure KabelQuerschnitt
        Public Querschnitt_mm2 As Decimal

        Public Shared Widening Operator CType(ByVal p_Wert As KabelQuerschnitt) As Decimal
            Return p_Wert.Querschnitt_mm2
        End Operator
    End Structure

    ''' <summary>Eine Stufe (der Nennstrom in A) der Sicherungsauswahl.</summary>
    Public Structure Ordnungsstufe
        Public Nennstrom_A As Decimal

        Public Shared Widening Operator CType(ByVal p_Wert As Ordnungsstufe) As Decimal
            Return p_Wert.Nennstrom_A
        End Operator
    End Structure

End Namespace
