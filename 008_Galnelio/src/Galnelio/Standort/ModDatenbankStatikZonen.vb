' Loads static zone records from the data file under the site path, caches them as a list and as a
' dictionary keyed by unique file ID, and looks up single zones by that key. The list is filled
' lazily on first use, and the dictionary is built from it on the first lookup or on reload. A
' separate helper builds zone records from a semicolon-separated text resource, skipping its first
' line.
Namespace Galnelio.Standort
Module ModDatenbankStatikZonen

#Region "Variablen"
    Private Datenbank_Statikzonen As List(Of StatikZonen)
    Private Dict_StatikZonen As Dictionary(Of String, StatikZonen)
    Private DB_ERZEUGEN As Boolean = False
#End Region

#Region "Datenbank"


    ''' <summary>
    ''' The list is only deserialized when it is missing or empty, so an empty data file causes a
    ''' new read attempt on every call.
    ''' </summary>
    Public Function getDatabaseStatikzonen() As List(Of StatikZonen)

        If (Datenbank_Statikzonen Is Nothing OrElse Datenbank_Statikzonen.Count = 0) Then
            Datenbank_Statikzonen = New List(Of StatikZonen)
            Helper.XML.Serialisation(Of List(Of StatikZonen)).startDeSerialize(StandortListe.PfadStandorteInklSlash, Datenbank_Statikzonen, Helper.XML.enumSerialisationType.daten, False)
        End If

        Return Datenbank_Statikzonen

    End Function

    Private Sub setStatikZonenDict()

        ' Clearing the list forces a fresh deserialization, so the dictionary is always built from
        ' newly loaded data.
        Datenbank_Statikzonen = Nothing
        If Datenbank_Statikzonen Is Nothing Then
            getDatabaseStatikzonen()
        End If


        If Datenbank_Statikzonen Is Nothing Then Return

        Dict_StatikZonen = New Dictionary(Of String, StatikZonen)
        ' If two records share a unique file ID, the first one wins and later ones are ignored.
        For Each Wind_Zone In Datenbank_Statikzonen
            If Not Dict_StatikZonen.ContainsKey(Wind_Zone.ID_Unique_Datei) Then
                Dict_StatikZonen.Add(Wind_Zone.ID_Unique_Datei, Wind_Zone)
            End If
        Next
    End Sub


    Public Sub reloadeDatenbank()
        Datenbank_Statikzonen = Nothing
        Dict_StatikZonen = Nothing
        getDatabaseStatikzonen()
        setStatikZonenDict()
    End Sub

#End Region

#Region "Operationen"

    ''' <summary>
    ''' If the ID is not found as given, it is retried with all leading '1' characters removed, e.g.
    ''' "11100042" is retried as "00042".
    ''' </summary>
    Public Function getStatikZone(ByVal p_ID As Object) As StatikZonen
        If Dict_StatikZonen Is Nothing Then
            setStatikZonenDict()
        End If

        If Dict_StatikZonen.ContainsKey(p_ID) Then
            Return Dict_StatikZonen.Item(p_ID)
        ElseIf Dict_StatikZonen.ContainsKey(CStr(p_ID).TrimStart("11111")) Then
            Return Dict_StatikZonen.Item(CStr(p_ID).TrimStart("11111"))
        End If

        Return Nothing

    End Function
#End Region

#Region "Hilfe"
    Public Function erzeugeStatikZonen() As List(Of StatikZonen)

        Dim Liste_Zonen As New List(Of StatikZonen)

        Try

            Dim Standortzeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.StatikZonen)

            ' Each line needs at least 11 fields. The site ID is padded to five digits, e.g. "42"
            ' becomes "00042".
            For Each Zeile As String In Standortzeilen

                Dim ZeilenTeile() As String = Zeile.Split(";")

                Dim WS_Z As New StatikZonen

                WS_Z.ID_Unique_Datei = ZeilenTeile(0)
                WS_Z.ID_Standort = CDbl(ZeilenTeile(1)).ToString("00000")
                WS_Z.SZ = ZeilenTeile(2)
                WS_Z.WZ = ZeilenTeile(3)
                WS_Z.HNN = ZeilenTeile(4)
                WS_Z.Laengengrad = ZeilenTeile(5)
                WS_Z.Breitengrad = ZeilenTeile(6)
                WS_Z.hatStatikZonen = ZeilenTeile(7)

                WS_Z.Filename = ZeilenTeile(8)
                WS_Z.Meta_OrtName = ZeilenTeile(9)
                WS_Z.Meta_CI = ZeilenTeile(10)


                Liste_Zonen.Add(WS_Z)
            Next

            Return Liste_Zonen


        Catch ex As Exception
            ' Any parse failure discards the whole list rather than returning the rows read so
            ' far.
            Return Nothing
        End Try

    End Function

    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName As Object) As List(Of String)
        Dim Ergebnis As New List(Of String)

        Dim ResourceManager As System.Resources.ResourceManager
        ResourceManager = My.Resources.ResourceManager

        Dim Stand_Res As String = p_ResourceName
        If Stand_Res.Length > 0 Then
            Dim Stand As String
            Stand = Stand_Res
            If Not String.IsNullOrEmpty(Stand) Then

                Dim sr As New System.IO.StringReader(Stand)

                ' Einlesen zweimal aufgrund der ID_stand_Gueltig_AB
                Dim p_Zeile As String = sr.ReadLine

                p_Zeile = sr.ReadLine

                ' Reading stops at the first empty line, so any lines after a blank line are never
                ' returned.
                While Not String.IsNullOrEmpty(p_Zeile)

                    Ergebnis.Add(p_Zeile)
                    p_Zeile = sr.ReadLine

                End While

            End If

        End If

        Return Ergebnis

    End Function

#End Region

End Module
End Namespace
