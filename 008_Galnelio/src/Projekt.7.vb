#Region "Imports"

Imports System
Imports System.IO
Imports System.Xml.Serialization
Imports Galnelio.Serialisation
Imports System.Text
Imports System.Collections.Generic
Imports PVscout.Helper
Imports Galnelio
Imports Galnelio.Definition
Imports Galnelio.Parameter.Location
Imports Galnelio.Parameter.Component
Imports Galnelio.Lastberechnung
Imports Galnelio.Forms
Imports Galnelio.Stueckliste
Imports PVscout.Dachzeichnung
Imports PVscout.Diagramm
Imports PVscout.Druck
Imports PVscout.Kabel
Imports PVscout.Ertrag
Imports PVscout.Wechselrichter
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Artikel

#End Region
Partial Public Class Projekt
    Implements IXmlSerializable

#Region "Member"
#End Region

#Region "Public Methods"

    Public Sub recalcStuecklisten(p_DachID As Integer, p_FeldID As Integer)
        ' Any failure is only logged. The list is then Nothing, so no partly built list is kept and
        ' callers see that there is no valid parts list.
        Try

            'Neue Stückliste erzeugen und von den "einfachen Monatges" und/oder Obrotor Sachen erzeugen
            m_stueckListenListe = New BillOfMaterialsListe
            'Erstmal immer die von den Modul berechnen. Danach können noch welche hinzugefügt werden.
            ' Without a connected module the module list is Nothing (calcBillOfMaterialsModul): it is not added, as a Nothing in
            ' the list stopped the next addStueckliste here and every article added by hand afterwards (addItemtoStuecklistenListe).
            Dim l_StuecklisteModul As BillOfMaterials = (New PVscoutBerechneStueckliste).calcBillOfMaterialsModul(DaecherListe, p_DachID, p_FeldID)
            If l_StuecklisteModul IsNot Nothing Then m_stueckListenListe.addStueckliste(l_StuecklisteModul)

            'Wenn eine Kombination da ist, dann die Stückliste dieser Konfiguration hinzufügen.
            If Kombination IsNot Nothing AndAlso Kombination.getKombinationen() IsNot Nothing AndAlso Kombination.getKombinationen().Count > 0 Then
                m_stueckListenListe.addStueckliste(calcBillOfMaterials_KombinationListe(Kombination, p_DachID, p_FeldID, 0, isResungKrueppel(p_DachID)))
            End If

            'ac plan bom adden
            If ACAnschlussPlan IsNot Nothing Then
                Dim acPlanBOM = New BillOfMaterials(Galnelio.Practices.UserPractices.getString(372546), -1, -1)
                Dim acArtikel As PVscout.Artikel.Monitoring = Galnelio.parus.ListeMonitoring.ItemGet(ACAnschlussPlan.MonitoringID)
                Dim zaehlerArtikel As PVscout.Artikel.Monitoring = Nothing
                ' The meter article is looked up only when an ID is set. With DB_ID_UNBEKANNT it
                ' stays Nothing and is left out.
                If Not ACAnschlussPlan.ZählerArtikelId = DB_ID_UNBEKANNT Then zaehlerArtikel = Galnelio.parus.ListeMonitoring.ItemGet(ACAnschlussPlan.ZählerArtikelId)
                ' Each AC and meter article goes in with quantity 1. If an article is not found,
                ' it is skipped without an error.
                If acArtikel IsNot Nothing Then
                    acPlanBOM.addItem(New BillOfMaterialsItem(-1, 1, 1, acArtikel, -1))
                End If
                If zaehlerArtikel IsNot Nothing Then
                    acPlanBOM.addItem(New BillOfMaterialsItem(-1, 1, 1, zaehlerArtikel, -1))
                End If
                ' joined, not added: addStueckliste replaced the entry of the same roof and field
                m_stueckListenListe.joinStueckliste(acPlanBOM)
            End If

            ' The Velterex mounting items are merged one by one into the existing list entry for
            ' this roof and field instead of being added as a separate list. This branch needs a
            ' real roof ID, because -1 cannot be resolved to a drawing.
            If p_DachID > -1 AndAlso TryCast(CType(DaecherListe.getDachzeichnung(p_DachID), PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.BaseGestellsystem.Velterex) IsNot Nothing Then
                For Each aktBOM As BillOfMaterialsItem In (New PVscoutBerechneStueckliste).calcBillOfMaterials(DaecherListe, p_DachID, p_FeldID).Items
                    m_stueckListenListe.setBillOfMaterials(p_DachID, p_FeldID, aktBOM)
                Next
            Else
                m_stueckListenListe.addStueckliste((New PVscoutBerechneStueckliste).calcBillOfMaterials(DaecherListe, p_DachID, p_FeldID))

                Dim p_dachIDs As Integer()

                ' -1 stands for all roofs. Their IDs are collected and sorted in ascending order.
                If p_DachID <> -1 Then
                    ReDim p_dachIDs(0)
                    p_dachIDs(0) = p_DachID
                Else
                    Dim p_dachList As New List(Of Integer)
                    For Each sgbplan As Galnelio.Dachzeichnung.Data.Dachzeichnung In DaecherListe
                        p_dachList.Add(sgbplan.ID)
                    Next
                    p_dachList.Sort()
                    p_dachIDs = p_dachList.ToArray()
                End If

                Dim Sonderfall_obrotor As Boolean = False
                For Each id As Integer In p_dachIDs
                    If TryCast(CType(DaecherListe.getDachzeichnung(id), PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, PVscout.BaseGestellsystem.Obrotor) IsNot Nothing Then
                        Sonderfall_obrotor = True
                    End If
                Next
            End If

            'Auslegung für aktives Feld übernehmen
            If ACAnschlussPlan IsNot Nothing Then
                m_stueckListenListe.joinStueckliste(ACAnschlussPlan.calcBillOfMaterials(p_DachID, p_FeldID))
            End If

        Catch ex As Exception

            m_stueckListenListe = Nothing
            logger.Error("Stückliste berechnen nicht möglich. " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Hier die Stückliste setzen
    ''' </summary>
    Public Sub setStuecklistenListe(p_stueckListenListe As Galnelio.Stueckliste.BillOfMaterialsListe)
        If p_stueckListenListe IsNot Nothing Then
            Try

                m_stueckListenListe = p_stueckListenListe

            Catch ex As Exception

                logger.Error("Stückliste setzen nicht möglich. " & ex.Message & vbCrLf & ex.StackTrace)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setzt die Stückliste aufgrund einer übergebenen ID.
    ''' </summary>
    ''' <param name="p_stueckliste">die Stückliste mit der überschrieben werden soll.</param>
    ''' <param name="id">Die ID des zu überschreibenden Eintrags.</param>
    ''' <remarks>Die id besteht aus: DachID*IDANZAHL+FeldID</remarks>
    Public Sub setStuecklisteByID(p_stueckliste As Galnelio.Stueckliste.BillOfMaterials, Optional id As Integer = 0)
        ' Negative IDs are ignored without a message. An index outside the list, or a missing
        ' list, is only logged.
        If id >= 0 Then
            Try

                m_stueckListenListe.Stucklistenliste.Item(id) = p_stueckliste

            Catch ex As Exception

                logger.Error("Stückliste setzen nicht möglich. " & ex.Message & vbCrLf & ex.StackTrace)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Holt eine bestimmte Stückliste heraus. 
    ''' </summary>
    ''' <param name="id">Die ID.</param>
    ''' <returns>Null wenn undefined. Eine Stückliste wenn nicht.</returns>
    Public Function getStuecklisteByID(Optional id As Integer = 0) As Galnelio.Stueckliste.BillOfMaterials
        If m_stueckListenListe Is Nothing Then Return Nothing
        Dim aktBOM As Galnelio.Stueckliste.BillOfMaterials = Nothing
        Try

            ' Any lookup error, or an entry that is not a BillOfMaterials, returns Nothing instead
            ' of throwing.
            aktBOM = TryCast(m_stueckListenListe.Stucklistenliste.Item(id), Stueckliste.BillOfMaterials)

        Catch ex As Exception

            aktBOM = Nothing

        End Try

        Return aktBOM
    End Function

    ''' <summary>
    ''' Gibt die Stückliste der zu übergebenden dachid und der zu übergebenden feldid zurück
    ''' </summary>
    ''' <param name="p_recalc">Boolean. default = false. Wenn true wird die Stückliste neu berechnet.</param>
    Public Function getStuecklisteByID(p_DachID As Integer, p_FeldID As Integer, Optional p_recalc As Boolean = False) As Galnelio.Stueckliste.BillOfMaterials
        ' The recalculation replaces the whole list before the lookup. Its errors are only logged,
        ' so the caller then gets Nothing.
        If p_recalc = True Then recalcStuecklisten(p_DachID, p_FeldID)

        If m_stueckListenListe Is Nothing Then Return Nothing
        Dim aktBOM As Galnelio.Stueckliste.BillOfMaterials = Nothing
        Try

            aktBOM = TryCast(m_stueckListenListe.getStueckliste(p_DachID, p_FeldID), Stueckliste.BillOfMaterials)

        Catch ex As Exception

            aktBOM = Nothing

        End Try

        Return aktBOM

    End Function
    ''' <summary>
    ''' Liefert das Datum für den Ausdruck je nach eingestellter Art des Datums.
    ''' </summary>
    ''' <returns>Das Datum für den Ausdruck</returns>
    Public Function getDatumFuerDenAusdruck() As DateTime
        Dim aktUmsetzungDatum As DateTime = DateTime.Now
        ' Without header data, or with a date type not listed below, the current time is used.
        If Me.Projektdaten IsNot Nothing Then
            Select Case Me.DruckeTypDatumFuerAusdrucke
                Case Typ.ArtenVonDatum.CHANGE
                    ' Year 1 is the DateTime default, meaning the date was never set. In that case
                    ' the current time stays in place.
                    If Me.Projektdaten.DatumAenderung.Year <> 1 Then

                        aktUmsetzungDatum = Me.Projektdaten.DatumAenderung

                    End If
                ' The creation date and the user's date are taken without the year-1 check, so an
                ' unset value is printed as it is.
                Case Typ.ArtenVonDatum.CREATE
                    aktUmsetzungDatum = Me.Projektdaten.DatumErstellung
                Case Typ.ArtenVonDatum.PRINT
                    If Me.Projektdaten.DatumDruck.Year <> 1 Then

                        aktUmsetzungDatum = Me.Projektdaten.DatumDruck

                    End If
                Case Typ.ArtenVonDatum.USER

                    aktUmsetzungDatum = Me.Projektdaten.DatumBenutzerdefiniert

            End Select
        End If

        Return aktUmsetzungDatum
    End Function
    ''' <summary>
    ''' Setzt alle Module auf unverschaltet.
    ''' </summary>
    Public Sub resetUnverschaltetModule()
        ' Marks every module on every roof as unconnected (flag True).
        For Each dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In DaecherListe
            For Each pvModul As Galnelio.Dachzeichnung.Data.PVModul In dachzeichnung.ListePVModule
                pvModul.IstVerschaltet = False
            Next
        Next

    End Sub

    ''' <summary>
    ''' Anzahl der Spezialkabel für die never ending montangen feld
    ''' </summary>
    Public Function getAnzahlSonderKabelStrangverschaltung() As Integer
        Dim Anzahl As Integer = 0
        For Each sgbplan As Galnelio.Dachzeichnung.Data.Dachzeichnung In DaecherListe
            ' Only roofs of type DatenDachzeichnung are counted. Other drawings add 0.
            If TypeOf sgbplan Is PVscout.Dachzeichnung.DatenDachzeichnung Then
                Anzahl += CType(sgbplan, PVscout.Dachzeichnung.DatenDachzeichnung).getAnzahlSonderKabelStrangverschaltung
            End If
        Next
        Return Anzahl
    End Function
    Public Function getAnzahlSonderKabelStrangverschaltung(p_dachid As Integer) As Integer
        Dim Anzahl As Integer = 0
        ' An unknown roof ID, or a drawing of another type, gives 0. Negative IDs other than -1
        ' also give 0.
        If p_dachid <> -1 AndAlso DaecherListe.getDachzeichnung(p_dachid) IsNot Nothing AndAlso TypeOf DaecherListe.getDachzeichnung(p_dachid) Is PVscout.Dachzeichnung.DatenDachzeichnung Then Anzahl = CType(DaecherListe.getDachzeichnung(p_dachid), PVscout.Dachzeichnung.DatenDachzeichnung).getAnzahlSonderKabelStrangverschaltung
        ' -1 sums over all roofs, the same as the overload without a parameter.
        If p_dachid = -1 Then
            For Each sgbplan As Galnelio.Dachzeichnung.Data.Dachzeichnung In DaecherListe
                If TypeOf sgbplan Is PVscout.Dachzeichnung.DatenDachzeichnung Then
                    Anzahl += CType(sgbplan, PVscout.Dachzeichnung.DatenDachzeichnung).getAnzahlSonderKabelStrangverschaltung
                End If
            Next
        End If
        Return Anzahl
    End Function


    Public Function getAnzahlBiegeWerkzeugeImProjekt() As Integer
        Dim Anzahl As Integer = 0
        For Each sgbplan As Galnelio.Dachzeichnung.Data.Dachzeichnung In DaecherListe
            ' Only roofs with a Obrotor base frame contribute bending tools. The per-roof counts
            ' are summed.
            If TypeOf sgbplan Is PVscout.Dachzeichnung.DatenDachzeichnung AndAlso TypeOf sgbplan.Gestell Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                Anzahl += CType(CType(sgbplan, PVscout.Dachzeichnung.DatenDachzeichnung).Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).getAnzahlBiege
            End If
        Next
        Return Anzahl
    End Function

#End Region

End Class
