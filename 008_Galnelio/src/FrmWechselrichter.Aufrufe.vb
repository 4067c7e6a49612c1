Partial Public Class FrmWechselrichter

    ' Geschrieben nach den Aufrufern (FrmWechselrichter.4.vb).

    ''' <summary>Die Maske ist im Bearbeitungsmodus (Eingaben änderbar).</summary>
    Private m_Bearbeitungsmodus As Boolean

    Private Sub setzeBearbeitungsmodus(ByVal p_Bearbeiten As Boolean)
        m_Bearbeitungsmodus = p_Bearbeiten
    End Sub

    ''' <summary>Zeigt einen abgefangenen Fehler mit Titel und Text.</summary>
    Private Sub handleException(ByVal p_Exception As Exception, ByVal p_Titel As String, ByVal p_Text As String)
        System.Windows.Forms.MessageBox.Show(p_Text & vbNewLine & p_Exception.Message, p_Titel)
    End Sub

    ''' <summary>Die verborgenen Texte der Maske nach ihrer Nummer; entschlüsselt nichts.</summary>
    Private NotInheritable Class Localisation
        Public Shared Function get_I18NString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function
    End Class

End Class

Partial Public Class FrmWechselrichter

    ' Geschrieben nach den Aufrufern (PVscout/FrmWechselrichter.2.vb).

    ''' <summary>Der angemeldete Benutzer (der Windows-Benutzer), dem eine Kopie gehört.</summary>
    Private NotInheritable Class Functions
        Public Shared Function getCurrentBenutzer() As String
            Return Environment.UserName
        End Function
    End Class

    ''' <summary>Die Details des gewählten Wechselrichters, die die Maske zeigt.</summary>
    Private m_Details As String = String.Empty

    ''' <summary>
    ''' Geschrieben nach den Aufrufern (FrmWechselrichter.6.vb): die Liste der Lieferanten-Wechselrichter
    ''' ist die Kopierliste (lvListeCopy, Spalten aus initListViewCopy); sie wird nach dem Namen sortiert.
    ''' </summary>
    Private Sub initListViewMelvaTo()
        lvListeCopy.Sorting = SortOrder.Ascending
    End Sub

    ''' <summary>Ein Benutzer ist angemeldet, wenn der angemeldete (Windows-)Benutzer bekannt ist.</summary>
    Private ReadOnly Property BenutzerLoged As Boolean
        Get
            Return Not String.IsNullOrEmpty(Functions.getCurrentBenutzer())
        End Get
    End Property

    Private Sub zeigeDetails(ByVal p_Details As String)
        m_Details = If(p_Details, String.Empty)
    End Sub

End Class
