Partial Public Class UserpartSavePictureMitVorschau

#Region "Variables"
    Private m_Picture As Bitmap
    Private m_Beschreibung As String
    Private m_Index As Integer
#End Region

#Region "Properties"
    ''' <summary>
    ''' Sichern- oder Rückgabe des Index
    ''' </summary>
    ''' <value>Neuer Index</value>
    ''' <returns>Index</returns>
    ''' <remarks></remarks>
    Public Property Index As Integer
        Get
            Return Me.m_Index
        End Get
        Set(ByVal value As Integer)
            Me.m_Index = value
        End Set
    End Property
    ''' <summary>
    ''' Sichern- oder Rückgabe des ToolTipTextes
    ''' </summary>
    ''' <value>Neuer ToolTipText</value>
    ''' <returns>ToolTipText</returns>
    ''' <remarks></remarks>
    Public Property ToolTipTextNummer() As String
        Set(ByVal s As String)
            Me.pbVorschau.ToolTipTextNummer = s
        End Set
        Get
            Return Me.pbVorschau.ToolTipTextNummer
        End Get
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Rückgabe des Pictures
    ''' </summary>
    ''' <returns>Bitmap-Objekt</returns>
    ''' <remarks></remarks>
    Public Function getPicture() As Bitmap
        Return Me.m_Picture
    End Function
    ''' <summary>
    ''' Rückgabe der Beschreibung
    ''' </summary>
    ''' <returns>Neuen Text</returns>
    ''' <remarks></remarks>
    Public Function getBeschreibung() As String
        If (Me.m_Beschreibung Is Nothing OrElse Me.m_Beschreibung = String.Empty) Then
            ' An empty or missing description falls back to the tile number, one above Index, so
            ' Index 2 yields "3".
            Return CType(Me.Index + 1, String)
        Else
            Return Me.m_Beschreibung
        End If
    End Function
    ''' <summary>
    ''' Sichern eines Pictures
    ''' </summary>
    ''' <param name="p_Picture">Bitmap-Objekt</param>
    ''' <remarks></remarks>
    Public Sub SavePicture(ByVal p_Picture As Bitmap)
        Me.m_Picture = p_Picture
        Me.pbVorschau.Image = Me.m_Picture
        ' The delete button is enabled only while a picture is held; passing Nothing clears the
        ' preview and disables it.
        If Me.m_Picture IsNot Nothing Then
            Me.btnDelete.Enabled = True
        Else
            Me.btnDelete.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Speichern der Beschreibung
    ''' </summary>
    ''' <param name="p_Beschreibung">Neuer Text</param>
    ''' <remarks></remarks>
    Public Sub SaveBeschreibung(ByVal p_Beschreibung As String)
        ' Nothing is accepted and also makes getBeschreibung fall back to the tile number.
        Me.m_Beschreibung = p_Beschreibung
        Me.tbBeschreibung.Text = Me.m_Beschreibung
    End Sub
    ''' <summary>
    ''' Entfernt die Beschreibung
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveBeschreibung()
        ' Empty text makes getBeschreibung fall back to the tile number.
        Me.m_Beschreibung = String.Empty
        Me.tbBeschreibung.Text = String.Empty
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Löschen des Pictures
    ''' </summary>
    ''' <param name="sender">Wer ist der Sender</param>
    ''' <param name="e">Crap für die alten Hasen, dass aber bitte nicht weg machen</param>
    ''' <remarks></remarks>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Picture and description are cleared together, so getBeschreibung then returns the tile
        ' number.
        Me.pbVorschau.Image = Nothing
        Me.m_Picture = Nothing
        Me.tbBeschreibung.Text = String.Empty
        Me.m_Beschreibung = String.Empty
        ' With nothing left to delete, the button stays disabled until SavePicture gets a picture.
        Me.btnDelete.Enabled = False
    End Sub
    ''' <summary>
    ''' Sichern des Textes
    ''' </summary>
    ''' <param name="sender">Wer ist der Sender</param>
    ''' <param name="e">Crap für die alten Hasen, dass aber bitte nicht weg machen</param>
    ''' <remarks></remarks>
    Private Sub tbBeschreibung_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
   Handles tbBeschreibung.LostFocus
        ' The field is updated only when the box loses focus, so text still being typed is not yet
        ' returned by getBeschreibung.
        Me.m_Beschreibung = Me.tbBeschreibung.Text
    End Sub
#End Region

End Class
