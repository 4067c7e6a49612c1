' Lays out one entry of a design list as a user control: it binds a wiring configuration and an
' optional storage unit, shows an inverter/module title, and manages tooltips and picture-box
' context menus. setVerschaltung must run before the first setTitle overload, because that
' overload reads the stored m_Verschaltung and m_Speicher rather than taking them as arguments.
' unsetVerschaltung undoes the binding and the context menus.
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Translation

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl


    Public Overridable Sub setVerschaltung(ByRef p_Verschaltung As Verschaltung, p_Speicher As Galnelio.Artikel.PvSpeicher, p_KombinationMitWrUndIntegriertenSpeicher As Boolean)

        Me.m_Verschaltung = Nothing
        Me.m_Verschaltung = p_Verschaltung

        m_KombinationMitWrUndIntegriertenSpeicher = p_KombinationMitWrUndIntegriertenSpeicher
        m_Speicher = Nothing
        m_Speicher = p_Speicher

        ' The storage label text depends on whether a storage exists and its Anzahl equals the
        ' configuration's Anzahl; setTitle uses the same match to decide whether to append the
        ' storage to the title.
        If Me.m_Speicher Is Nothing OrElse Me.m_Verschaltung.Anzahl <> Me.m_Speicher.Anzahl Then
            TranslateMessage(Me.lblSpeicher, "STR_MODUL_COMBINATION_CONTAINS_NO_ACCU")
        Else
            TranslateMessage(Me.lblSpeicher, "STR_NO_VERSCHALTUNG_SELECTED")
        End If

        With Me.m_Verschaltung
            For Each item As Anschlussklemme.Data In .ArrAnschlussklemmen.ArrAnschlussklemmen
                If item Is Nothing Then
                    Continue For
                End If
                ' Adds strings times modules per string for each non-empty terminal to
                ' m_anzModule, e.g. 2 strings of 10 modules adds 20.
                m_anzModule += item.AnzStrings * item.AnzModuleProString
            Next

            ' Only direct child PictureBoxes get the context menu and hand cursor; controls nested
            ' in containers are not visited.
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is Windows.Forms.PictureBox Then
                    With DirectCast(ctrl, Windows.Forms.PictureBox)
                        .ContextMenu = Me.m_menuItems
                        .Cursor = Cursors.Hand
                    End With
                End If
            Next
        End With

    End Sub


    Public Sub unsetVerschaltung()
        m_Verschaltung = Nothing
        m_AnzahlVerschaltung = 0
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is Windows.Forms.PictureBox Then
                With DirectCast(ctrl, Windows.Forms.PictureBox)
                    ' Only the context menu is removed here; the hand cursor set in
                    ' setVerschaltung stays.
                    .ContextMenu = Nothing
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any exception, including one from m_Verschaltung still being Nothing, is caught and reported
    ''' only by a generic message box.
    ''' </summary>
    Public Sub setTitle(p_str As String, p_anzahlVerschaltung As Integer, p_numKombination As Integer, p_VerschaltungsNummer As Integer)
        Try
            Me.m_AnzahlVerschaltung = p_anzahlVerschaltung

            lblAnzahlVerschaltungen.Text = NUMBERFORMAT.FormatString(p_anzahlVerschaltung)
            Me.LblItem22_Spalte.Text = p_str

            m_verschaltungsNummer = p_VerschaltungsNummer
            m_KombinationNummer = p_numKombination

            Dim moduleList As New List(Of PVModul)

            For Each item As Anschlussklemme.Data In m_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen
                ' Contains dedupes modules by equality, so a module used on several terminals
                ' appears once in the title.
                If item Is Nothing OrElse moduleList.Contains(item.Modul) Then
                    Continue For
                End If

                If item.Modul Is Nothing Then
                    Continue For
                End If

                moduleList.Add(item.Modul)
            Next

            Dim title As String = String.Empty
            For Each modul As PVModul In moduleList
                title = title & modul.Name & " " & modul.Pmpp_W & " "
            Next


            Me.ucl_ModulVerschaltung.Text = title

            Dim posinten1 = m_Verschaltung.Wechselrichter.Hersteller
            Dim posinten2 = m_Verschaltung.Wechselrichter.Name

            ' A manufacturer longer than 12 characters is cut to its first 10 plus "...", so a
            ' 15-character name becomes 13 characters; the inverter name follows the same rule
            ' with 20 and 18.
            If posinten1.Length > 12 Then
                posinten1 = String.Concat(posinten1.Substring(0, 10), "...")
            End If

            If posinten2.Length > 20 Then
                posinten2 = String.Concat(posinten2.Substring(0, 18), "...")
            End If

            Me.lblTitle.Text = String.Concat(posinten1, " ", posinten2)

            If Not m_Speicher Is Nothing AndAlso _
             m_Verschaltung.Anzahl = m_Speicher.Anzahl Then
                Me.lblTitle.Text = String.Concat(posinten1, " ", posinten2, " - ", m_Speicher.ToString, "")
            End If

            ' A new ToolTip is created on every call rather than reusing one of the m_tt fields.
            Me.setToolTip(New ToolTip, lblTitle, lblTitle.Text)
            Me.updateToolTips()

        Catch ex As Exception
            MessageBox.Show("Fehler in der Auslegung")
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other overload it takes the configuration as an argument, marks the combination
    ''' number as -1, does not truncate, puts the name before the manufacturer and leaves
    ''' lblAnzahlVerschaltungen and the other tooltips untouched.
    ''' </summary>
    Public Sub setTitle(p_str As String, p_anzahlVerschaltung As Integer, p_Verschaltung As Verschaltung, p_VerschaltungsNummer As Integer)
        Try

            With Me
                .m_AnzahlVerschaltung = p_anzahlVerschaltung

                .LblItem22_Spalte.Text = p_str

                .m_verschaltungsNummer = p_VerschaltungsNummer
                .m_KombinationNummer = -1

                Dim moduleList As New List(Of PVModul)

                For Each item As Anschlussklemme.Data In p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen
                    If item Is Nothing OrElse moduleList.Contains(item.Modul) Then
                        Continue For
                    End If
                    moduleList.Add(item.Modul)
                Next

                Dim title As String = String.Empty
                For Each modul As PVModul In moduleList
                    title = title & modul.Name & " " & modul.Pmpp_W & " "
                Next


                Me.ucl_ModulVerschaltung.Text = title
                .lblTitle.Text = String.Concat(p_Verschaltung.Wechselrichter.Name, " - ", p_Verschaltung.Wechselrichter.Hersteller, "")

                Me.setToolTip(New ToolTip, .lblTitle, .lblTitle.Text)

            End With


        Catch ex As Exception
            MessageBox.Show("Fehler in der Auslegung")
        End Try
    End Sub

    Public Sub resetTitle()
        With Me
            .LblItem22_Spalte.Text = String.Empty
            .lblTitle.Text = String.Empty
        End With
    End Sub


    Protected Sub setToolTip(tt As ToolTip, p_ttobj As Object, p_str As String)
        ' Delays are in milliseconds: the tip stays 10 s, appears after 0.5 s and reappears after
        ' 0.2 s; ShowAlways shows it even when the form is inactive.
        tt.AutoPopDelay = 10000
        tt.InitialDelay = 500
        tt.ReshowDelay = 200
        tt.ShowAlways = True
        tt.IsBalloon = True
        ' DirectCast throws InvalidCastException if p_ttobj is not a Control.
        tt.SetToolTip(DirectCast(p_ttobj, Control), p_str)
    End Sub

    Protected Sub resetTooltip()

        ' Clears every association from each of the eleven ToolTip fields without replacing the
        ' fields themselves.
        Me.m_tt0.RemoveAll()
        Me.m_tt01.RemoveAll()
        Me.m_tt1.RemoveAll()
        Me.m_tt12.RemoveAll()
        Me.m_tt2.RemoveAll()
        Me.m_tt23.RemoveAll()
        Me.m_tt3.RemoveAll()
        Me.m_tt34.RemoveAll()
        Me.m_tt4.RemoveAll()
        Me.m_tt45.RemoveAll()
        Me.m_tt5.RemoveAll()

    End Sub

    ''' <summary>
    ''' Because p_tt is ByRef, a Nothing variable in the caller receives a fresh ToolTip; an
    ''' existing one is only emptied.
    ''' </summary>
    Protected Sub RemoveToolTip(ByRef p_tt As Windows.Forms.ToolTip)
        If p_tt Is Nothing Then
            p_tt = New Windows.Forms.ToolTip
        Else
            p_tt.RemoveAll()
        End If
    End Sub


End Class
End Namespace
