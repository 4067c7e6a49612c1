' Gives the AC connection plan page several alias names for the same few designer controls, so
' code written against different names reads and writes the same instances. Every alias is a
' read-only getter that returns a field, which means a change made through one name is visible
' through all the others. The file also creates controls of its own with New, keeps the page's
' active flag and the name prefixes of the phase check boxes, empties the two lists, and passes
' messages on to the program's status monitor with the page as sender.
Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan

    ' Die Teile der Seite nennen dieselben Steuerelemente unter mehreren Namen. Hier führen die
    ' Namen auf die Felder des Designers (UserACAnschlussplan.Designer.vb): die Liste der
    ' Wechselrichter (Spalten 2-4 Phasen, 5 Länge, 6 Querschnitt, 8 Sicherungsstufe, 9 -art), die
    ' Liste der Unterverteilungen, die Vorgaben je Abschnitt (ab WR, ab UV, ab HV, ab Zähler) und
    ' die Ergebnisse.

#Region "Liste der Wechselrichter"
    ''' <summary>
    ''' These four names all return the one lvWechselrichter. Rows or embedded controls added
    ''' through any of them therefore appear under all four, and loescheListView empties all four
    ''' views in one pass.
    ''' </summary>
    Private ReadOnly Property ListViewAcAnschlussResults As Galnelio.Controls.ListView
        Get
            Return lvWechselrichter
        End Get
    End Property

    Private ReadOnly Property ListViewAnschlussplan As Galnelio.Controls.ListView
        Get
            Return lvWechselrichter
        End Get
    End Property

    Private ReadOnly Property ListViewAnzahlAbWR As Galnelio.Controls.ListView
        Get
            Return lvWechselrichter
        End Get
    End Property

    Private ReadOnly Property Listview_Ordnungsstufen As Galnelio.Controls.ListView
        Get
            Return lvWechselrichter
        End Get
    End Property
#End Region

#Region "Unterverteilungen"
    ''' <summary>
    ''' This alias and the two after it return lvUnterverteilungen, so leereGui clears it whichever
    ''' name filled it.
    ''' </summary>
    Private ReadOnly Property ListViewUnterverteilungen As Galnelio.Controls.ListView
        Get
            Return lvUnterverteilungen
        End Get
    End Property

    Private ReadOnly Property lvUnterverteilung As Galnelio.Controls.ListView
        Get
            Return lvUnterverteilungen
        End Get
    End Property

    Private ReadOnly Property listAnschlussplanUnterverteilungen As Galnelio.Controls.ListView
        Get
            Return lvUnterverteilungen
        End Get
    End Property

    ''' <summary>
    ''' This returns the text box tbUnterverteilungen under a different name. Code that reads the
    ''' number of sub-distributions through this name gets the value typed into that text box.
    ''' </summary>
    Private ReadOnly Property nudAnzahlUnterverteilungen As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbUnterverteilungen
        End Get
    End Property

    ''' <summary>
    ''' This, cbKabelmaterialUV and comboKabelmaterialAbUnterverteilung lead to the single
    ''' comboKabelmaterialAbUV. A material chosen under one name is the selection read under the
    ''' other two.
    ''' </summary>
    Private ReadOnly Property cbUVKabelmaterial As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbUV
        End Get
    End Property

    Private ReadOnly Property cbKabelmaterialUV As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbUV
        End Get
    End Property

    Private ReadOnly Property comboKabelmaterialAbUnterverteilung As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbUV
        End Get
    End Property

    ''' <summary>
    ''' The three laying-method names of the sub-distribution section share comboVerlegeartAbUV in
    ''' the same way.
    ''' </summary>
    Private ReadOnly Property cbUVVerlegeart As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbUV
        End Get
    End Property

    Private ReadOnly Property cbKabelverlegeartUV As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbUV
        End Get
    End Property

    Private ReadOnly Property comboVerlegeartAbUnterverteilung As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbUV
        End Get
    End Property
#End Region

#Region "Vorgaben ab Wechselrichter"
    ''' <summary>
    ''' The two names for the material from the inverter, and below them the two names for the
    ''' laying method, each resolve to a single combo box: comboKabelmaterialAbWr and
    ''' comboVerlegeartAbWr.
    ''' </summary>
    Private ReadOnly Property cbKabelmaterialAlle As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbWr
        End Get
    End Property

    Private ReadOnly Property comboKabelmaterialAbWechselrichter As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbWr
        End Get
    End Property

    Private ReadOnly Property cbVerlegeartAlle As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbWr
        End Get
    End Property

    Private ReadOnly Property comboVerlegeartAbWechselrichter As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbWr
        End Get
    End Property
#End Region

#Region "Hauptleitung"
    ''' <summary>
    ''' Unlike the other regions, each main-line name has its own designer field. Filling one of
    ''' these combo boxes does not touch the matching sub-distribution or inverter box.
    ''' </summary>
    Private ReadOnly Property cbHVKabelmaterial As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelmaterialAbHV
        End Get
    End Property

    Private ReadOnly Property cbHVVerlegeart As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboVerlegeartAbHV
        End Get
    End Property

    Private ReadOnly Property cbHVKabelquerschnitt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelQuerschnittAbHV
        End Get
    End Property

    Private ReadOnly Property tbHVKabellaenge As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbKabellaengeAbHV
        End Get
    End Property

    ''' <summary>
    ''' The type name leads to the fuse-kind combo box (comboSicherungArtHV), while the plain name
    ''' below leads to the fuse-rating combo box (comboSicherungStufenHV).
    ''' </summary>
    Private ReadOnly Property cbHVUeberstromschutzTyp As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboSicherungArtHV
        End Get
    End Property

    Private ReadOnly Property cbHVUeberstromschutz As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboSicherungStufenHV
        End Get
    End Property
#End Region

#Region "Zähler"
    ''' <summary>
    ''' The meter section has two aliases: the cross-section alias and the fuse-kind alias.
    ''' </summary>
    Private ReadOnly Property comboQuerschnittAbZaehler As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboKabelQuerschnittAbZaehler
        End Get
    End Property

    Private ReadOnly Property comboSicherungArtAbZaehler As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
        Get
            Return comboSicherungArtZaehler
        End Get
    End Property
#End Region

#Region "Ergebnisse"
    ''' <summary>
    ''' Despite the tb prefix, the result names return labels of type
    ''' LabelDescriptionValueUnitLanguage. Code writes the phase sums, the unbalanced load, the
    ''' total and the voltage drop into these labels.
    ''' </summary>
    Private ReadOnly Property tbL1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labPhase1
        End Get
    End Property

    Private ReadOnly Property tbL2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labPhase2
        End Get
    End Property

    Private ReadOnly Property tbL3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labPhase3
        End Get
    End Property

    Private ReadOnly Property tbSchieflast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labSchieflast
        End Get
    End Property

    Private ReadOnly Property tbLGesamt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labGesamteACleistung
        End Get
    End Property

    ''' <summary>
    ''' The voltage-drop result shown under this name is the label for the section from the main
    ''' distribution (labSpannungsabfallABHV).
    ''' </summary>
    Private ReadOnly Property tbSpannungsabfallAC As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return labSpannungsabfallABHV
        End Get
    End Property
#End Region

#Region "Steuerelemente ohne Gegenstück im Designer"
    ' Die Seite füllt und liest sie; der Designer legt sie nicht an.
    Private WithEvents cbUVKabelquerschnitt As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    ''' <summary>
    ''' Field initializers create each of these controls when the page object is built, so they are
    ''' never Nothing when the page's methods use them. Because they are declared WithEvents,
    ''' handlers with Handles clauses can bind to them.
    ''' </summary>
    Private WithEvents tbUVKabellaenge As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Private WithEvents cbUVTrennschalterTyp As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents cbUVTrennschalter As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents cbUVUeberstromschutzTyp As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents cbUVUeberstromschutz As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents cbGleichmaessigeVerteilung As New Galnelio.Controls.CheckBoxLanguage
    Private WithEvents panelInhalt As New Galnelio.Controls.Panel
    Private WithEvents panelSpeicher As New Galnelio.Controls.Panel
    Private WithEvents comboKabelmaterialAbSpeicher As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboVerlegeartAbSpeicher As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboQuerschnittAbSpeicher As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboAnschlussSpeicher As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboAbsicherungSpeicher As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboAnschlussDC As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboArtAnschlussDC As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboAnschlusskastenDC As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Private WithEvents comboArtAnschlusskastenDC As New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
#End Region

#Region "Zustand der Seite"
    ' Vorsilben der Namen der Phasen-Kästchen je Zeile (Name = Vorsilbe & Wechselrichter-ID, wie
    ' schreibeWerteAufGui sie vergibt).
    Private Const NameCbField_AAnschlussL1 As String = "cbAnschlussL1_"
    ''' <summary>
    ''' For example, the L2 box of the inverter with ID 7 is named "cbAnschlussL2_7". Any lookup by
    ''' name must build it from the same prefix, so these three strings must stay in step with the
    ''' code that assigns the names.
    ''' </summary>
    Private Const NameCbField_AAnschlussL2 As String = "cbAnschlussL2_"
    Private Const NameCbField_AAnschlussL3 As String = "cbAnschlussL3_"

    ''' <summary>True, solange die Seite die aktive ist (setAktiv bis setDeaktiv).</summary>
    Public Property Active As Boolean

    ''' <summary>Der Absender, den die Seite mit ihren Ereignissen weitergibt: die Seite selbst.</summary>
    Private Function GetANO(ByVal sender As Object) As Object
        ' The sender argument is ignored. Every event forwarded this way carries the page itself
        ' as its source.
        Return Me
    End Function

    ''' <summary>Leert die Zeilen der Wechselrichterliste samt ihren eingebetteten Steuerelementen.</summary>
    Private Sub loescheListView()
        ' The embedded controls are removed first and the rows after. leereGui repeats the same
        ' two steps for the sub-distribution list.
        lvWechselrichter.RemoveAllEmbeddedControls()
        lvWechselrichter.Items.Clear()
    End Sub

    ''' <summary>Leert die Listen der Seite, wenn kein Anschlussplan da ist.</summary>
    Private Sub leereGui()
        ' Both lists end with no rows and no embedded controls. This serves the state where no
        ' connection plan exists.
        loescheListView()
        lvUnterverteilungen.RemoveAllEmbeddedControls()
        lvUnterverteilungen.Items.Clear()
    End Sub
#End Region

#Region "Meldungen"
    ' Die Teile der Seite melden Grenzüberschreitungen (Spannungsabfall, NA-Schutz) im Statusmonitor
    ' des Programms, unter zwei Namenspaaren: setErrorText/removeErrorText und MsgAdd/MsgDelete.
    Private Sub setErrorText(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        ' Passing Me files the message under this page. removeErrorText sends the same page with
        ' the same object, so a message set here is the one that removeErrorText takes away again.
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

    Private Sub removeErrorText(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Objekt)
    End Sub

    ''' <summary>
    ''' MsgAdd and MsgDelete only forward to the pair above. Both naming schemes therefore end in
    ''' the same two status monitor calls and can be mixed for the same message.
    ''' </summary>
    Private Sub MsgAdd(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        setErrorText(p_Objekt)
    End Sub

    Private Sub MsgDelete(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        removeErrorText(p_Objekt)
    End Sub
#End Region

    ''' <summary>Die Planungsvariante, deren AC-Anschlussplan die Seite zeigt: das Projekt.</summary>
    Private ReadOnly Property m_objPlanungsvariante As Projekt
        Get
            ' g_projekt is read on every access rather than once. After the project changes, the
            ' page sees the new one at once, and this returns Nothing whenever g_projekt is
            ' Nothing.
            Return g_projekt
        End Get
    End Property

End Class
End Namespace
