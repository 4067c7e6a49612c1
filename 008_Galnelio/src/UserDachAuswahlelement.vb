Imports Galnelio.Sprache

Public Class UserDachAuswahlelement
#Region "Events"

    ''' <summary>
    ''' event called when delete button has been clicked
    ''' </summary>
    ''' <param name="sender">object that throws the event</param>
    Public Event DeleteRoof(ByVal sender As UserDachAuswahlelement)

    ''' <summary>
    ''' event called when copy button has been clicked
    ''' </summary>
    ''' <param name="sender">object that throws the event</param>
    Public Event CopyRoof(ByVal sender As UserDachAuswahlelement)

    ''' <summary>
    ''' event called when edit button has been clicked
    ''' </summary>
    ''' <param name="sender">object that throws the event</param>
    Public Event EditRoof(ByVal sender As UserDachAuswahlelement)

    ''' <summary>
    ''' event called when content of roof object should be copied in gui
    ''' </summary>
    ''' <param name="sender">object that throws the event</param>
    Public Event ShowRoof(ByVal sender As UserDachAuswahlelement)

    ''' <summary>
    ''' event called when content of gui should be copied into roof object
    ''' </summary>
    ''' <param name="sender">object that throws the event</param>
    Public Event AktualiseRoof(ByVal sender As UserDachAuswahlelement)

#End Region

#Region "Tooltips"

    Private ttCopy As ToolTip
    Private ttEdit As ToolTip
    Private ttDelete As ToolTip
    Private ttDach As ToolTip

#End Region

#Region "Properties"

    Dim m_roof As Galnelio.Dachzeichnung.Data.Dachzeichnung
    ''' <summary>
    ''' the roof object connected to the user control
    ''' </summary>
    Public ReadOnly Property roof As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Get
            Return m_roof
        End Get
    End Property

#End Region

#Region "Funktionen"

    ''' <summary>
    ''' creates a new dachfläche with the connected roof object
    ''' </summary>
    ''' <param name="p_roof">the roof object that should be handled by this object</param>
    Public Sub setValues(ByVal p_roof As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        ' p_roof must not be Nothing; every following line dereferences it.
        m_roof = p_roof
        ' The bitmap is requested one pixel smaller than the picture box. At the designer size of
        ' 181x150 this asks for 180x149.
        pbRoof.Image = m_roof.getBitmap(pbRoof.Width - 1, pbRoof.Height - 1)
        txtName.Text = m_roof.Name
        lblNeigungValue.Text = CStr(m_roof.DachNeigung_grad) & Galnelio.Sprache.Sprache.getText("")
        lblAusrichtungValue.Text = CStr(m_roof.Ausrichtung_grad) & Galnelio.Sprache.Sprache.getText("")
        If m_roof.PVModul Is Nothing Then
            lblModulValue.Text = ""
        ElseIf (m_roof.PVModul.Hersteller & ", " & m_roof.PVModul.Typ).Length <= 45 Then
            lblModulValue.Text = m_roof.PVModul.Hersteller & ", " & m_roof.PVModul.Typ
        ElseIf m_roof.PVModul.Hersteller.Length >= m_roof.PVModul.Typ.Length Then
            lblModulValue.Text = m_roof.PVModul.Hersteller.Substring(0, Math.Min(m_roof.PVModul.Hersteller.Length - 1, 15)) & "" & m_roof.PVModul.Typ
        Else
            lblModulValue.Text = m_roof.PVModul.Hersteller & ", " & m_roof.PVModul.Typ.Substring(0, Math.Min(m_roof.PVModul.Typ.Length - 1, 15)) & ""
        End If
        lblModulanzahlValue.Text = CStr(m_roof.getAnzahlModule)
        Me.Name = Me.Name & p_roof.ID.ToString()
        ' Tag carries the roof ID, alongside the ID appended to Name.
        Tag = p_roof.ID
    End Sub

#End Region

#Region "Eventhändler"

    Private Sub pbRoof_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRoof.Click
        ' Handlers receive this control and reach the roof through its roof property.
        RaiseEvent ShowRoof(Me)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        RaiseEvent EditRoof(Me)
    End Sub

    Private Sub btnEdit_Hover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.MouseHover
        ttEdit.SetToolTip(btnEdit, Galnelio.Sprache.Sprache.getText("1303"))
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RaiseEvent DeleteRoof(Me)
    End Sub

    Private Sub btnDelete_Hover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.MouseHover
        ttDelete.SetToolTip(btnDelete, Galnelio.Sprache.Sprache.getText("713"))
    End Sub


    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        RaiseEvent CopyRoof(Me)
    End Sub

    Private Sub btnCopy_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.MouseHover
        ttCopy.SetToolTip(btnCopy, Galnelio.Sprache.Sprache.getText("60926"))
    End Sub
    ''' <summary>
    ''' aktualise the name in the gui and the roof object
    ''' </summary>
    ''' <param name="p_sender">the object that throws the event</param>
    ''' <param name="p_e">all event parameters</param>
    Private Sub txtName_Leave(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles txtName.Leave
        ' An empty box is left empty and the roof keeps its old name.
        If String.IsNullOrEmpty(txtName.Text) Then
            Exit Sub
        End If

        ' The list includes this roof itself, so leaving with the name unchanged restores the same
        ' text and raises no AktualiseRoof.
        For Each rf As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.getDaecher
            If rf.Name = txtName.Text Then
                ' A name already used by any roof is refused by restoring the stored name; the
                ' roof object is not touched.
                txtName.Text = roof.Name
                Exit Sub
            End If
        Next
        roof.Name = txtName.Text
        RaiseEvent AktualiseRoof(Me)
    End Sub

    Private Sub pbRoof_Hover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRoof.MouseHover
        ttDach.SetToolTip(pbRoof, Galnelio.Sprache.Sprache.getText("713"))
    End Sub


#End Region

End Class
