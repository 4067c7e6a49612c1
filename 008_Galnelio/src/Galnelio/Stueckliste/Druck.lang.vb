' Keeps a list of BillOfMaterials entries, each identified by its RoofID and FieldID pair, and
' reads and writes that list as XML through the XML helper. Entries are added per item with
' addItemtoStuecklistenListe, replaced whole with addStueckliste, or merged with joinStueckliste.
' getStueckliste builds a new combined BillOfMaterials from Clone results of the stored items,
' treating -1 as a wildcard for roof or field. The backing list may be Nothing until one of the
' add methods, ReadXml or the property setter creates it.
Imports Galnelio.Helper

Namespace Galnelio.Stueckliste
Public Class BillOfMaterialsListe
    Implements System.Xml.Serialization.IXmlSerializable

#Region "Konstruktor"

    ''' <summary>
    ''' Compares two lists position by position, so the same entries in a different order count as
    ''' unequal; each pair is judged by BillOfMaterials.Equals.
    ''' </summary>
    Public Shared Function Equals(objA As BillOfMaterialsListe, objB As BillOfMaterialsListe) As Boolean
        ' Both objects are not defined?
        If (objA Is Nothing AndAlso objB Is Nothing) Then
            Return True
        End If

        ' If one is not defined, but not the other
        If (objA Is Nothing) Then
            If (objB IsNot Nothing) Then Return False
        ElseIf (objB Is Nothing) Then
            Return False
        End If

        ' Compare count
        If objA.m_Stuecklistenliste.Count <> objB.m_Stuecklistenliste.Count Then
            Return False
        End If


        ' Check all items of both lists
        Dim CompareCount As Integer = 0
        For Each ItemA As BillOfMaterials In objA.m_Stuecklistenliste

            ' Search equal item in B
            If (BillOfMaterials.Equals(ItemA, objB.m_Stuecklistenliste(CompareCount))) Then

            Else
                Return False
            End If

            CompareCount += 1
        Next

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Single backing store for all entries; the add methods search it linearly and use the first
    ''' entry whose RoofID and FieldID both match.
    ''' </summary>
    Private m_Stuecklistenliste As List(Of BillOfMaterials)

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        If m_Stuecklistenliste Is Nothing Then m_Stuecklistenliste = New List(Of BillOfMaterials)

        ' Any exception from reading is rethrown unchanged.
        Try

            ' The list content is expected to begin two nodes after the reader's starting
            ' position.
            reader.Read()
            reader.Read()

            ' Replaces the list allocated above with whatever the helper returns.
            m_Stuecklistenliste = XML.ReadListFromXML(Of BillOfMaterials)(reader)

        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        XML.WriteListToXML(writer, m_Stuecklistenliste)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Function Copy() As BillOfMaterialsListe
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the live list reference, so outside changes affect this instance; setting Nothing is
    ''' allowed because the add methods recreate the list.
    ''' </summary>
    Public Property Stucklistenliste() As List(Of BillOfMaterials)
        Get
            Return m_Stuecklistenliste
        End Get
        Set(ByVal value As List(Of BillOfMaterials))
            m_Stuecklistenliste = value
        End Set
    End Property

    Public Sub addStueckliste(p_Stueckliste As BillOfMaterials)
        ' A new list is not searched, so the entry is appended as passed.
        If m_Stuecklistenliste Is Nothing Then
            m_Stuecklistenliste = New List(Of BillOfMaterials)
        Else
            For x As Integer = 0 To m_Stuecklistenliste.Count - 1
                ' Ist eine Stückliste für dieses Feld vorhanden?
                If m_Stuecklistenliste(x).RoofID = p_Stueckliste.RoofID And m_Stuecklistenliste(x).FieldID = p_Stueckliste.FieldID Then
                    ' On a match the stored entry becomes p_Stueckliste.Copy, whereas the append
                    ' below stores the passed reference itself.
                    m_Stuecklistenliste(x) = p_Stueckliste.Copy
                    Exit Sub
                End If
            Next
        End If

        m_Stuecklistenliste.Add(p_Stueckliste)

    End Sub

    ''' <summary>
    ''' Uses p_dachId as a position in the list, not as a RoofID match; an index out of range ends
    ''' in the Catch and yields Nothing.
    ''' </summary>
    Public Function getStuecklisteKomplett(p_dachId As Integer)
        If m_Stuecklistenliste Is Nothing Then Return Nothing

        Try
            Return m_Stuecklistenliste(p_dachId)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing only when the list is Nothing or empty; when nothing matches, the result is
    ''' an empty BillOfMaterials. Example: with entries (roof 1, field 2), (1, 3) and (2, 2), a call
    ''' with (1, -1) combines the first two, (-1, 2) combines the first and third, and (-1, -1)
    ''' combines all three.
    ''' </summary>
    Public Function getStueckliste(p_dachId As Integer, p_feldId As Integer) As BillOfMaterials

        Dim NewList As BillOfMaterials = New BillOfMaterials

        If m_Stuecklistenliste Is Nothing Then Return Nothing

        If m_Stuecklistenliste.Count = 0 Then Return Nothing

        ' The result carries the requested IDs, including -1 when a wildcard was asked for.
        NewList.FieldID = p_feldId
        NewList.RoofID = p_dachId

        If p_dachId = -1 Then

            ' Both IDs are wildcards, so every entry that is not Nothing and has Items
            ' contributes.
            If p_feldId = -1 Then ' Alle Stücklisten kombiniert zurückgeben

                ' Alle Stücklisten durchsuchen und kombinieren
                For i As Integer = 0 To m_Stuecklistenliste.Count - 1

                    If m_Stuecklistenliste(i) Is Nothing Then Continue For

                    If m_Stuecklistenliste(i).Items Is Nothing Then Continue For

                    ' Alle Elemente durchsuchen und falls nötig hinzufügen
                    For Each ItemA As BillOfMaterialsItem In m_Stuecklistenliste(i).Items
                        If Not ItemA Is Nothing Then NewList.addItem(ItemA.Clone)
                    Next

                Next

                Return NewList

            Else

                ' Alle Stücklisten durchsuchen und kombinieren
                For i As Integer = 0 To m_Stuecklistenliste.Count - 1

                    If m_Stuecklistenliste(i) Is Nothing Then Continue For

                    If m_Stuecklistenliste(i).Items Is Nothing Then Continue For

                    If m_Stuecklistenliste(i).FieldID <> p_feldId Then Continue For

                    ' Alle Elemente durchsuchen und falls nötig hinzufügen
                    For Each ItemA As BillOfMaterialsItem In m_Stuecklistenliste(i).Items
                        If Not ItemA Is Nothing Then NewList.addItem(ItemA.Clone)
                    Next

                Next

                Return NewList

            End If

        End If

        ' A concrete roof ID reaches this point; only the field may still be a wildcard.
        If p_feldId = -1 Then

            ' Alle Stücklisten durchsuchen und kombinieren
            For i As Integer = 0 To m_Stuecklistenliste.Count - 1

                If m_Stuecklistenliste(i) Is Nothing Then Continue For

                If m_Stuecklistenliste(i).Items Is Nothing Then Continue For

                If m_Stuecklistenliste(i).RoofID <> p_dachId Then Continue For

                ' Alle Elemente durchsuchen und falls nötig hinzufügen
                For Each ItemA As BillOfMaterialsItem In m_Stuecklistenliste(i).Items
                    If Not ItemA Is Nothing Then NewList.addItem(ItemA.Clone)
                Next

            Next

            Return NewList

        Else

            ' Alle Stücklisten durchsuchen und kombinieren
            For i As Integer = 0 To m_Stuecklistenliste.Count - 1

                If m_Stuecklistenliste(i) Is Nothing Then Continue For

                If m_Stuecklistenliste(i).Items Is Nothing Then Continue For

                If m_Stuecklistenliste(i).RoofID <> p_dachId Then Continue For

                If m_Stuecklistenliste(i).FieldID <> p_feldId Then Continue For

                ' Alle Elemente durchsuchen und falls nötig hinzufügen
                For Each ItemA As BillOfMaterialsItem In m_Stuecklistenliste(i).Items
                    If Not ItemA Is Nothing Then NewList.addItem(ItemA.Clone)
                Next

            Next

            Return NewList

        End If

    End Function

    ''' <summary>
    ''' Ein addStueckliste-Befehl, jedoch ohne Überprüfung ob die Liste bereits existiert
    ''' </summary>
    ''' <param name="p_Stueckliste"></param>
    ''' <remarks></remarks>
    Public Sub joinStueckliste(p_Stueckliste As BillOfMaterials)

        ' Unlike addStueckliste, a Nothing argument is ignored.
        If p_Stueckliste Is Nothing Then Exit Sub

        If m_Stuecklistenliste Is Nothing Then
            m_Stuecklistenliste = New List(Of BillOfMaterials)
        Else

            If m_Stuecklistenliste.Count <> 0 Then

                For x As Integer = 0 To m_Stuecklistenliste.Count - 1
                    ' Ist eine Stückliste für dieses Feld vorhanden?
                    If p_Stueckliste.RoofID = -1 OrElse (m_Stuecklistenliste(x).RoofID = p_Stueckliste.RoofID And m_Stuecklistenliste(x).FieldID = p_Stueckliste.FieldID) Then
                        m_Stuecklistenliste(x).joinWithOtherBill(p_Stueckliste)
                        Exit Sub
                    End If
                Next

                ' No entry matched, so addStueckliste appends the list; its own search finds
                ' nothing again.
                Me.addStueckliste(p_Stueckliste)

                Exit Sub

            End If

        End If

        ' Reached only when the list was just created or was empty, so the passed reference is
        ' stored directly.
        m_Stuecklistenliste.Add(p_Stueckliste)

    End Sub

    ''' <summary>
    ''' Unlike getStueckliste, -1 gets no wildcard meaning here; it is stored and matched as an
    ''' ordinary ID.
    ''' </summary>
    Public Sub addItemtoStuecklistenListe(p_DachId As Integer, p_FeldId As Integer, p_Item As BillOfMaterialsItem)

        ' Listen auf exisistierende Stückliste überprüfen, bzw. erst anlegen.
        Dim StuecklisteSelected As BillOfMaterials

        If m_Stuecklistenliste Is Nothing Then

            m_Stuecklistenliste = New List(Of BillOfMaterials)

        End If

        ' Created in advance but used only when no matching entry exists.
        StuecklisteSelected = New BillOfMaterials

        If m_Stuecklistenliste.Count = 0 Then

            StuecklisteSelected.FieldID = p_FeldId
            StuecklisteSelected.RoofID = p_DachId
            StuecklisteSelected.addItem(p_Item)

            m_Stuecklistenliste.Add(StuecklisteSelected)

        Else

            For x As Integer = 0 To m_Stuecklistenliste.Count - 1

                ' Ist eine Stückliste für dieses Feld vorhanden?
                If m_Stuecklistenliste(x).RoofID = p_DachId Then
                    ' The item goes into the first entry whose roof and field both match, and the
                    ' method ends.
                    If m_Stuecklistenliste(x).FieldID = p_FeldId Then

                        m_Stuecklistenliste(x).addItem(p_Item)

                        Exit Sub

                    End If
                End If

            Next

            ' Wenn noch keine Stückliste für dieses Feld vorhanden ist, neue bereitstellen.
            StuecklisteSelected.FieldID = p_FeldId
            StuecklisteSelected.RoofID = p_DachId
            StuecklisteSelected.addItem(p_Item)
            m_Stuecklistenliste.Add(StuecklisteSelected)

        End If

    End Sub

End Class
End Namespace
