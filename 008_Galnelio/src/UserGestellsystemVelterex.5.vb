' Drives the UI state of a user control that implements IUserGestellsystemTyp. Two option buttons
' pick VarioSole or MetaSole and switch the panels, the Schnellauslegung settings and the
' Vorderkante input; the Schnellauslegung checkbox in turn decides whether pgKombination is
' visible. Choosing a topography clears every topography field, then enables only the inputs and
' brings forward the picture for that type. The VelterexLogin property reads login data from an
' XML file in the user data folder on first access and writes it back when a value is assigned.
' Switching tabs is gated by ModPVscout.checkTopologie, and a rail-length selection refreshes the
' availability info.
Option Strict Off
Option Explicit On

Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Acts only when the button becomes checked. The pbMetaSole handler likewise does nothing
    ''' while its own button is unchecked, so unchecking it here cannot start a loop between the two
    ''' handlers.
    ''' </summary>
    Private Sub pbVarioSole_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If pbVarioSole.Checked Then
            setVerfeinerungVisible(False)
            pbMetaSole.Checked = False
            p_MetaSole.Visible = False
            p_VarioSole.Visible = True
            ' A project in Schnellauslegung mode takes precedence over the frame type. Otherwise a
            ' Kreuzverbund frame leaves the choice to the user (unchecked, enabled), and any other
            ' type forces the checkbox on without changing its Enabled state.
            If ModPVscout.g_projekt.IstSchnellauslegung Then
                setSchnellauslegungAusProjekt()
            ElseIf comboGestellsystemtyp.SelectedItem = c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND Then
                cbSchnellauslegung.Checked = False
                cbSchnellauslegung.Enabled = True
                ucKreuzstababstandVorneHinten.Visible = True
            Else
                cbSchnellauslegung.Checked = True
                ucKreuzstababstandVorneHinten.Visible = False
            End If
            ' Always True inside this branch.
            udZweiterKreuzstabAbstandVorneLinks.Visible = pbVarioSole.Checked
            setMetaSoleOptionenVisible(False)
            setMetaSoleOptionenEnabled(False)
            udVorderkante.Visible = True
            lblVorderkante.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the VarioSole handler: it shows the refinement panel, forces Schnellauslegung on and
    ''' hides the Vorderkante input, which only the VarioSole branch shows.
    ''' </summary>
    Private Sub pbMetaSole_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If pbMetaSole.Checked Then
            setVerfeinerungVisible(True)
            pbVarioSole.Checked = False
            p_MetaSole.Visible = True
            p_VarioSole.Visible = False
            cbSchnellauslegung.Checked = True
            setMetaSoleOptionenVisible(True)
            setMetaSoleOptionenEnabled(True)
            udVorderkante.Visible = False
            lblVorderkante.Visible = False
        End If
    End Sub
    Private Sub setVerfeinerungVisible(ByVal p_Visible As Boolean)
        p_GKVerfeinerung.Visible = p_Visible
    End Sub
    ''' <summary>
    ''' Every selection starts from a blank slate, with values cleared, all three pictures shown and
    ''' the hint hidden; each case then sets which inputs are enabled and which picture is on top.
    ''' For example, TOPOLOGIE_1 enables Hoehe, Lu and HoeheZ, keeps Ld and AbstandX disabled, and
    ''' raises picTopographie1 above the other two. An item that matches no case leaves all pictures
    ''' visible and the Enabled states as they were before.
    ''' </summary>
    Private Sub comboTopographie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ResetTopographieValues()
        picTopographie2.Visible = True
        picTopographie1.Visible = True
        picTopographie3.Visible = True
        lblTopographieHinweis.Visible = False
        Select Case comboTopographie.SelectedItem
            ' No topography: every input is disabled and no picture is shown.
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_0
                udTopographieHoehe.Enabled = False
                udTopographieLaengeLu.Enabled = False
                udTopographieLaengeLd.Enabled = False
                udTopographieAbstandX.Enabled = False
                udTopographieHoeheZ.Enabled = False
                picTopographie2.Visible = False
                picTopographie1.Visible = False
                picTopographie3.Visible = False
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_1
                udTopographieHoehe.Enabled = True
                udTopographieLaengeLu.Enabled = True
                udTopographieLaengeLd.Enabled = False
                udTopographieAbstandX.Enabled = False
                udTopographieHoeheZ.Enabled = True
                picTopographie1.BringToFront()
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_2, Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_21, Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_22
                udTopographieHoehe.Enabled = True
                udTopographieLaengeLu.Enabled = True
                udTopographieLaengeLd.Enabled = True
                udTopographieAbstandX.Enabled = True
                udTopographieHoeheZ.Enabled = True
                picTopographie2.BringToFront()
            ' All inputs are disabled; only the third picture and the hint label are shown.
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_3
                udTopographieHoehe.Enabled = False
                udTopographieLaengeLu.Enabled = False
                udTopographieLaengeLd.Enabled = False
                udTopographieAbstandX.Enabled = False
                udTopographieHoeheZ.Enabled = False
                picTopographie3.BringToFront()
                lblTopographieHinweis.Visible = True
        End Select
    End Sub
    ''' <summary>
    ''' Clears the ud and txt fields alike and restores the default window background, so a colour
    ''' set on any field elsewhere does not survive a topography change.
    ''' </summary>
    Private Sub ResetTopographieValues()
        udTopographieHoehe.Text = String.Empty
        udTopographieHoehe.BackColor = SystemColors.Window
        udTopographieLaengeLu.Text = String.Empty
        udTopographieLaengeLu.BackColor = SystemColors.Window
        udTopographieLaengeLd.Text = String.Empty
        udTopographieLaengeLd.BackColor = SystemColors.Window
        udTopographieAbstandX.Text = String.Empty
        udTopographieAbstandX.BackColor = SystemColors.Window
        udTopographieHoeheZ.Text = String.Empty
        udTopographieHoeheZ.BackColor = SystemColors.Window
        txtTopographieNeigung.Text = String.Empty
        txtTopographieNeigung.BackColor = SystemColors.Window
        txtTopographieLaengeLe.Text = String.Empty
        txtTopographieLaengeLe.BackColor = SystemColors.Window
        txtTopographieBeiwertS.Text = String.Empty
        txtTopographieBeiwertS.BackColor = SystemColors.Window
        txtTopographieBeiwertCo.Text = String.Empty
        txtTopographieBeiwertCo.BackColor = SystemColors.Window
        txtTopographieGeschwindigkeitsdruck.Text = String.Empty
        txtTopographieGeschwindigkeitsdruck.BackColor = SystemColors.Window
        txtTopographieWindgeschwindigkeit.Text = String.Empty
        txtTopographieWindgeschwindigkeit.BackColor = SystemColors.Window
        txtTopographieTurbulenz.Text = String.Empty
        txtTopographieTurbulenz.BackColor = SystemColors.Window
        txtTopographieBeiwertCe.Text = String.Empty
        txtTopographieBeiwertCe.BackColor = SystemColors.Window
    End Sub
    ''' <summary>
    ''' pgKombination is visible exactly while Schnellauslegung is checked.
    ''' </summary>
    Private Sub cbSchnellauslegung_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbSchnellauslegung.Checked Then
            pgKombination.Visible = True
        Else
            pgKombination.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Gets or sets the velterex login data.
    ''' </summary>
    Public Property VelterexLogin As Galnelio.Kontakt.VelterexLogindaten
        Get
            ' Reads the file only while the field is Nothing; if it is still Nothing after the
            ' call, the next Get tries the file again.
            If m_VelterexLogin Is Nothing Then
                Galnelio.Helper.XML.Serialisation(Of Galnelio.Kontakt.VelterexLogindaten).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), m_VelterexLogin, Galnelio.Helper.XML.enumSerialisationType.VelterexLogindaten, False)
            End If
            Return m_VelterexLogin
        End Get
        Set(value As Galnelio.Kontakt.VelterexLogindaten)
            m_VelterexLogin = value
            ' Assigning Nothing clears the cached value without writing anything, so the following
            ' Get reads the stored file again.
            If m_VelterexLogin IsNot Nothing Then
                Galnelio.Helper.XML.Serialisation(Of Galnelio.Kontakt.VelterexLogindaten).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), m_VelterexLogin, Galnelio.Helper.XML.enumSerialisationType.VelterexLogindaten, False)
            End If
        End Set
    End Property

    Private Sub userRegisterkarten_SelectedIndexChangedRegister(ByVal p_sender As Object, ByVal p_selectedIndex As String)

        ' Leaving for any tab other than p_Gsys runs checkTopologie first; only a
        ' passing check then selects p_Gsys, and a failing check selects nothing here.
        If p_selectedIndex <> p_Gsys.Text Then

            Dim isPlausibel As Boolean = False

            ' The check runs against this control instance.
            If ModPVscout.checkTopologie(Me) Then

                isPlausibel = True

            End If

            If isPlausibel Then

                userRegisterkarten.SelectRegister(p_Gsys.Text)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Each rail-length change refreshes the availability info through
    ''' setzeInfoSchienenverfuegbarkeit.
    ''' </summary>
    Private Sub comboSchienenLaenge3200_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        setzeInfoSchienenverfuegbarkeit()
    End Sub
End Class
