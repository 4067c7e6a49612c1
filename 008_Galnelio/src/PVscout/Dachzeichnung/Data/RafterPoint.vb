Namespace PVscout.Dachzeichnung.Data
Public Class RafterPoint
    Inherits Item

#Region "Eigenschaften"
    Private m_Selected As Boolean
    Private m_ModulfeldId As Integer
    Private m_RafterId As Integer
    Private m_RoofbeamId As Integer

#End Region
#Region "Standardmethoden"

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Lesen in XML-Schnittstelle
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Try
            Dim atEndOfElement As String
            ' An empty element has no children, so ReadElementString consumes it and every field
            ' keeps its default.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            Else
                'Wenn nicht leer
                atEndOfElement = reader.LocalName
                ' The name is kept so the loop below can recognise this element's own end tag.
                reader.ReadStartElement(atEndOfElement)
                GoTo NextElement
            End If

HasChildren:
            'Kindelement behandeln
            Dim actElement As String = reader.LocalName

            Select Case actElement
                Case "Item"
                    'Base-Element aufrufen
                    MyBase.ReadXml(reader)
                Case "Selected"
                    m_Selected = Galnelio.Helper.XML.XMLStringToBoolean(reader.ReadElementString, False)
                Case "ModulfeldId"
                    ' XmlConvert.ToInt32 throws on text that is not an integer or lies outside the
                    ' Int32 range.
                    m_ModulfeldId = System.Xml.XmlConvert.ToInt32(reader.ReadElementString)
                Case "RafterId"
                    m_RafterId = System.Xml.XmlConvert.ToInt32(reader.ReadElementString)
                Case "RoofbeamId"
                    m_RoofbeamId = System.Xml.XmlConvert.ToInt32(reader.ReadElementString)
                Case Else
                    ' Unknown children are read as text and discarded. An unknown child with
                    ' nested elements throws, and the catch ends reading.
                    reader.ReadElementString()
            End Select

NextElement:
            ' An own end tag is consumed and ends reading. A start tag is handled as a child.
            ' Anything else is skipped. If input runs out, the method returns without consuming
            ' the end tag.
            Do 'Überspringen bis zum nächsten Element oder Ende von eigenem Element
                'erst testen, ob es das ende ist, sonst neues Element aufrufen
                If (reader.LocalName = atEndOfElement And reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                    reader.ReadEndElement()
                    Exit Do
                ElseIf reader.NodeType = System.Xml.XmlNodeType.Element Then
                    GoTo HasChildren
                ElseIf Not reader.Read Then
                    Exit Sub
                End If
            Loop
        Catch ex As Exception
            'Im Fehlerfall nur Meldung ausgeben
            Console.WriteLine("Fehler in RafterPoint: " & ex.Message & " - " & ex.StackTrace)
            ' Errors are only printed. Fields read so far keep their values, and the reader stays
            ' where it failed.
            Exit Sub
        End Try
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
    End Sub

#End Region
#Region "Eigenschaften"


    ''' <summary>
    ''' Gibt an, ob Item selektiert ist
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(value As Boolean)
            m_Selected = value
        End Set
    End Property

    Public Property ModulfeldId As Integer
        Get
            Return Me.m_ModulfeldId
        End Get
        Set(value As Integer)
            Me.m_ModulfeldId = value
        End Set
    End Property

    Public Property RafterId As Integer
        Get
            RafterId = Me.m_RafterId
        End Get
        Set(ByVal value As Integer)
            Me.m_RafterId = value
        End Set
    End Property

    Public Property RoofbeamId As Integer
        Get
            Return Me.m_RoofbeamId
        End Get
        Set(value As Integer)
            Me.m_RoofbeamId = value
        End Set
    End Property

#End Region
#Region "Methoden"
    ''' <summary>
    ''' Wandelt ein altes Dachhaken-Objekt in ein RafterPoint-Objekt der aktuellen DZDLL um.
    ''' </summary>
    ''' <remarks>Felder wie ModulfeldId, RafterId und RoofbeamId werden nicht übernommen und müssen in der aufrufenden Funktion festgelegt werden</remarks>
    Public Function wandleAlteDachhakenInDZDLLBFM() As Galnelio.Dachzeichnung.Data.RafterPoint
        ' Selected is not carried over either. The caller must set it along with the ids.
        Dim DZDLL_Dachhaken As New Galnelio.Dachzeichnung.Data.RafterPoint
        '1. Kopiere Eigenschaften aus Item-Klasse
        DZDLL_Dachhaken.ID = Me.ID
        DZDLL_Dachhaken.Name = Me.Name
        '2. Füge Liste der Eckpunkte hinzu
        If DZDLL_Dachhaken.ListeEckpunkteVonLinksUnten_m Is Nothing Then DZDLL_Dachhaken.ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
        ' Points are added one by one, so the new object never shares the old list. A missing
        ' source list leaves the target list empty.
        If Not Me.ListeEckpunkteVonLinksUnten_m Is Nothing Then
            For Each Eckpunkt As PointF In Me.ListeEckpunkteVonLinksUnten_m
                DZDLL_Dachhaken.ListeEckpunkteVonLinksUnten_m.Add(Eckpunkt)
            Next
        End If
        'Fertig → Übergebe Kopie von DZDDL-Dachhaken
        Return DZDLL_Dachhaken
    End Function

#End Region


End Class
End Namespace
