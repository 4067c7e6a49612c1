Imports System.Drawing
Imports Galnelio.Texte
Imports System.Globalization
Imports Galnelio.Helper
Imports Galnelio

Imports PVscout.Artikel
Imports Galnelio.Artikel
Imports Galnelio.Serialisation
Imports Galnelio.Counter
Imports Galnelio.Stueckliste
Imports Galnelio.Forms
Imports Galnelio.Geometry
Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung
Imports Obrotor.Ballastberechnung
Imports Velterex



Namespace Global

Partial Public Module ModPVscout


#Region "Softwareverteilung"

    ''' <summary>
    ''' Fügt den Artikel, falls vorhanden, an die Stückliste an, oder legt die Stückliste mit dem Artikel an.<br/>
    ''' p_Article: Artikel mit Menge, wird an die Stückliste angehängt, wenn p_Artikel.Count größer Null
    ''' </summary>
    Public Sub addArtikelZuStueckliste(ByRef p_List As BillOfMaterials, p_ListName As String, p_RoofID As Integer, p_FieldID As Integer, p_Article As BillOfMaterialsItem, p_Join As Boolean)
        ' nicht hinzufügen, falls nichts da
        If p_Article Is Nothing Then
            Exit Sub
        End If

        ' nicht hinzufügen, falls Menge <= Null
        If p_Article.Anzahl <= 0 Then
            Exit Sub
        End If

        ' nicht hinzufügen, falls kein Name der Stückliste angegeben
        If p_ListName = String.Empty Then
            ' In VB a Nothing string compares equal to String.Empty, so a missing name also stops
            ' here.
            Exit Sub
        End If

        ' Wenn Stückliste noch nicht erstellt ist, anlegen
        If p_List Is Nothing Then
            ' p_List is ByRef, so a list created here is handed back to the caller. Later calls
            ' with that variable then add to the same list.
            p_List = New BillOfMaterials(p_ListName, p_RoofID, p_FieldID)
        End If

        ' Artikel soll zuletzt hinzugefügt werden
        If Not p_Join Then
            ' Bei nicht-verbundenen Artikeln wird immer ein neuer Artikel erzeugt
            ' Artikel zuletzt hizufügen
            p_List.addItem(CType(p_Article.Clone(), BillOfMaterialsItem))
            ' Non-joined items are always appended as a separate clone. Leaving early keeps the
            ' join path from adding the item a second time.
            Exit Sub
        End If

        ' Artikel bereits in Stückliste vorhanden, Menge addieren
        ' Ansonsten Position hinzufügen
        p_List.joinItem(CType(p_Article.Clone(), BillOfMaterialsItem))

    End Sub

#End Region

#Region "Ausdruck und Massefreigabe"

    Private Sub g_dlgMain_SchreibeBillOfMatierialsAufGui(ByVal sender As Object, ByVal func As Object)
        Try
            If g_projekt IsNot Nothing AndAlso _
               g_dlgMain IsNot Nothing Then

                Dim BOM As BillOfMaterials = g_projekt.getStuecklisteByID(-1, -1, True)

                ' keine Stückliste -> Daten invalid, keinen Text anzeigen
                If BOM Is Nothing Then
                    ' func is an Object and is called late-bound. It is called with no argument
                    ' whenever no list can be shown, and with the list otherwise (the page's delegateSchreibeWerte).
                    func.Invoke()
                    Exit Sub
                End If

                func.Invoke(BOM)

            Else
                func.Invoke()

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub g_dlgMain_StartStuecklistenAusdruck(sender As Object)
        ' This differs from the preview handler only in the first argument, which is False here
        ' and True for the preview.
        startBillOfMatierialsExport(g_projekt, False, False, False, True)
    End Sub

    Private Sub g_dlgMain_StartStuecklistenAusdruckvorschau(sender As Object)
        startBillOfMatierialsExport(g_projekt, True, False, False, True)
    End Sub

    ''' <summary>
    ''' Unlike the automatic list handler, this one only checks g_projekt and not g_dlgMain.
    ''' </summary>
    Private Sub g_dlgMain_SchreibeManuelleBillOfMatierialsAufGui(sender As Object, func As Object)
        Try
            If g_projekt IsNot Nothing Then

                Dim BOM As BillOfMaterials = g_projekt.getDirektEingabeStuecklisteByID(-1, -1, True)

                ' keine Stückliste -> Daten invalid, keinen Text anzeigen
                If BOM Is Nothing Then
                    func.Invoke()
                    Exit Sub
                End If

                ' The list itself, as for the automatic list.
                func.Invoke(BOM)

            Else
                func.Invoke()

            End If
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Konversionen"

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertFreischalterToArtikel(p_freischalter) As Galnelio.Artikel.Artikel
        ' The parameter is untyped (Object), so the conversion happens at run time. An object that
        ' is not an Artikel throws InvalidCastException, while Nothing is returned as Nothing. The
        ' same holds for the other untyped Convert…ToArtikel functions.
        Return p_freischalter
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertHackenToArtikel(p_hacken) As Galnelio.Artikel.Artikel
        Return p_hacken
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertKabelStreckeToArtikel(p_kabel) As Galnelio.Artikel.Artikel
        Return p_kabel
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertKlemmenToArtikel(p_klemmen) As Galnelio.Artikel.Artikel
        Return p_klemmen
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertModulverteilerToArtikel(p_mv) As Galnelio.Artikel.Artikel
        Return p_mv
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'PVModul'.
    ''' </summary>
    Public Function ConvertPVModulToBenutzerPVModul(p_pv As PVModul) As PVModul
        ' The same instance is returned, with no conversion and no copy.
        Return p_pv
    End Function


    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Public Function ConvertPVModulToArtikel(p_pv As PVModul) As Galnelio.Artikel.Artikel
        Return p_pv
    End Function
    Public Function ConvertWechselrichterpaketToArtikel(p_pv As Wechselrichterpaket) As Galnelio.Artikel.Artikel
        Return p_pv
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Public Function ConvertPVSpeicherToArtikel(p_pvs As PvSpeicher) As Galnelio.Artikel.Artikel
        Return p_pvs
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertSchieneToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    ''' <summary>
    ''' Die Funktion gibt nur dann ein gültiges Modul zurück, wenn es auch ein Modul ist.
    ''' </summary>
    Public Function ConvertArtikelToPVmodul(p_Artikel As Galnelio.Artikel.Artikel) As PVModul
        ' TryCast gives Nothing both for Nothing and for any Artikel that is not a PVModul, so
        ' callers must check the result.
        Return TryCast(p_Artikel, PVModul)
    End Function


    ''' <summary>
    ''' Die Funktion gibt nur dann ein gültiges Speicher zurück, wenn es auch ein Speicher  ist.
    ''' </summary>
    Public Function ConvertArtikelToPVSpeicher(p_Artikel As Galnelio.Artikel.Artikel) As PvSpeicher
        Return TryCast(p_Artikel, PvSpeicher)
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertMonitoringPVscoutToArtikel(p_Monitoring) As Galnelio.Artikel.Artikel
        Return p_Monitoring
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertUnterkonstruktionToArtikel(p_unterkonstruktion) As Galnelio.Artikel.Artikel
        Return p_unterkonstruktion
    End Function

    ''' <summary>
    ''' Konvertiert das Objekt in den Typ 'Artikel'.
    ''' </summary>
    Private Function ConvertVerbindungToArtikel(p_ystecker) As Galnelio.Artikel.Artikel
        Return p_ystecker
    End Function

    Private Function ConvertDCOptimizerToArtikel(p_dco) As Galnelio.Artikel.Artikel
        Return p_dco
    End Function

    Public Function ConvertWechselrichterToArtikel(p_wr As PVscout.Artikel.Wechselrichter) As Galnelio.Artikel.Artikel
        Return p_wr
    End Function

    ''' <summary>
    ''' Die Funktion gibt nur dann einen gültigen Wechselrichter zurück, wenn es auch ein Wechselrichter ist.
    ''' </summary>
    Public Function ConvertArtikelToWechselrichter(p_Artikel As Galnelio.Artikel.Artikel) As PVscout.Artikel.Wechselrichter
        Return TryCast(p_Artikel, PVscout.Artikel.Wechselrichter)
    End Function

    Private Function ConvertAkkuToArtikel(p_Profil) As Galnelio.Artikel.Artikel
        Return p_Profil
    End Function

    Private Function ConvertStuetzeToArtikel(p_st) As Galnelio.Artikel.Artikel
        Return p_st
    End Function

#End Region


End Module

End Namespace
