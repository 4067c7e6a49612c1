Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    ''' <summary>Die Seite als Absender ihrer Generatordaten (ModPVscout.15 gibt sie dem Rückruf der Seite mit).</summary>
    Public ReadOnly Property GeneratorDaten As UserGeneratorDaten
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Die Wahl der Dachart (RadioButtonDachartChanged) unter dem Namen, mit dem schreibeWerteAufGui
    ''' sie aufruft: p_doAction False setzt nur die Eingaben der Dachart.
    ''' </summary>
    Private Sub waehleDachart(ByVal sender As Galnelio.Controls.RadioButton.RadioButtonPicture, ByVal p_doAction As Boolean)
        waehleDachartknopf(sender)
        RadioButtonDachartChanged(sender, p_doAction)
    End Sub

    ''' <summary>
    ''' Die Wahl der Dachart (RadioButtonDachartChanged) unter dem Namen, mit dem die
    ''' CheckedChanged-Handler der Dachformen sie aufrufen.
    ''' </summary>
    Private Sub rbcRadioButton_CheckedChanged(ByVal sender As Galnelio.Controls.RadioButton.RadioButtonPicture, ByVal p_doAction As Boolean)
        waehleDachartknopf(sender)
        RadioButtonDachartChanged(sender, p_doAction)
    End Sub

    ''' <summary>
    ''' RadioButtonDachartChanged liest die Dachart aus den Knöpfen rbnDachArt*, die Seite zeigt die Bildknöpfe rbp*: der
    ''' zur gewählten Dachart passende rbnDachArt*-Knopf wird mitgewählt (Schlepp- und Dreieckdach haben keinen; ohne
    ''' Bildknopf wird keiner gewählt).
    ''' </summary>
    Private Sub waehleDachartknopf(ByVal p_Bildknopf As Galnelio.Controls.RadioButton.RadioButtonPicture)
        Dim knoepfe As New Dictionary(Of Galnelio.Controls.RadioButton.RadioButtonPicture, Galnelio.Controls.RadioButton.RadioButtonLanguage) From {
            {rbpSatteldach, rbnDachArtSattel}, {rbpPultdach, rbnDachArtPult}, {rbpWalmdach, rbnDachArtWalm},
            {rbpKrueppelwalmdach, rbnDachArtKrueppelwalm}, {rbpFlachdach, rbnDachartFlach}}
        For Each knopf As Galnelio.Controls.RadioButton.RadioButtonLanguage In knoepfe.Values
            knopf.Checked = p_Bildknopf IsNot Nothing AndAlso knoepfe.ContainsKey(p_Bildknopf) AndAlso knoepfe(p_Bildknopf) Is knopf
        Next
        ' the covering list (cb_Dacheindeckung, read by the roof reader) of the chosen roof: flat-roof or pitched-roof coverings
        initDacheindeckung(If(p_Bildknopf Is rbpFlachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH))
    End Sub

    ''' <summary>
    ''' Der Sprachtext eines Schlüssels (getSprachText), unter dem Namen, den schreibeWerteAufGui
    ''' für die Einträge der Modulausrichtung nutzt.
    ''' </summary>
    Private Function uebersetze(ByVal p_TextKey As String) As String
        Return getSprachText(p_TextKey)
    End Function

    ''' <summary>
    ''' Schaltet die Ansicht als Navigationsschritt ein oder aus (sichtbar, wie UserStueckliste).
    ''' </summary>
    Private Sub setStatus(ByVal p_Aktiv As Boolean)
        Me.Visible = p_Aktiv
    End Sub

    ''' <summary>
    ''' Der Sprachtext eines Schlüssels (getSprachtext), unter dem kurzen Namen, den allowToNavigate
    ''' für die Meldung nutzt.
    ''' </summary>
    Private Function r(ByVal p_TextKey As String) As String
        Return getSprachtext(p_TextKey)
    End Function

    ''' <summary>
    ''' Zeigt die Eingabe der Dachneigung (numNeigung) oder blendet sie aus: das Flachdach hat
    ''' keine, die geneigten Dacharten zeigen sie.
    ''' </summary>
    Private Sub zeigeNeigungsEingabe(ByVal p_Anzeigen As Boolean)
        Me.numNeigung.Visible = p_Anzeigen
    End Sub

    ''' <summary>Das Fenster, in dem die Ansicht liegt (das Hauptfenster).</summary>
    Private ReadOnly Property HauptFrame As System.Windows.Forms.Form
        Get
            Return Me.ParentForm
        End Get
    End Property

    ' ---- Aus den Aufrufern geschrieben (die Dachart-Wahl und die Vorgaben der Eingaben) ----

    ''' <summary>Die gewählte Dachart der Eingaben, wie RadioButtonDachartChanged sie setzt.</summary>
    Private m_Dachart As Galnelio.Typ.Dachart

    ''' <summary>Merkt die gewählte Dachart (aus den Aufrufern in RadioButtonDachartChanged geschrieben).</summary>
    Private Sub setzeDachart(ByVal p_Dachart As Galnelio.Typ.Dachart)
        m_Dachart = p_Dachart
    End Sub

    ''' <summary>Schreibt die Eingaben in die Daten des Dachs (wie SaveMe: generatorDatenSchreiben); aus setDeaktiv geschrieben.</summary>
    Private Sub schreibeGuiWerteInDatenXml()
        RaiseEvent generatorDatenSchreiben(Me, Me)
    End Sub

    ''' <summary>Legt ein Dach der gewählten Art mit ihren Vorgabewerten an und schreibt es in die Daten (aus RadioButtonDachartChanged geschrieben).</summary>
    Private Sub erstelleFlachdach()
        setDefaultFlachdach()
        schreibeGuiWerteInDatenXml()
    End Sub

    Private Sub erstelleSatteldach()
        setDefaultSatteldach()
        schreibeGuiWerteInDatenXml()
    End Sub

    Private Sub erstellePultdach()
        setDefaultPultdach()
        schreibeGuiWerteInDatenXml()
    End Sub

    Private Sub erstelleWalmdach()
        setDefaultWalmdach()
        schreibeGuiWerteInDatenXml()
    End Sub

    Private Sub erstelleKrueppelwalmdach()
        setDefaultKrueppelwalmdach()
        schreibeGuiWerteInDatenXml()
    End Sub

    ''' <summary>Mansard- und Vordach haben keine eigenen Vorgabewerte: die Eingaben werden so geschrieben, wie sie stehen.</summary>
    Private Sub erstelleMansarddach()
        schreibeGuiWerteInDatenXml()
    End Sub

    Private Sub erstelleVordach()
        schreibeGuiWerteInDatenXml()
    End Sub

    ''' <summary>Keine Dachart gewählt: die gemerkte Dachart fällt weg, die Eingaben werden so geschrieben.</summary>
    Private Sub entferneDach()
        m_Dachart = Nothing
        schreibeGuiWerteInDatenXml()
    End Sub

    ''' <summary>
    ''' Gespeicherte und Standard-Vorgaben der Eingaben (Modulreihen des Flachdachs, Vorgabe, Anstellwinkel): gehaltene
    ''' Werte, 0 bis die Daten sie setzen (aus den Aufrufern geschrieben; die Aufrufer nehmen nur Werte über 0).
    ''' </summary>
    Public Property GespeicherteAnzahlReihenWert As Decimal
    Public Property StandardAnzahlReihenWert As Decimal
    Public Property GespeicherteVorgabeWert As Decimal
    Public Property StandardVorgabeWert As Decimal
    Public Property RegistrierterAnstellwinkelWert As Decimal
    Public Property StandardAnstellwinkelWert As Decimal

    Private Function gespeicherteAnzahlReihen() As Decimal
        Return GespeicherteAnzahlReihenWert
    End Function

    Private Function standardAnzahlReihen() As Decimal
        Return StandardAnzahlReihenWert
    End Function

    Private Function getGespeicherteVorgabe() As Decimal
        Return GespeicherteVorgabeWert
    End Function

    Private Function getStandardVorgabe() As Decimal
        Return StandardVorgabeWert
    End Function

    Private Function getRegistrierterAnstellwinkel() As Decimal
        Return RegistrierterAnstellwinkelWert
    End Function

    Private Function getStandardAnstellwinkel() As Decimal
        Return StandardAnstellwinkelWert
    End Function

    ''' <summary>Ob die Neigung des Flachdachs frei eingegeben werden darf: gehaltener Wert, aus (aus dem Aufrufer geschrieben).</summary>
    Public Property FlachdachNeigungIstFrei As Boolean

    Private Function flachdachNeigungFrei() As Boolean
        Return FlachdachNeigungIstFrei
    End Function

    ''' <summary>Ob ein Auswahlfeld einen Wert zeigt (aus den Aufrufern in setDeaktiv geschrieben: nur dann wird er gelesen).</summary>
    Private Function getVal(ByVal p_Feld As System.Windows.Forms.Control) As Boolean
        Return p_Feld IsNot Nothing AndAlso Not String.IsNullOrEmpty(p_Feld.Text)
    End Function

    ''' <summary>Zeigt die Material-Auswahl (und ohne p_NurMaterial auch die Materialart) oder blendet sie aus (aus initStahlUndBlech geschrieben).</summary>
    Private Sub setzeSichtbarkeitMaterial(ByVal p_Sichtbar As Boolean, ByVal p_NurMaterial As Boolean)
        Me.ComboMaterial.Visible = p_Sichtbar
        Me.ComboMaterialart.Visible = p_Sichtbar AndAlso Not p_NurMaterial
    End Sub

    ''' <summary>Die Blechdicken folgen der gewählten Materialart (aus initStahlUndBlech geschrieben).</summary>
    Private Sub aktualisiereMaterialart(ByVal p_Materialart As Galnelio.Typ.Materialart)
        Me.initBlechdicken(p_Materialart)
    End Sub

    ''' <summary>Die Daten des Dachs, die die Seite zeigt (schreibeWerteAufGui setzt sie); die Eingaben der Dacheindeckung beziehen sich darauf.</summary>
    Private dach As PVscout.Dachzeichnung.DatenDachzeichnung

    ''' <summary>Die Eingaben der Trapezblecheindeckung (ein- und zweispaltig, aus setDacheindeckungWeiterEingaben geschrieben): der Leser der Seite (ModPVscout.2) liest nur checkTrapezeindeckung, und die beiden Kästchen haben keinen Platz in der Gruppe des Dachs (gezeigt standen sie oben links über den Dacharten); sie bleiben verborgen.</summary>
    Private Sub setTrapezEingaben(ByVal p_Anzeigen As Boolean, ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung)
    End Sub

    ''' <summary>Ob die Eingaben der Welleindeckung gezeigt werden (aus setDacheindeckungWeiterEingaben geschrieben).</summary>
    Public Property WelleEingabenSichtbar As Boolean

    Private Sub setWelleEingaben(ByVal p_Anzeigen As Boolean)
        Me.WelleEingabenSichtbar = p_Anzeigen
    End Sub

    ''' <summary>Eine Welleindeckung ist gewählt, wenn die Auswahl der Dacheindeckung (nur Wellentypen) einen Eintrag zeigt.</summary>
    Private ReadOnly Property IstWelleindeckung As Boolean
        Get
            Return Me.comboDacheindeckung.SelectedItem IsNot Nothing
        End Get
    End Property

    ''' <summary>Beim Wechsel der Dachkonstruktion wird die Blechdicke der Giebelkante zurückgesetzt (leer).</summary>
    Private Sub ResetDachgiebel()
        Me.kantenDropdownGiebelActive.Text = String.Empty
    End Sub

    ''' <summary>Die Befestigung in der Hochsicke gehört zur Vollversion (ohne Lizenz nicht).</summary>
    Private Function istHochsickeFreigeschaltet() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>
    ''' Die Montageoptionen folgen der Wahl (aus dem Wechsel der Dachkonstruktion geschrieben, wie schreibeWerteAufGui sie
    ''' setzt): Modulausrichtung und Aufständerwinkel gelten nur bei aufgeständerter Montage auf dem Flachdach, dachparallel nicht.
    ''' </summary>
    Private Sub setCoplanareAufstaenderTage()
        cbModulausrichtung.Enabled = rbpMontageFlachdach.Checked
        numAufstaenderwinkel.Enabled = rbpMontageFlachdach.Checked
    End Sub

    ''' <summary>
    ''' Die Auswahl der maximalen Modulreihenzahl (schreibeWerteAufGui wählt darin den gespeicherten Wert als Text, sonst
    ''' den ersten Eintrag): die Reihenzahlen 1 bis 10.
    ''' </summary>
    Friend Shared Function dachartBild(ByVal p_Name As String) As System.Drawing.Bitmap
        ' Platzhalter (die Bilder der Dacharten liegen nicht vor): ein helles Feld mit dem Namen der Dachart.
        Dim bild As New System.Drawing.Bitmap(48, 48)
        ' Mono gives a new bitmap the resolution 0, which getSchwarzWeisBild cannot copy (GDI+ InvalidParameter).
        bild.SetResolution(96.0F, 96.0F)
        Using grafik As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild), schrift As New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 7.0F)
            grafik.Clear(System.Drawing.Color.White)
            grafik.DrawString(p_Name, schrift, System.Drawing.Brushes.Black, New System.Drawing.RectangleF(0, 16, 48, 16), New System.Drawing.StringFormat() With {.Alignment = System.Drawing.StringAlignment.Center})
        End Using
        Return bild
    End Function

    ' ---- Die Eingaben unter den Namen, unter denen der Leser der Seite (ModPVscout.2) sie liest ----

    ''' <summary>
    ''' Die Maße a bis e des Dachs in Metern (erzeugeDachEckpunkte): Dachlänge und -breite und die drei Zusatzmaße, wie
    ''' die Vorgaben der Dacharten (setDefault...) sie setzen (Walmdach: c die Zusatzlänge; Schleppdach: c bis e).
    ''' </summary>
    Public ReadOnly Property Abmessung1 As Decimal
        Get
            Return NumericUpDownDachlaenge.Value
        End Get
    End Property

    Public ReadOnly Property Abmessung2 As Decimal
        Get
            Return NumericUpDownDachbreite.Value
        End Get
    End Property

    Public ReadOnly Property Abmessung3 As Decimal
        Get
            Return NumericUpDownZusatzlaenge.Value
        End Get
    End Property

    Public ReadOnly Property Abmessung4 As Decimal
        Get
            Return NumericUpDownZusatzhoehe.Value
        End Get
    End Property

    Public ReadOnly Property Abmessung5 As Decimal
        Get
            Return NumericUpDownZusatzbreite.Value
        End Get
    End Property

    ''' <summary>Die Gebäudehöhe in Metern.</summary>
    Public ReadOnly Property Gebaeudehoehe As Decimal
        Get
            Return NumericUpDownGebaeudehoehe.Value
        End Get
    End Property

    ''' <summary>
    ''' Die Modulausrichtung (Flachdach): ein Winkel in Grad oder der Eintrag, den die Vorgaben der Dacharten wählen
    ''' ("Nach Süden ausgerichtet"); der Leser (ModPVscout.2) nimmt nur einen Winkel, sonst bleibt er 0.
    ''' </summary>
    Public ReadOnly Property Modulausrichtungswinkel As Object
        Get
            Return numModulausrichtung.Value
        End Get
    End Property

    ''' <summary>Der Aufständerungswinkel der Module (Flachdach) in Grad.</summary>
    Public ReadOnly Property Aufstaenderungswinkel As Decimal
        Get
            Return numAufstaenderwinkel.Value
        End Get
    End Property

    Private Sub fuelleMaxModulreihenzahl()
        cmbMaxModulreihenzahl.Items.Clear()
        For l_Reihen As Integer = 1 To 10
            cmbMaxModulreihenzahl.Items.Add(l_Reihen.ToString())
        Next
    End Sub

End Class

''' <summary>
''' Die Wellentypen der Dacheindeckung für die Auswahl der Generatordaten (aus initMaterialart geschrieben): die gewellte
''' Eindeckung, die Galnelio.Typ.Dacheindeckung kennt (Welleternit).
''' </summary>
Public Class WelleTypBaseDefinition
    Public Shared Function getWellenTypen() As Object()
        Return New Object() {Galnelio.Typ.Dacheindeckung.WELLETERNIT}
    End Function
End Class
