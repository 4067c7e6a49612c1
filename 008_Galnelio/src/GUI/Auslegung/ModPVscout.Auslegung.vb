Partial Public Module ModPVscout

    ' Geschrieben nach den Aufrufern der Auslegungsseiten (GUI/Auslegung/UserAuslegung.2/.4.vb,
    ' UserAuslegungAlternative.4.vb, UserFilterWechselrichter.vb/.3.vb, GUI/UserFilterWechselrichter.vb,
    ' UserManuelleNachverschaltung.2.vb, FrmWechselrichter.3.vb).

    ''' <summary>Die Auslegungsseite zeigt den Wechselrichterfilter (er gehört zur Auslegung).</summary>
    Public Function zeigeWechselrichterFilter() As Boolean
        Return True
    End Function

    ''' <summary>Die Oberfläche in der neuen Gestaltung; aus, solange nichts sie einschaltet.</summary>
    Public Property NewGUIDesign As Boolean

    ''' <summary>Der Dimensionierungsfilter (Wechselrichter nach Anlagengröße) ist eingeschaltet; aus, solange nichts ihn einschaltet.</summary>
    Public Property DimensionierungsfilterAktiv As Boolean

    Public Function istDimensionierungsfilterAktiv() As Boolean
        Return DimensionierungsfilterAktiv
    End Function

    ''' <summary>Die Netz- und Anlagenschutzprüfung gilt, wenn das Projekt den NA-Schutz beachtet.</summary>
    Public Function istNetzschutzpruefungAktiv() As Boolean
        Return g_projekt IsNot Nothing AndAlso g_projekt.NSRBeachten
    End Function

    ''' <summary>Die Oberfläche steht, wenn das Hauptfenster offen ist.</summary>
    Public Function isGuiInitialisiert() As Boolean
        Return System.Windows.Forms.Application.OpenForms.OfType(Of FrmMain)().Any()
    End Function

    ''' <summary>Der Statusmonitor gehört zum Hauptfenster: aktiv, wenn es offen ist.</summary>
    Public Function isMonitorAktiv() As Boolean
        Return isGuiInitialisiert()
    End Function

    ''' <summary>Die erweiterte Ansicht der Nachverschaltung; aus, solange nichts sie einschaltet.</summary>
    Public Property ErweiterteAnsicht As Boolean

    Public Function isErweiterteAnsicht() As Boolean
        Return ErweiterteAnsicht
    End Function

    ''' <summary>
    ''' Der Dämpfungsfaktor der Systemverluste für die Ertragskennzahlen: 1 (ungedämpft), wie der
    ''' Nachbaraufruf der Auslegung ihn übergibt, solange keine Systemverluste gesetzt sind.
    ''' </summary>
    Public Property Systemverluste As Double = 1

    Public Function getSystemverluste() As Double
        Return Systemverluste
    End Function

    ' Monats- und Tageswerte des Ertrags: die Ertragsberechnung liefert Häufigkeiten, keine
    ' Zeitreihen; die Diagramme sind daher in ihrer schlichtesten Form geschrieben (ein leeres
    ' Diagramm mit Rahmen und Monatsachse), und die Knöpfe bleiben verborgen.

    Public Function isMonatswerteVerfuegbar() As Boolean
        Return False
    End Function

    Public Function isTageswerteVerfuegbar() As Boolean
        Return False
    End Function

    ''' <summary>Das Diagramm der Monatsverteilung des Ertrags (schlichteste Form: Rahmen und Monatsachse).</summary>
    Public Function GetDiagrammMonatsverteilungDesErtrages(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer) As System.Drawing.Image
        Dim bild As New System.Drawing.Bitmap(Math.Max(1, p_Breite), Math.Max(1, p_Hoehe))
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild)
            g.Clear(System.Drawing.Color.White)
            g.DrawRectangle(System.Drawing.Pens.Gray, 0, 0, bild.Width - 1, bild.Height - 1)
            Dim schritt As Single = CSng(bild.Width / 12.0)
            For monat As Integer = 1 To 12
                g.DrawString(monat.ToString(), System.Windows.Forms.Control.DefaultFont, System.Drawing.Brushes.Gray, (monat - 1) * schritt + 2, bild.Height - 16)
            Next
        End Using
        Return bild
    End Function

    ''' <summary>Das Kreisdiagramm der Verbrauchsanteile der Kombination (Direktverbrauch, Netzbezug, Speicherverluste).</summary>
    Public Function GetDiagrammPiechart(ByVal p_Breite As Integer, ByVal p_Hoehe As Integer, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_MitLegende As Boolean) As System.Drawing.Image
        Dim bild As New System.Drawing.Bitmap(Math.Max(1, p_Breite), Math.Max(1, p_Hoehe))
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bild)
            g.Clear(System.Drawing.Color.White)
            If p_Kombination Is Nothing Then Return bild
            Dim anteile As Dictionary(Of String, Double) = p_Kombination.dataDefinition(Galnelio.Auslegung.Kombination.Definition.AUSLEGUNGS_VERBRAUCH_ANTEILE)
            Dim summe As Double = anteile.Values.Where(Function(v) v > 0).Sum()
            If summe <= 0 Then Return bild
            Dim seite As Integer = Math.Max(1, Math.Min(bild.Width, bild.Height) - 20)
            Dim kreis As New System.Drawing.Rectangle(10, 10, seite, seite)
            Dim farben As System.Drawing.Color() = {System.Drawing.Color.SteelBlue, System.Drawing.Color.Orange, System.Drawing.Color.ForestGreen}
            Dim start As Single = 0
            Dim i As Integer = 0
            For Each anteil As KeyValuePair(Of String, Double) In anteile
                If anteil.Value <= 0 Then Continue For
                Dim winkel As Single = CSng(360 * anteil.Value / summe)
                Using pinsel As New System.Drawing.SolidBrush(farben(i Mod farben.Length))
                    g.FillPie(pinsel, kreis, start, winkel)
                End Using
                start += winkel
                i += 1
            Next
        End Using
        Return bild
    End Function

    ''' <summary>Merkt sich die Größe der offenen Fenster (für ihr nächstes Öffnen).</summary>
    Public ReadOnly Property Fenstergroessen As New Dictionary(Of String, System.Drawing.Size)

    Public Sub StoreDimensions()
        For Each fenster As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
            Fenstergroessen(fenster.Name) = fenster.Size
        Next
    End Sub

End Module
