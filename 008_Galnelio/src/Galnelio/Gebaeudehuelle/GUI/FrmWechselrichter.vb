Namespace Galnelio.Gebaeudehuelle.GUI
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Turns an ID into the text passed to setStatus.
    ''' </summary>
    Private m_toString As FrmMain.delegateLanguageString


#Region "Check"
    ''' <summary>
    ''' Prüft, ob der maximale Ausgangsquerschnitt nicht kleiner als der minimale ist
    ''' - markiert das Feld und zeigt einen Hinweistext, wenn doch
    ''' </summary>
    ''' <returns>true wenn gültig</returns>
    Private Function checkMaxAusgangsQuerschnitt() As Boolean
        ' Equal values count as valid. This check colours only the max field, so the min field
        ' keeps its colour until checkMinAusgangsQuerschnitt runs.
        If Me.nudMinAusgangsQuerschnitt.Value <= Me.nudMaxAusgangsQuerschnitt.Value Then
            Me.nudMaxAusgangsQuerschnitt.BackColor = Color.White
            Return True
        Else
            Me.nudMaxAusgangsQuerschnitt.BackColor = Color.LightPink
            ' The hint is set only on failure. A later valid result does not clear it.
            Me.setStatus(m_toString(ID.FrmMain.Warngrenze))
            Return False
        End If
    End Function
    ''' <summary>
    ''' Prüft, ob der minimale Ausgangsquerschnitt nicht größer als der maximale ist
    ''' - markiert das Feld und zeigt einen Hinweistext, wenn doch
    ''' </summary>
    ''' <returns>true wenn gültig</returns>
    Private Function checkMinAusgangsQuerschnitt() As Boolean
        If Me.nudMinAusgangsQuerschnitt.Value <= Me.nudMaxAusgangsQuerschnitt.Value Then
            Me.nudMinAusgangsQuerschnitt.BackColor = Color.White
            Return True
        Else
            Me.nudMinAusgangsQuerschnitt.BackColor = Color.LightPink
            Me.setStatus(m_toString(ID.FrmMain.Warngrenze))
            Return False
        End If
    End Function
    ''' <summary>
    ''' Prüft die Namensangaben des Wechselrichters auf Vorhandensein
    ''' </summary>
    ''' <returns>true, wenn vorhanden</returns>
    ''' <remarks>Pflichteingabe</remarks>
    Private Function checkName() As Boolean
        Dim gueltig As Boolean = True
        ' Text made only of spaces counts as filled, because only null or empty is rejected.
        If String.IsNullOrEmpty(Me.tb_Hersteller.Text) Then
            Me.tb_Hersteller.BackColor = Color.LightPink
            gueltig = False
        Else
            Me.tb_Hersteller.BackColor = SystemColors.Window
        End If
        'Typnummer oder Bezeichnung muss angegeben sein
        If String.IsNullOrEmpty(Me.tb_TypNr.Text) AndAlso String.IsNullOrEmpty(Me.tb_Bezeichnung.Text) Then
            ' Inside this branch both fields are empty, so both get marked. One filled field is
            ' enough to pass.
            If String.IsNullOrEmpty(Me.tb_TypNr.Text) Then
                Me.tb_TypNr.BackColor = Color.LightPink
            End If
            If String.IsNullOrEmpty(Me.tb_Bezeichnung.Text) Then
                Me.tb_Bezeichnung.BackColor = Color.LightPink
            End If
            gueltig = False
        Else
            Me.tb_TypNr.BackColor = SystemColors.Window
            Me.tb_Bezeichnung.BackColor = SystemColors.Window
        End If
        If gueltig Then
            Me.tb_Hersteller.BackColor = SystemColors.Window
            Me.tb_TypNr.BackColor = SystemColors.Window
            Me.tb_Bezeichnung.BackColor = SystemColors.Window
        Else
            ' The hint is shown once, even when several fields are missing.
            Me.setStatus(m_toString(ID.FrmMain.Pflichtangabe))
        End If
        Return gueltig
    End Function

#End Region

End Class
End Namespace
