Public Partial Class AssistentAusgabeSeriennummer

    '''####################################################################################
    '''' <summary>Startschritte nach dem Aufruf von Show() auf dieser Instanz.</summary>
    '''' <remarks>Diese Methode wird vor der ersten Anzeige des Steuerelements aufgerufen.
    '''' Hier können daher noch Initialisierungen durchgeführt bzw. auf die Inhalte anderer
    '''' Steuerelemente zugegriffen werden, ohne dass sie auf dem Formular dargestell werden.</remarks>
    Public Overrides Sub activate(ByVal p_Headline As String,
                                  ByVal p_HeadlineStatus As enumHeadlineStatus,
                                  ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)

        MyBase.activate(p_Headline,
                        p_HeadlineStatus,
                        p_funcGetText)

        ' The saved number is loaded and the next-step state set only when this step sits in
        ' FrmAktivierungsAssistent. Any other parent leaves the text box as it is.
        If TypeOf ParentForm Is FrmAktivierungsAssistent Then
            'zuvor eingetragene Seriennummer aus dem Registry laden
            tbSeriennummer.Text = CType(ParentForm, FrmAktivierungsAssistent).getSeriennummer
            ' Selecting the loaded number lets the user's first keystroke replace it.
            tbSeriennummer.SelectAll()
            tbSeriennummer.Focus()

            doAllowNextStep(Me,
                            New EventArgs)
        End If

        ' The captions are set on every activation, whatever the parent form is.
        labSeriennummer.Text = p_funcGetText(STEXT_LBL_SERIENNUMMER)
        labSeriennummerHinweis.Text = p_funcGetText(STEXT_LBL_SERIENNUMMER_HINWEIS)
        cbSeriennummerSpeichern.Text = p_funcGetText(STEXT_CB_SERIENNUMMER_SPEICHERN)
        Headline = p_funcGetText(STEXT_HEADLINE)
    End Sub

    '''####################################################################################
    '''' <summary>Prüft ob der nächste Schritt gezeigt werden darf.</summary>
    '''' <returns>true - wenn der nächste Schritt gezeigt werden darf, ansonsten false</returns>
    '''' <remarks>Diese Methode kann von der Instanz genutzt werden um zu prüfen ob der Benutzer
    '''' alle Pflichten auf diesem Schnitt ererfüllt hat.</remarks>
    Public Overrides Function checkAllowNextStep() As Boolean

        ' Whitespace-only text counts as an entered serial number here.
        If Not String.IsNullOrEmpty(tbSeriennummer.Text) Then
            If tbSeriennummer.Text.Length > 0 Then
                doAllowNextStep(Me,
                                New EventArgs)
                Return True
            End If
        End If

        ' Reached for null or empty text. The next step is disabled and False returned.
        doNotAllowNextStep(Me,
                           New EventArgs)
        Return False
    End Function

#Region " Next-Step-Property "

    Private m_NextAssistentBase As AssistentBase
    Public Property NextAssistentBase As AssistentBase
        Get
            Return Me.m_NextAssistentBase
        End Get
        Set(value As AssistentBase)
            Me.m_NextAssistentBase = value
        End Set
    End Property

#End Region

End Class
