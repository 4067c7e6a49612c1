' Removes loan-condition variant rows from the form's repeater and handles the OK and Apply
' buttons. VariantDelete refuses to remove the last variant or one that is in use. Otherwise it
' hides the row's controls and queues them so the next deletion disposes them. It then removes the
' row's control list and its entry in m_Varianten at the same index, and renames and moves the
' later rows up. Both buttons save only after CheckKonditionen succeeds.
Imports Galnelio.Serialisation
Imports System.Collections.Generic

Imports Galnelio.Helper

Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

#Region "Repeater-Handling"

    Private Sub VariantDelete(ByVal sender As Object, ByVal e As System.EventArgs)

        'Prüfen ob nur eine Variante vorhanden ist
        If m_AnzahlVariante <= 1 Then
            Me.DisplayHelp(My.Resources.FehlermeldungenWirtschaftlichkeit.FrmWirtschaftlichkeit_016)
            Exit Sub
        End If

        ' The 1-based variant number is read from the button name from character 12 onward, so a
        ' trailing "3" selects index 2 in both lists.
        Dim CurrentVariante As Int32 = CInt(Mid(DirectCast(sender, Galnelio.Controls.ButtonLanguage).Name, 12))

        Dim tempCtrl As System.Windows.Forms.Control

        If TypeOf sender Is Galnelio.Controls.ButtonLanguage Then

            'Controls zum Entfernen wirklich entfernen
            For i As Int32 = m_ZuentfernendenControls.Count - 1 To 0 Step -1
                Info.removeInfo(m_ZuentfernendenControls(i))
                m_ZuentfernendenControls(i).Dispose()
                m_ZuentfernendenControls.RemoveAt(i)
            Next

            'Prüfen ob die Variante gelöscht werden darf
            If Me.IstVarianteBenutzt(CurrentVariante) Then
                Me.DisplayHelp(My.Resources.FehlermeldungenWirtschaftlichkeit.FrmWirtschaftlichkeit_017)
                Exit Sub
            End If

            'Controls verstecken und zum Entfernen aufführen
            For i As Int32 = 0 To m_VariantenControls(CurrentVariante - 1).Count - 1
                m_VariantenControls(CurrentVariante - 1)(i).Visible = False
                m_ZuentfernendenControls.Add(m_VariantenControls(CurrentVariante - 1)(i))
            Next

            'Repeatercontrolliste entfernen
            m_VariantenControls.RemoveAt(CurrentVariante - 1)

            'Kgs. Varianten entfernen
            m_Varianten.RemoveAt(CurrentVariante - 1)

            'Controls aufrutschen
            For i As Int32 = CurrentVariante - 1 To m_VariantenControls.Count - 1
                For j As Int32 = 0 To m_VariantenControls(i).Count - 1
                    'Controls umbenennen
                    m_VariantenControls(i)(j).Name = m_VariantenControls(i)(j).Name.Replace(CStr(i + 2), CStr(i + 1))

                    'Position des Controls um eine Variante höher setzen
                    tempCtrl = m_VariantenControls(i)(j)
                    ' Each variant row is 28 pixels high, so moving a row up one slot subtracts
                    ' 28.
                    tempCtrl.Top = tempCtrl.Top - 28
                Next
            Next

            m_AnzahlVariante -= 1
        End If

    End Sub
#End Region

    Private Sub buOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.CheckKonditionen Then
            Call SaveKreditKonditionen()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub buUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Unlike OK, Apply saves but leaves the form open.
        If CheckKonditionen() Then Call SaveKreditKonditionen()
    End Sub

End Class
