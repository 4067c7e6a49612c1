' Validates the Modulverteiler edit form and checks the user's Modulverteiler list for duplicates,
' marking problems by turning three labels red. checkName needs a Bezeichnung text and at least
' one of Typ or Herstellername. testeObModulverteilerSchonVorhandenIst compares by Name plus the
' German or English description. existiertModulverteilerName and existiertModulverteilerId compare
' by Bezeichnung text or by ID, and two wrapper functions forward to them. fillListViews refreshes
' the overview, import/export and copy list views in that order.
Imports Galnelio.Artikel

Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

#Region "Methods"

#Region "CheckName"

    '' Tests, if the given Modulverteiler is already in the user's list.
    Private Function testeObModulverteilerSchonVorhandenIst(p_BenutzerModul As Modulverteiler) As Boolean
        Dim tmpListModulverteiler As Modulverteiler
        Dim istDoppelt As Boolean = False

        ' A Nothing or empty list counts as no duplicate; the labels are still reset to black
        ' below if the edit panel is visible.
        If m_ModulverteilerListBenutzer IsNot Nothing AndAlso
            m_ModulverteilerListBenutzer.Count > 0 Then
            For Each tmpListModulverteiler In m_ModulverteilerListBenutzer
                ' Debug.Print runs only in builds with DEBUG defined, so these trace lines do not
                ' affect the result.
                Call Debug.Print(tmpListModulverteiler.Name & ": " & p_BenutzerModul.Name)
                Call Debug.Print(tmpListModulverteiler.Bezeichnung.Beschreibung_de_DE & ": " & p_BenutzerModul.Bezeichnung.ToString())
                Call Debug.Print(tmpListModulverteiler.Bezeichnung.Beschreibung_en_GB & ": " & p_BenutzerModul.Bezeichnung.ToString())
                ' String.Equals is ordinal and case-sensitive. For example, Name "A" with
                ' description "Verteiler" matches a candidate whose Bezeichnung text is
                ' "Verteiler", but not one whose text is "verteiler". The loop does not stop after
                ' a match; once istDoppelt is True it stays True.
                If String.Equals(tmpListModulverteiler.Name, p_BenutzerModul.Name) Then
                    If String.Equals(tmpListModulverteiler.Bezeichnung.Beschreibung_de_DE, p_BenutzerModul.Bezeichnung.ToString()) Then
                        istDoppelt = True
                    ElseIf String.Equals(tmpListModulverteiler.Bezeichnung.Beschreibung_en_GB, p_BenutzerModul.Bezeichnung.ToString()) Then
                        istDoppelt = True
                    End If
                End If
            Next
        End If

        If istDoppelt Then
            ' Labels and status change only while pEdit exists and is visible, so a check made
            ' with the panel hidden just returns the result.
            If Me.pEdit IsNot Nothing AndAlso Me.pEdit.Visible Then
                Call Me.setStatus(m_toString(""))
                Call Me.setErrorModulBereitsVorhanden()
            End If
        ElseIf Me.pEdit IsNot Nothing AndAlso Me.pEdit.Visible Then
            Call Me.resetStatus()
            Call Me.resetErrorModulBereitsVorhanden()
        End If

        Return istDoppelt
    End Function

    Private Sub setErrorModulBereitsVorhanden()
        Me.lab_ModulName_extern.ForeColor = Color.Red
        Me.lab_ModulNameBezeichnung_extern.ForeColor = Color.Red
        Me.lab_ModulBezeichnung_extern.ForeColor = Color.Red
    End Sub

    Private Sub resetErrorModulBereitsVorhanden()
        Me.lab_ModulName_extern.ForeColor = Color.Black
        Me.lab_ModulNameBezeichnung_extern.ForeColor = Color.Black
        Me.lab_ModulBezeichnung_extern.ForeColor = Color.Black
    End Sub

    Private Sub fillListViews()
        Call Me.fillListViewOverview()
        Call Me.fillListViewImportExport()
        Call Me.fillListViewCopy()
    End Sub

    Private Function checkName() As Boolean
        Dim istOK As Boolean = True

        If String.IsNullOrEmpty(Me.txtBezeichnung.Text) Then
            Me.lab_ModulName_extern.ForeColor = Color.Red
            istOK = False
        Else
            Me.lab_ModulName_extern.ForeColor = Color.Black
        End If

        ' This branch runs only when both fields are empty, so both inner tests hold and both
        ' labels turn red. For example, Typ "" and Herstellername "X" go to the Else branch and
        ' reset both labels to black.
        If String.IsNullOrEmpty(Me.txtTyp.Text) AndAlso
            String.IsNullOrEmpty(Me.txtHerstellername.Text) Then
            If String.IsNullOrEmpty(Me.txtTyp.Text) Then
                Me.lab_ModulNameBezeichnung_extern.ForeColor = Color.Red
            End If
            If String.IsNullOrEmpty(Me.txtHerstellername.Text) Then
                Me.lab_ModulBezeichnung_extern.ForeColor = Color.Red
            End If
            If String.IsNullOrEmpty(Me.txtTyp.Text) AndAlso
                String.IsNullOrEmpty(Me.txtHerstellername.Text) Then
                istOK = False
            End If
        Else
            Me.lab_ModulBezeichnung_extern.ForeColor = Color.Black
            Me.lab_ModulNameBezeichnung_extern.ForeColor = Color.Black
        End If

        ' On success all three labels return to black, which also clears any red left by the
        ' duplicate check.
        If istOK Then
            Me.lab_ModulName_extern.ForeColor = Color.Black
            Me.lab_ModulNameBezeichnung_extern.ForeColor = Color.Black
            Me.lab_ModulBezeichnung_extern.ForeColor = Color.Black
        Else
            Call Me.setStatus(m_toString(""))
        End If
        Return istOK
    End Function

    ''' <summary>
    ''' True, wenn ein anderer Modulverteiler der Benutzerliste dieselbe Bezeichnung trägt
    ''' (die Kopie wird dann umbenannt, bis sie eindeutig ist).
    ''' </summary>
    Private Function existiertModulverteilerName(ByVal p_Modulverteiler As Modulverteiler) As Boolean
        If m_ModulverteilerListBenutzer Is Nothing Then Return False
        For Each tmpModulverteiler As Modulverteiler In m_ModulverteilerListBenutzer
            ' Reference inequality keeps an item from matching itself. Unlike the duplicate check
            ' above, Name is ignored and only the Bezeichnung text is compared.
            If tmpModulverteiler IsNot p_Modulverteiler AndAlso String.Equals(tmpModulverteiler.Bezeichnung.ToString(), p_Modulverteiler.Bezeichnung.ToString()) Then Return True
        Next
        Return False
    End Function

    ''' <summary>True, wenn ein anderer Modulverteiler der Benutzerliste dieselbe ID hat.</summary>
    Private Function existiertModulverteilerId(ByVal p_Modulverteiler As Modulverteiler) As Boolean
        If m_ModulverteilerListBenutzer Is Nothing Then Return False
        For Each tmpModulverteiler As Modulverteiler In m_ModulverteilerListBenutzer
            ' IDs are compared with =, skipping the same instance by reference.
            If tmpModulverteiler IsNot p_Modulverteiler AndAlso tmpModulverteiler.ID = p_Modulverteiler.ID Then Return True
        Next
        Return False
    End Function

    Private Function modulverteilerBezeichnungExistiert(ByVal p_Modulverteiler As Modulverteiler) As Boolean
        Return existiertModulverteilerName(p_Modulverteiler)
    End Function

    Private Function modulverteilerExistiert(ByVal p_Modulverteiler As Modulverteiler) As Boolean
        Return existiertModulverteilerId(p_Modulverteiler)
    End Function

#End Region

#End Region
End Class
