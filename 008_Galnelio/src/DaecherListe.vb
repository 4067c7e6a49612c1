' Holds a project's roof drawings as an IList kept in ascending ID order, enforcing a configured
' maximum count and unique IDs and names when items go through Add or aktualisiereDach. Every
' member reaches the items through the Elemente property, which creates the backing list lazily
' and re-sorts it when it finds it out of order, so positions follow ID order. Membership, lookup
' and removal match roofs by ID rather than by reference. On top of the list, the DachInfo
' builders flatten roofs into per-orientation or per-roof entries, and findeAbgeaenderteID maps an
' original roof ID and orientation back to the derived ID those builders assign.
Imports Galnelio

Public Class DaecherListe
    Implements IList(Of Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' Orders roofs by ID alone, so two roofs with the same ID compare as equal whatever their
    ''' other data.
    ''' </summary>
    Private Class DachzeichnungenSortieren
        Implements IComparer(Of Dachzeichnung.Data.Dachzeichnung)

        ''' <summary>
        ''' Single shared comparer; the private constructor means getInstanz is the way to obtain
        ''' it.
        ''' </summary>
        Private Shared m_Instanz As Object = New DachzeichnungenSortieren
        Private Sub New()
        End Sub
        Public Function Compare(x As Dachzeichnung.Data.Dachzeichnung, y As Dachzeichnung.Data.Dachzeichnung) As Integer Implements IComparer(Of Dachzeichnung.Data.Dachzeichnung).Compare
            If x.ID = y.ID Then
                Return 0
            ElseIf x.ID < y.ID Then
                Return -1
            Else
                Return 1
            End If
        End Function
        Public Shared Function getInstanz() As DaecherListe.DachzeichnungenSortieren
            Return m_Instanz
        End Function
    End Class
    ''' <summary>
    ''' Read from ModStyleVerwaltung on every check instead of being cached, so Add enforces
    ''' whatever limit is configured at the time of the call.
    ''' </summary>
    Private Shared ReadOnly Property MaximaleDachanzahl As Integer
        Get
            Return ModStyleVerwaltung.getMaximalDachAnzahl()
        End Get
    End Property
    Private Property Elemente As List(Of Dachzeichnung.Data.Dachzeichnung)
        Get
            If m_Elemente Is Nothing Then
                m_Elemente = New List(Of Dachzeichnung.Data.Dachzeichnung)
            End If
            ' Sorting when needed on every access keeps the list ascending by ID, so indexes from Item,
            ' IndexOf and getErsteDachID follow ID order, not insertion order.
            If Not IstSortiert(m_Elemente) Then
                m_Elemente.Sort(DachzeichnungenSortieren.getInstanz)
            End If
            Return m_Elemente
        End Get
        Set(value As List(Of Dachzeichnung.Data.Dachzeichnung))
            m_Elemente = value
        End Set
    End Property
    Private m_Elemente As List(Of Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' Linear pass over neighbouring pairs; returns True for empty and one-element lists, so those
    ''' are never sorted.
    ''' </summary>
    Private Shared Function IstSortiert(liste As List(Of Dachzeichnung.Data.Dachzeichnung)) As Boolean
        For i As Integer = 1 To liste.Count - 1
            If DachzeichnungenSortieren.getInstanz.Compare(liste(i - 1), liste(i)) > 0 Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Rejects the item when the list is already at the limit, when any stored roof has the same
    ''' ID, or when any stored roof has exactly the same name (case-sensitive); the new roof then
    ''' lands in ID order on the next access.
    ''' </summary>
    Public Sub Add(item As Dachzeichnung.Data.Dachzeichnung) Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).Add
        If Elemente.Count >= MaximaleDachanzahl Then
            Throw New Exception(Sprache.Sprache.getText("14936") & " " & CStr(MaximaleDachanzahl))
        End If
        For Each element As Dachzeichnung.Data.Dachzeichnung In Elemente
            If Object.Equals(element.ID, item.ID) Then
                Throw New Exception(Sprache.Sprache.getText("14984"))
            End If
            If String.Equals(element.Name, item.Name) Then
                Throw New Exception(Sprache.Sprache.getText("15026"))
            End If
        Next
        Elemente.Add(item)
    End Sub
    ''' <summary>
    ''' Replaces the whole content with the table's values; a Nothing table leaves the current list
    ''' untouched.
    ''' </summary>
    Public Sub ConvertHasTableToDaecherListe(p_hashDatenDachzeichnung As Hashtable)
        If p_hashDatenDachzeichnung Is Nothing Then

        Else
            ' Items added below go straight into the list, so the count limit and the ID and name
            ' checks of Add are not applied here.
            Elemente = New List(Of Dachzeichnung.Data.Dachzeichnung)
            Dim auszubauendeDaecher As New List(Of Integer)
            ' Keys are read as Integer, so the table is expected to be keyed by integers.
            For Each key As Integer In p_hashDatenDachzeichnung.Keys
                auszubauendeDaecher.Add(key)
            Next
            ' Sorting the keys fixes the insertion order, but each Elemente access re-sorts by the
            ' items' own IDs, so the final order follows item IDs, not keys.
            auszubauendeDaecher.Sort()

            For Each key As Integer In auszubauendeDaecher
                Elemente.Add(DirectCast(p_hashDatenDachzeichnung.Item(key), Dachzeichnung.Data.Dachzeichnung))
            Next
        End If
    End Sub
    Public Sub Clear() Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).Clear
        Elemente.Clear()
    End Sub
    ''' <summary>
    ''' Matches by ID only: a different object with the same ID counts as contained, which is how
    ''' aktualisiereDach decides between adding and replacing.
    ''' </summary>
    Public Function Contains(item As Dachzeichnung.Data.Dachzeichnung) As Boolean Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).Contains
        Dim toReturn As Boolean = False
        For Each element As Dachzeichnung.Data.Dachzeichnung In Elemente
            If element.ID = item.ID Then
                toReturn = True
                Exit For
            End If
        Next
        Return toReturn
    End Function
    Public Sub CopyTo(array() As Dachzeichnung.Data.Dachzeichnung, arrayIndex As Integer) Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).CopyTo
        Throw New NotImplementedException
    End Sub
    Public ReadOnly Property Count As Integer Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).Count
        Get
            Return Elemente.Count
        End Get
    End Property
    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Finds the first position holding the item's ID and removes it; returns False and changes
    ''' nothing when no roof has that ID.
    ''' </summary>
    Public Function Remove(item As Dachzeichnung.Data.Dachzeichnung) As Boolean Implements ICollection(Of Dachzeichnung.Data.Dachzeichnung).Remove
        Dim removed As Boolean = False
        Dim indexToRemove As Integer
        If Contains(item) Then
            removed = True
            indexToRemove = 0
            ' Contains has already confirmed a match, so this loop always overwrites the initial
            ' index 0 with the real position.
            For i = 0 To Elemente.Count - 1
                If Elemente.Item(i).ID = item.ID Then
                    indexToRemove = i
                    Exit For
                End If
            Next
            Elemente.RemoveAt(indexToRemove)
        End If
        Return removed
    End Function
    Public Function GetEnumerator() As IEnumerator(Of Dachzeichnung.Data.Dachzeichnung) Implements IEnumerable(Of Dachzeichnung.Data.Dachzeichnung).GetEnumerator
        Return Elemente.GetEnumerator
    End Function
    ''' <summary>
    ''' Returns the position by ID in the sorted list, or -1 when absent; with IDs 2, 5, 9 stored, a
    ''' roof with ID 5 yields 1.
    ''' </summary>
    Public Function IndexOf(item As Dachzeichnung.Data.Dachzeichnung) As Integer Implements IList(Of Dachzeichnung.Data.Dachzeichnung).IndexOf
        Dim toReturn As Integer = -1
        For i = 0 To Elemente.Count - 1
            If Elemente.Item(i).ID = item.ID Then
                toReturn = i ' entsprechender Index wird zurückgegeben.
                Exit For
            End If
        Next
        Return toReturn
    End Function
    Public Sub Insert(index As Integer, item As Dachzeichnung.Data.Dachzeichnung) Implements IList(Of Dachzeichnung.Data.Dachzeichnung).Insert
        Throw New NotImplementedException
    End Sub
    ''' <summary>
    ''' Index refers to ID order, so index 0 is the roof with the smallest ID.
    ''' </summary>
    Default Public Property Item(index As Integer) As Dachzeichnung.Data.Dachzeichnung Implements IList(Of Dachzeichnung.Data.Dachzeichnung).Item
        Get
            Return Elemente(index)
        End Get
        Set(value As Dachzeichnung.Data.Dachzeichnung)
            Throw New NotImplementedException
        End Set
    End Property
    Public Sub RemoveAt(index As Integer) Implements IList(Of Dachzeichnung.Data.Dachzeichnung).RemoveAt
        Throw New NotImplementedException
    End Sub
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the first roof with the given ID, or Nothing when none matches.
    ''' </summary>
    Public Function getDachzeichnung(id As Integer) As Dachzeichnung.Data.Dachzeichnung
        Dim toReturn As Dachzeichnung.Data.Dachzeichnung = Nothing
        For Each Dach As Dachzeichnung.Data.Dachzeichnung In Elemente
            If Dach.ID = id Then
                toReturn = Dach
                Exit For
            End If
        Next
        Return toReturn
    End Function
    ''' <summary>
    ''' Name comparison uses the VB = operator, so the result depends on the file's Option Compare
    ''' setting; Nothing is returned when no roof matches.
    ''' </summary>
    Public Function getDachzeichnung(name As String) As Dachzeichnung.Data.Dachzeichnung
        Dim toReturn As Dachzeichnung.Data.Dachzeichnung = Nothing
        For Each Dach As Dachzeichnung.Data.Dachzeichnung In Elemente
            If Dach.Name = name Then
                toReturn = Dach
                Exit For
            End If
        Next
        Return toReturn
    End Function
    ''' <summary>
    ''' Adds a roof whose ID is new (through Add, with all its checks) or replaces the stored roof
    ''' with the same ID; a Nothing argument is ignored.
    ''' </summary>
    Public Sub aktualisiereDach(dach As Dachzeichnung.Data.Dachzeichnung)
        If dach Is Nothing Then

        ElseIf Not Contains(dach) Then
            Add(dach)
        Else
            ' Only a different ID with the same name is a conflict; the roof's own entry may keep
            ' or change its name.
            For Each item As Dachzeichnung.Data.Dachzeichnung In Elemente
                If item.ID = dach.ID Then

                ElseIf String.Equals(item.Name, dach.Name) Then
                    Throw New Exception(Sprache.Sprache.getText("15072"))
                End If
            Next
            ' The replacement has the same ID as the old entry, so the sort order stays valid
            ' without moving anything.
            Elemente.Item(IndexOf(dach)) = dach
        End If
    End Sub

    ''' <summary>Ob das Dach eines der Dächer des Projekts ist (in der Liste).</summary>
    Public Function IstAktiv(ByVal p_Dach As Dachzeichnung.Data.Dachzeichnung) As Boolean
        Return p_Dach IsNot Nothing AndAlso Contains(p_Dach)
    End Function

    ''' <summary>
    ''' Übernimmt das Dach ins Projekt, wie aktualisiereDach, als das gewählte Dach: die neue Dachzeichnung der
    ''' Generatordaten ersetzt die aktuelle (ModPVscout.2), auch wenn diese noch keines der Dächer der Liste war.
    ''' </summary>
    Public Sub Uebernehmen(ByVal p_Dach As Dachzeichnung.Data.Dachzeichnung)
        ' The selected roof ID is set only after aktualisiereDach returns; if it throws, the
        ' selection is left as it was.
        aktualisiereDach(p_Dach)
        If p_Dach IsNot Nothing Then ModPVscout.setzeSelektiertesDachID(p_Dach.ID)
    End Sub

    ''' <summary>Speichert die Daten eines Dachs in der Liste, wie aktualisiereDach.</summary>
    Public Sub Speichern(ByVal p_Dach As Object)
        ' Objects that are not roof drawings become Nothing through TryCast and are then silently
        ' ignored by aktualisiereDach.
        aktualisiereDach(TryCast(p_Dach, Dachzeichnung.Data.Dachzeichnung))
    End Sub

    ''' <summary>
    ''' Because the list is sorted, this is the smallest stored ID; -1 signals an empty list.
    ''' </summary>
    Public Function getErsteDachID() As Integer
        Dim toReturn As Integer
        If Count <= 0 Then
            toReturn = -1
        Else
            toReturn = Item(0).ID
        End If
        Return toReturn
    End Function

    ''' <summary>
    ''' Builds one entry per module orientation of each roof, skipping Nothing roofs, roofs without
    ''' orientations and orientations with no modules.
    ''' </summary>
    Public Function getDachInfoListe() As List(Of Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        Dim _Liste As New List(Of Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        ' Each stored roof is converted to DatenDachzeichnung here, which the loop needs for the
        ' module and orientation members used below.
        For Each dach As PVscout.Dachzeichnung.DatenDachzeichnung In Me.Elemente
            If dach Is Nothing Then

            ElseIf dach.ModulAusrichtungen Is Nothing Then

            Else
                For i As Integer = 0 To dach.ModulAusrichtungen.Count - 1
                    Dim ModAusrichtung As Integer = dach.ModulAusrichtungen(i)
                    Dim DachInfo As New Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo
                    DachInfo.AnzahlModule = dach.PvModule(ModAusrichtung).Count
                    If DachInfo.AnzahlModule = 0 Then

                    Else
                        ' The entry's direction comes from the first module of that orientation,
                        ' combined with the roof's own direction.
                        DachInfo.Ausrichtung = dach.PvModule(ModAusrichtung).Item(0).GesamtAusrichtung_Grad(dach.Ausrichtung_grad)
                        ' Roofs with several orientations get derived IDs so each orientation can
                        ' be told apart; a roof with one orientation keeps its own ID.
                        If dach.ModulAusrichtungen.Count > 1 Then
                            DachInfo.DachID = bestimmeID(dach, i + 1)
                        Else
                            DachInfo.DachID = dach.ID
                        End If

                        DachInfo.IPVModul = dach.PVModul
                        DachInfo.Neigung = dach.getModulNeigung_grad(False)
                        DachInfo.OriginaleDachID = dach.ID
                        ' Dachname joins the roof name and the computed direction, separated by "
                        ' / " and followed by " °".
                        DachInfo.Dachname = dach.Name & " / " & DachInfo.Ausrichtung.ToString & " °"
                        _Liste.Add(DachInfo)
                    End If

                Next
            End If
        Next
        Return _Liste
    End Function
    ''' <summary>
    ''' Derived ID is the roof ID plus 100 times the one-based orientation number: roof 3 gives 103
    ''' for its first orientation and 203 for its second.
    ''' </summary>
    Private Function bestimmeID(item As Dachzeichnung.Data.Dachzeichnung, multiplikator As Integer) As Integer
        Return item.ID + 100 * multiplikator
    End Function

    ''' <summary>
    ''' One entry per roof using its forecast module count and the roof's own direction, without
    ''' splitting by orientation; roofs forecast at zero modules are left out.
    ''' </summary>
    Public Function getDachInfoListeMaxAnzahlModule() As List(Of Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        Dim _Liste As New List(Of Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        For Each dach As PVscout.Dachzeichnung.DatenDachzeichnung In Me.Elemente
            Dim DachInfo As New Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo
            DachInfo.AnzahlModule = dach.getPrognostizierteModulanzahl
            If DachInfo.AnzahlModule = 0 Then

            Else
                DachInfo.Ausrichtung = dach.Ausrichtung_grad
                DachInfo.DachID = dach.ID
                DachInfo.IPVModul = dach.PVModul
                DachInfo.Neigung = dach.getModulNeigung_grad(False)
                DachInfo.OriginaleDachID = dach.ID
                DachInfo.Dachname = dach.Name & " / " & DachInfo.Ausrichtung.ToString & " °"
                _Liste.Add(DachInfo)
            End If
        Next
        Return _Liste
    End Function

    ''' <summary>
    ''' Rebuilds the per-orientation list and returns the DachID of the first entry whose direction
    ''' and original roof ID both match, or -1.
    ''' </summary>
    Public Function findeAbgeaenderteID(ausrichtung As Integer, dachID As Integer) As Integer
        Dim toReturn As Integer = -1
        ' With roof 3 having two orientations, the entry for the second one carries DachID 203, so
        ' asking for that direction and roof 3 returns 203.
        For Each dach As Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In getDachInfoListe()
            If ausrichtung = dach.Ausrichtung Then
                If dach.OriginaleDachID = dachID Then
                    toReturn = dach.DachID
                    Exit For
                End If
            End If
        Next
        Return toReturn
    End Function
End Class
