Imports Galnelio.Artikel
Imports Galnelio.Interface.Artikel
Imports Galnelio.Auslegung.Auslegung
Imports PVscout.Artikel
Imports System.Xml.Serialization


Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region "Members"
#End Region

#Region "Eigene Methoden"

#Region "Testung ob WR schon vorhanden ist"

    ''' <summary>
    ''' Check ob WR bereits als Benutzerartikel vorhanden ist.
    ''' </summary>
    Private Function testeObWrSchonVorhandenIst(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean

        Dim schonAngelegt = False
        ' With no user list or an empty one, nothing counts as a duplicate.
        If m_WrListBenutzer Is Nothing OrElse m_WrListBenutzer.Count <= 0 Then
            Return False
        End If

        Dim datenBankWR As PVscout.Artikel.Wechselrichter
        For Each datenBankWR In Me.m_WrListBenutzer

            ' A duplicate needs all four fields to match: German and English name, manufacturer
            ' and type.
            If (datenBankWR.Bezeichnung = p_WR.Bezeichnung AndAlso datenBankWR.BezeichnungEN = p_WR.BezeichnungEN) AndAlso
           datenBankWR.Hersteller = p_WR.Hersteller AndAlso datenBankWR.Typ = p_WR.Typ Then

                schonAngelegt = True
                Exit For
            End If
        Next

        Return schonAngelegt
    End Function

    Private Function testeObWrSchonVorhandenIst_Renriza(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        ' Always False, so every inverter counts as not present.
        Return False
    End Function

#End Region


#Region "Enable"

    Private Sub enableOverviewButtons(ByVal p_enabled)
        rbSelectModeMe.Enabled = p_enabled
        rbSelectModeMelvaTo.Enabled = p_enabled
        rbSelectModeCopy.Enabled = p_enabled
        rbSelectModeSearch.Enabled = p_enabled
    End Sub

#End Region

#Region "ListView"

    Private Sub fillListViews()
        initListViews()
        fillListViewCopy(m_WrListMelvaTo)
        fillListViewMe()
    End Sub


    Private Sub initListViews()
        initListViewMe()
        initListViewMelvaTo()
        initListViewCopy()
    End Sub

#End Region

#Region "Update Statusbar"

    Private Sub setErrorModulBereitsVorhanden()
        buBtnChkMe.ForeColor = Color.Red
        buBtnChkMelvaTo.ForeColor = Color.Red
        buBtnChkURL.ForeColor = Color.Red
    End Sub

    Private Sub resetErrorModulBereitsVorhanden()
        buBtnChkMe.ForeColor = Color.Black
        buBtnChkMelvaTo.ForeColor = Color.Black
        buBtnChkURL.ForeColor = Color.Black
    End Sub

#End Region

#End Region


    Private Function testeObWRArtikelnummerSchonVorhandenIst(p_BenutzerWR As PVscout.Artikel.Wechselrichter) As Boolean

        Dim schonAngelegt = False

        If m_WrListBenutzer IsNot Nothing AndAlso m_WrListBenutzer.Count > 0 Then

            For Each datenBankWR As PVscout.Artikel.Wechselrichter In Me.m_WrListBenutzer
                ' String.Equals is also True when both numbers are Nothing.
                If String.Equals(datenBankWR.Artikelnummer_EigeneNummer, p_BenutzerWR.Artikelnummer_EigeneNummer) Then
                    schonAngelegt = True
                    Return True
                End If
            Next
        End If

        ' True means the number cannot be used: it is either taken or empty/whitespace.
        If String.IsNullOrWhiteSpace(p_BenutzerWR.Artikelnummer_EigeneNummer) Then
            Return True
        End If

        Return False
    End Function

    Private Function testeObWRArtikelnummerSchonVorhandenIst_Renriza(p_BenutzerWR As PVscout.Artikel.Wechselrichter) As Boolean
        Dim schonAngelegt = False

        If m_WrListMelvaTo IsNot Nothing AndAlso m_WrListMelvaTo.Count > 0 Then

            For Each datenBankWR As PVscout.Artikel.Wechselrichter In Me.m_WrListMelvaTo
                If String.Equals(datenBankWR.Artikelnummer_EigeneNummer, p_BenutzerWR.Artikelnummer_EigeneNummer) Then
                    schonAngelegt = True
                    Return schonAngelegt
                End If
            Next
        End If

        ' Same rule as for the user list, but checked against the supplier list.
        If String.IsNullOrWhiteSpace(p_BenutzerWR.Artikelnummer_EigeneNummer) Then
            Return True
        End If

        Return False
    End Function

#Region "Editieren abgeschaltet"

#Region "Editieren"

    ''' <summary>
    ''' Steuert, welche Aktionen exekutiert werden sollen und fuehrt sie durch.
    ''' ObjectID&lt;0: neuer Benutzerwechselrichter
    ''' ObjectID=0: neuer Benutzerwechselrichter -> komplettes Kopieren von p_Wechselrichter
    ''' ObjectID&gt;0: editierter Benutzerwechselrichter
    ''' </summary>
    Private Sub buEditNichtEigeneWR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.enableOverviewButtons(False)

        If listView_Wechselrichter_MelvaTo.SelectedItems IsNot Nothing Then

            Dim p_Wechselrichter As PVscout.Artikel.Wechselrichter
            ' This walks every supplier inverter in m_WrListMelvaTo, not only the selected items.
            For Each p_Wechselrichter In Me.m_WrListMelvaTo

                Dim art = CType(p_Wechselrichter, IArtikelText)

                checkNameExists(p_Wechselrichter)

                art.Bezeichnung &= " " & m_counter.ToString

                'p_Wechselrichter, der als Bearbeitung abgespeichert wurde - leeren
                m_aktuelzuEditierendesWR = Nothing

                ' This runs before BezeichnungFileName is set, so both the display name and the
                ' file name lose their line breaks.
                art.Bezeichnung = art.Bezeichnung.Replace(vbCr, "").Replace(vbLf, "").Replace(ascii13, "").Replace(ascii10, "")

                ' Slashes and backslashes are removed so the name can serve as a file name.
                p_Wechselrichter.BezeichnungFileName = art.Bezeichnung.Replace("/", "").Replace("\", "")

                ' The article holds its maker as text: the maker entry "Other" is compared by its name.
                If String.Equals(p_Wechselrichter.Hersteller, "Other") Then
                    ' For manufacturer "Other", the name is taken from the combo box, which must
                    ' have a selection.
                    p_Wechselrichter.BezHersteller = cboBenutzerHersteller.SelectedItem.ToString
                End If

                ' This reads "(ObjectID is Nothing or ObjectID <= 0) and Netz.ObjectID < 2 and
                ' already present"; a missing ObjectID alone does not lead here.
                If (p_Wechselrichter.ObjectID Is Nothing OrElse p_Wechselrichter.ObjectID.Value <= 0) AndAlso
                   p_Wechselrichter.Netz.ObjectID < 2 AndAlso testeObWrSchonVorhandenIst(p_Wechselrichter) = True Then
                    ' If ObjectID is Nothing, "= 0" yields Nothing, which If treats as False, so
                    ' that inverter is neither asked about nor saved.
                    If p_Wechselrichter.ObjectID = 0 AndAlso testeObWRArtikelnummerSchonVorhandenIst_Renriza(p_Wechselrichter) = True Then

#If Not KeinAnmeldeZwang Then
                        If BenutzerLoged Then
#End If
                            art = CType(p_Wechselrichter, IArtikelText)

                            If MessageBox.Show(String.Concat(art.Bezeichnung, sprache.TXT_WECHSELRICHTER_bereitsVorhanden), m_CaptionOfMessageBox, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then

                                speicherArtikelBenutzerWR(p_Wechselrichter)

                                ' After a confirmed save, the remaining inverters are not
                                ' processed.
                                Exit For
                            End If
#If Not KeinAnmeldeZwang Then

                        Else
                            setErrorModulBereitsVorhanden()
                        End If
#End If

                    End If
                Else
                    speicherArtikelBenutzerWR(p_Wechselrichter)
                End If


                ' Stops if the supplier list was cleared during the save.
                If m_WrListMelvaTo Is Nothing Then Exit Sub
            Next
        Else
            'p_Wechselrichter, der als Bearbeitung abgespeichert wurde - leeren
            m_aktuelzuEditierendesWR = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Testet, ob der Name bereits vergeben ist.
    ''' </summary>
    ''' <param name="p_Wechselrichter"></param>
    Private Sub checkNameExists(ByRef p_Wechselrichter As PVscout.Artikel.Wechselrichter)
        ' m_WrListBenutzer must not be Nothing here, since For Each over Nothing throws.
        For Each dtb_Module As PVscout.Artikel.Wechselrichter In Me.m_WrListBenutzer
            ' Compares against "<Bezeichnung> <counter>". With m_counter = 3 it looks for "X 3";
            ' on a match the counter becomes 4 and the whole list is scanned again, until no user
            ' inverter name matches.
            If String.Equals(dtb_Module.Bezeichnung, String.Concat(p_Wechselrichter.Bezeichnung, " ", m_counter.ToString)) Then
                'Namen wechseln
                m_counter += 1
                checkNameExists(p_Wechselrichter)
                Exit For
            End If
        Next
    End Sub

#End Region


    Public Sub StarteSuche(ByVal sender As Object, ByVal e As EventArgs)
        Dim artikelResults As List(Of Galnelio.Artikel.Artikel)
        ' m_WrListMelvaTo must not be Nothing; results are converted back to fill the copy list.
        artikelResults = CType(buscarArtikelSchmiede(), UserpartArtikelsuche).Suche(m_WrListMelvaTo.ConvertAll(AddressOf ConvertWechselrichterToArtikel))

        fillListViewCopy(artikelResults.ConvertAll(AddressOf ConvertArtikelToWechselrichter))
    End Sub


    Public Sub SucheKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' KeyData includes modifiers, so only a plain Enter starts the search.
        If e.KeyData = Keys.Enter Then
            StarteSuche(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Wird für uns benötigt beim Setzen der Nulllast in der Auslegung / frmWrOptimieren - wenn der WR 2 Eingaenge hat.
    ''' </summary>
    ''' <returns>kann auch unplausibel sein - wenn die MPP-Bereiche falsch sind</returns>
    Private Function checkEuroEta() As Boolean
        If Me.m_dtuxWR_Euro_Eta.getValueAsDecimal > 0 Then
            Dim compPR As Decimal = 0.9

            ' PR must lie within 1 ± 0.9, i.e. 0.1 to 1.9; a PR of 0.05 resets its status and
            ' gives False.
            If Me.m_dtuxWR_PR.getValueAsDecimal < (1 - compPR) OrElse Me.m_dtuxWR_PR.getValueAsDecimal > (1 + compPR) Then
                Me.m_dtuxWR_PR.resetStatus()
                Return False
            End If
            Return True
        Else
            ' With a Euro eta of zero or less the result is always False.
            Me.m_dtuxWR_PR.resetStatus()
        End If

        Return False
    End Function

#End Region


End Class
