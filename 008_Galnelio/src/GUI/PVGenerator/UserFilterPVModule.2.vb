' Fills and reads the filter settings of a user control that narrows the PV module database. On
' activation it loads the frame, manufacturer and database combo boxes from the module database
' and raises two events: one asks whether user modules exist, and one hands out m_LastFilter with
' schreibeWerteAufGui as a callback. It then clears m_LastFilter. On deactivation it stores either
' a saved filter or the current GUI values in m_LastFilter, ready for the next activation. doPaint
' draws a separator line, and setAnzahlModule shows the match count and switches the status
' monitor entry.
Imports Infragistics.Win.UltraWinChart
Imports Galnelio.Artikel
Imports Galnelio.Besitzer
Imports Galnelio.Berechnung
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Interface.Data
Imports Galnelio.Interface.Graphics
Imports Galnelio.Lastberechnung
Imports Galnelio.Lizenz
Imports Galnelio.Navigation
Imports Galnelio.PVGenerator
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Galnelio.Verschattung

Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule : Inherits Galnelio.UserControl : Implements IControlUserMainFrame, IReloadable

#Region "Events"

#End Region
#Region "daten"

#End Region

#Region "control methods"


    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        Me.BackColor = SystemColors.Control
        Me.Visible = True

        Dim modlist As Galnelio.Artikel.PVModul() = ModPVscout.getPVModulDatabase.ToArray()

        cmbRahmen.Items.Clear()

        Dim l_rahmen As PVModulrahmen()

        l_rahmen = Galnelio.PVGenerator.FilterPVModule.getPVModulrahmen(modlist)

        For i As Integer = 0 To l_rahmen.GetLength(0) - 1

            If Not l_rahmen(i) = PVModulrahmen.UNBEKANNT Then
                cmbRahmen.Items.Add(l_rahmen(i))
            End If
        Next

        If cmbRahmen.Items.Count > 0 Then
            cmbRahmen.SelectedIndex = 0
        End If

        If modlist IsNot Nothing Then

            cmbHersteller.Items.Clear()

            ' The Hashtable serves only as a set of manufacturers already seen, so each name is
            ' added once, in first-seen order. For example, modules from A, B and A give the items
            ' A and B.
            Dim modulratio As New Hashtable

            For Each modul As Galnelio.Artikel.PVModul In modlist

                If Not String.IsNullOrEmpty(modul.getHersteller) Then

                    If Not modul.getHersteller = "" Then

                        If Not modulratio.Contains(modul.getHersteller) Then

                            modulratio.Add(modul.getHersteller, Nothing)
                            cmbHersteller.Items.Add(modul.getHersteller)

                        End If

                    End If

                End If

            Next

            If cmbHersteller.SelectedIndex = -1 And cmbHersteller.Items.Count > 0 Then
                cmbHersteller.SelectedIndex = 0
            End If

        End If

        Dim benutzerModuleVorhanden As Boolean
        ' The flag defaults to True, so if no handler changes it, the full list of database types
        ' is offered.
        benutzerModuleVorhanden = True

        RaiseEvent SindBenutzerPVModuleVorhanden(Me, New System.EventArgs(), benutzerModuleVorhanden)

        cmbDatenbank.Items.Clear()

        ' With user modules, every database type is listed, plus PVFORUM when the forum is active.
        ' Without them, only PVFORUM and ALLE are offered, and if the forum is also inactive the
        ' database selection is hidden entirely.
        If benutzerModuleVorhanden Then

            For Each db As Datenbank In Galnelio.Typ.Datenbank.getDatenbankTyp()
                cmbDatenbank.Items.Add(db)
            Next

            If ModPVscout.isPVForumAktiv Then
                cmbDatenbank.Items.Add(Datenbank.PVFORUM)
            End If

            cmbDatenbank.SelectedIndex = 0

        Else

            If ModPVscout.isPVForumAktiv Then
                cmbDatenbank.Items.Add(Datenbank.PVFORUM)
                cmbDatenbank.Items.Add(Datenbank.ALLE)
                cmbDatenbank.SelectedIndex = 0
            Else
                lblDatenbank.Visible = False
                cmbDatenbank.Visible = False
            End If

        End If

        ' The yes/no selector is filled and preset to yes, but stays hidden and disabled with its
        ' checkbox unchecked.
        cmbEntscheidung.Items.Clear()
        cmbEntscheidung.Items.Add(Entscheidung.JA)
        cmbEntscheidung.Items.Add(Entscheidung.NEIN)
        cmbEntscheidung.SelectedIndex = 0
        cmbEntscheidung.Enabled = False
        cmbEntscheidung.Visible = False

        chkEntscheidung.Visible = False
        chkEntscheidung.Checked = False

        If chkEntscheidung.Checked Then
            cmbEntscheidung.Enabled = True
        Else
            cmbEntscheidung.Enabled = False
        End If

        ' This runs after all combo boxes are filled, so values written back through
        ' schreibeWerteAufGui can match existing items.
        RaiseEvent FilterPVModuleEinstellungenHolen(Me, m_LastFilter, AddressOf schreibeWerteAufGui)

        If grpErweitert.Checked Then
            grpErweitert.Show()
            grpErweitert.Height = 300
        End If

        ' The filter is handed out only once. setDeaktiv sets it again when the control is left.
        m_LastFilter = Nothing

    End Sub

    ''' <summary>
    ''' Setzt das Kontrollelement auf deaktiv.
    ''' </summary>
    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv

        ' If saving is on but no list entry is selected, m_LastFilter is left as it was, which is
        ' Nothing after setAktiv. A saved filter is looked up under the control's name, not under
        ' the selected entry.
        If chkFilterSpeichern.Checked Then
            If lstFilter.SelectedIndex <> -1 Then
                If lstFilter.Items.Count > 0 Then
                    m_LastFilter = CType(m_GespeicherteFilter.getFilter(Me.Name), Galnelio.PVGenerator.FilterPVModule)
                End If
            End If
        Else
            m_LastFilter = getFilterVonGUI()
        End If

        Me.Visible = False
    End Sub

    ''' <summary>
    ''' gibt zurück ob das Kontrollelement verlassen werden darf. (keine speicherung)
    ''' </summary>
    ''' <returns></returns>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

        ' Leaving the control is never blocked, because nothing needs saving.
        Return True

    End Function

    ''' <summary>
    ''' Gibt die Beschreibungstext des Kontrollelement zurück, der Anstelle des Logo angezeigt wird.
    ''' </summary>
    ''' <returns></returns>
    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription

        Return StatusMonitor.Message.DESCGENERATORDATEN

    End Function

    ''' <summary>
    ''' Aktualisiert die Eigenschaften/Attribute des Kontrollelements.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe

    End Sub

    ''' <summary>
    ''' Speichert die Eigenschaften/Attribute des Kontrollelements.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe

    End Sub

    ''' <summary>
    ''' Setzt die Eigenschaften/Attribute des Kontrollelements auf Standardwerte.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

    End Sub

#End Region

#Region "Eventmethods"

    ''' <summary>
    ''' überschreiben des Paint-Ereignisses für Grafik
    ''' </summary>
    Public Sub doPaint()

        Me.SuspendLayout()

        ' The line is drawn into a new bitmap the size of the control. With width 400 and m_offset
        ' 10, it runs from x=10 to x=390 at y=0.
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)

        Using p As New Pen(SystemColors.ControlDark)
            g.DrawLine(p, m_offset, 0, Me.Width - m_offset, 0)
        End Using
        g.Dispose()

        ' The old background is disposed only after the new one is assigned, so the control never
        ' shows a disposed image and old bitmaps do not pile up.
        Dim altesBild As Image = Me.BackgroundImage
        Me.BackgroundImage = bmp
        If altesBild IsNot Nothing Then altesBild.Dispose()

        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Public Sub setAnzahlModule(ByVal p_count As Integer)

        ' A positive count registers the status monitor entry for p_statusObj. Zero or a negative
        ' count resets it.
        If p_count > 0 Then

            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_statusObj)

        Else

            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_statusObj)

        End If

        lblAnzahlModule.Text = CStr(p_count)

    End Sub


End Class
End Namespace
