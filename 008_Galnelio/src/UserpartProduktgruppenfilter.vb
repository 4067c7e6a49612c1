' Fills and reads a combo box of article groups that serves as a product group filter. init
' rebuilds the list from the groups returned by getArtikelGruppe, dropping ALLE and, when
' isGestellversionVersion is true, a fixed set of further groups, then keeps only groups for which
' checkIfItemsExist finds articles and selects the first entry. initAlle instead appends just the
' ALLE entry and selects it, and selectAll reselects that entry later. getSelectedProduktgruppe
' reads back the current choice and needs one of the init methods to have filled the list first.
Imports Galnelio

Partial Public Class UserpartProduktgruppenfilter

    ''' <summary>
    ''' Reports whether the article lookup returns at least one article for the given group, passing
    ''' pbeachteVerfuegbarkeit through unchanged. Each case forwards the same group it matched, so
    ''' for listed groups the result equals one direct call, while a group with no case, such as
    ''' ALLE, falls through to Return False without any lookup. A group added to Typ.ArtikelGruppe
    ''' needs its own case here, or init will never show it.
    ''' </summary>
    Private Function checkIfItemsExist(ByVal p_artikelGruppe As Typ.ArtikelGruppe, pbeachteVerfuegbarkeit As Boolean) As Boolean
        Select Case p_artikelGruppe
            Case Typ.ArtikelGruppe.AKKU
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.AKKU, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.ALLGEMEIN
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.ALLGEMEIN, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.BUEGEL
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.BUEGEL, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.DCOPTIMIZER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.DCOPTIMIZER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.FREISCHALTER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.FREISCHALTER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.GARANTIEVERLAENGERUNG
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.GARANTIEVERLAENGERUNG, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.HACKEN
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.HACKEN, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.HANDMUSTER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.HANDMUSTER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.KABEL
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.KABEL, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.KLEMMEN
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.KLEMMEN, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.MODULVERTEILER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.MODULVERTEILER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.MONITORING
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.MONITORING, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.PVMODUL
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.PVMODUL, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.SCHIENE
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.SCHIENE, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.SCHRAUBE
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.SCHRAUBE, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.SICHERUNG
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.SICHERUNG, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.SOLARPAKETE
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.SOLARPAKETE, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.STUETZEN
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.STUETZEN, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.UNTERKONSTRUKTRION
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.UNTERKONSTRUKTRION, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.VERBINDUNG
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.VERBINDUNG, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.VERBLECHUNG
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.VERBLECHUNG, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.WECHSELRICHTER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.WECHSELRICHTER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.WRZUBEHOER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.WRZUBEHOER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.ZUBEHOER
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.ZUBEHOER, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.SERVICE
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.SERVICE, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.WRPAKET
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.WRPAKET, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
            Case Typ.ArtikelGruppe.MONITORING_PVSCOUT
                If g_dlgMain_HoleArtiekelmitArtikelgruppe(Typ.ArtikelGruppe.MONITORING_PVSCOUT, pbeachteVerfuegbarkeit).Count > 0 Then
                    Return True
                End If
        End Select
        ' Reached for groups without a case and for listed groups whose lookup returned an empty
        ' collection.
        Return False
    End Function

    ''' <summary>
    ''' Returns the selected entry of the combo box as a Typ.ArtikelGruppe. An empty list raises
    ''' NotImplementedException, so init or initAlle must have added at least one entry first. After
    ''' init, that also needs at least one group whose lookup returned articles.
    ''' </summary>
    Public Function getSelectedProduktgruppe() As Typ.ArtikelGruppe
        If cbArtikelgruppenfilter.Items.Count <= 0 Then
            Throw New NotImplementedException
        Else
            Return cbArtikelgruppenfilter.SelectedItem
        End If
    End Function
    ''' <summary>
    ''' Appends ALLE without clearing the list, so a second call adds a second ALLE entry, and a
    ''' later init removes it again through Items.Clear.
    ''' </summary>
    Public Sub initAlle()
        cbArtikelgruppenfilter.Items.Add(Typ.ArtikelGruppe.ALLE)
        cbArtikelgruppenfilter.SelectedItem = Typ.ArtikelGruppe.ALLE
    End Sub
    Public Sub init()
        Dim lArtikelGruppe As Typ.ArtikelGruppe
        ' Clearing first means each call rebuilds the list from scratch, dropping entries from
        ' earlier calls, including an ALLE entry added by initAlle.
        cbArtikelgruppenfilter.Items.Clear()
        Dim i As Integer
        Dim items() As Typ.ArtikelGruppe = Typ.ArtikelGruppe.getArtikelGruppe()
        For i = 0 To items.Length - 1
            lArtikelGruppe = items(i)
            ' With isGestellversionVersion true, the listed groups are skipped before any lookup,
            ' so they stay out of the list even when articles exist for them.
            If ModMelvaToLizenz.isGestellversionVersion Then
                If (lArtikelGruppe Is Typ.ArtikelGruppe.FREISCHALTER Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.KABEL Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.MODULVERTEILER Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.MODULVERTEILER Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.VERBINDUNG Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.WECHSELRICHTER Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.AKKU Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.DCOPTIMIZER Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.SCHRAUBE Or
                    lArtikelGruppe Is Typ.ArtikelGruppe.ALLE) Then
                    Continue For
                End If
            End If
            ' ALLE is skipped in every mode; only initAlle ever adds it to the list.
            If lArtikelGruppe Is Typ.ArtikelGruppe.ALLE Then
                Continue For
            End If
            ' True is passed for pbeachteVerfuegbarkeit, and a group is added only when the lookup
            ' then returns a non-empty collection. For example, if SCHIENE yields an empty
            ' collection, checkIfItemsExist returns False and SCHIENE is not added.
            If Me.checkIfItemsExist(lArtikelGruppe, True) Then
                cbArtikelgruppenfilter.Items.Add(lArtikelGruppe)
            End If
        Next
        ' Items is sorted by display text, so index 0 is the alphabetically first group, not the
        ' first from getArtikelGruppe. If no group has available articles, the list is empty and
        ' nothing is selected.
        If cbArtikelgruppenfilter.Items.Count > 0 Then
            cbArtikelgruppenfilter.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Selects ALLE by value; ALLE is in the list only after initAlle, since init never adds it.
    ''' </summary>
    Public Sub selectAll()
        cbArtikelgruppenfilter.SelectedItem = Typ.ArtikelGruppe.ALLE
    End Sub
End Class
