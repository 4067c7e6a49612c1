' Holds the electrical limits of one DC input of an inverter: clamp count, maximum DC current and
' power, maximum short-circuit current, MPP voltage windows at full and partial load, a maximum
' string count and an array of efficiency values. The values come either from the full constructor
' or from ReadXml on a parameterless instance, and WriteXml writes the scalar ones back as one
' MPPTracker element. Copy gives an independent instance, including its own efficiency array.
' AnzahlAnschlussklemmen and AnzahlStringsangeschlossen share one field, so writing either changes
' both.
Imports System.Xml
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Datentypen

    ''' <summary>
    ''' Ein MPP-Tracker (DC-Eingang) eines Wechselrichters mit seinen Anschlussklemmen und Grenzwerten.
    ''' </summary>
    Public Class MPPTracker
        Implements IMPPTracker

        Private m_AnzahlAnschlussklemmen As Integer
        Private m_IdcMax_A As Decimal
        Private m_PdcMax_W As Decimal
        Private m_MaxKurzschlussstrom As Decimal
        Private m_UMppMinVolllast As Decimal
        Private m_UMppMaxVolllast As Decimal
        Private m_UMppMinTeillast As Decimal
        Private m_UMppMaxTeillast As Decimal
        ''' <summary>
        ''' Kept apart from the clamp count. The full constructor seeds it with that count, and
        ''' after that each can be set on its own, so changing the clamp count later leaves this
        ''' value as it was.
        ''' </summary>
        Private m_MaxAnzahlStrings As Integer
        ''' <summary>
        ''' The properties hand out and store this array by reference, so a caller that changes its
        ''' elements changes this tracker; only Copy makes a separate array. It has no XML element,
        ''' so ReadXml never sets it.
        ''' </summary>
        Private m_MaximaleEffizienzACDC As Decimal()

        ''' <summary>
        ''' Leaves every number at zero and the efficiency array at Nothing; ReadXml fills such an
        ''' instance.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal p_AnzahlAnschlussklemmen As Integer, ByVal p_IdcMax_A As Decimal, ByVal p_PdcMax_W As Decimal, ByVal p_MaxKurzschlussstrom As Decimal, _
                       ByVal p_UMppMinVolllast As Decimal, ByVal p_UMppMaxVolllast As Decimal, ByVal p_UMppMinTeillast As Decimal, ByVal p_UMppMaxTeillast As Decimal, _
                       ByVal p_MaximaleEffizienzACDC As Decimal())
            m_AnzahlAnschlussklemmen = p_AnzahlAnschlussklemmen
            m_IdcMax_A = p_IdcMax_A
            m_PdcMax_W = p_PdcMax_W
            m_MaxKurzschlussstrom = p_MaxKurzschlussstrom
            m_UMppMinVolllast = p_UMppMinVolllast
            m_UMppMaxVolllast = p_UMppMaxVolllast
            m_UMppMinTeillast = p_UMppMinTeillast
            m_UMppMaxTeillast = p_UMppMaxTeillast
            m_MaximaleEffizienzACDC = p_MaximaleEffizienzACDC
            ' There is no parameter for the string limit, so it starts equal to the clamp count;
            ' for example, 2 clamps give MaxAnzahlStrings 2.
            m_MaxAnzahlStrings = p_AnzahlAnschlussklemmen
        End Sub

        Public Property AnzahlAnschlussklemmen As Integer Implements IMPPTracker.AnzahlAnschlussklemmen
            Get
                Return m_AnzahlAnschlussklemmen
            End Get
            Set(value As Integer)
                m_AnzahlAnschlussklemmen = value
            End Set
        End Property

        Public Property IdcMax_A As Decimal Implements IMPPTracker.IdcMax_A
            Get
                Return m_IdcMax_A
            End Get
            Set(value As Decimal)
                m_IdcMax_A = value
            End Set
        End Property

        Public Property PdcMax_W As Decimal Implements IMPPTracker.PdcMax_W
            Get
                Return m_PdcMax_W
            End Get
            Set(value As Decimal)
                m_PdcMax_W = value
            End Set
        End Property

        Public Property MaxKurzschlussstrom As Decimal Implements IMPPTracker.MaxKurzschlussstrom
            Get
                Return m_MaxKurzschlussstrom
            End Get
            Set(value As Decimal)
                m_MaxKurzschlussstrom = value
            End Set
        End Property

        Public Property UMppMinVolllast As Decimal Implements IMPPTracker.UMppMinVolllast
            Get
                Return m_UMppMinVolllast
            End Get
            Set(value As Decimal)
                m_UMppMinVolllast = value
            End Set
        End Property

        Public Property UMppMaxVolllast As Decimal Implements IMPPTracker.UMppMaxVolllast
            Get
                Return m_UMppMaxVolllast
            End Get
            Set(value As Decimal)
                m_UMppMaxVolllast = value
            End Set
        End Property

        Public Property UMppMinTeillast As Decimal Implements IMPPTracker.UMppMinTeillast
            Get
                Return m_UMppMinTeillast
            End Get
            Set(value As Decimal)
                m_UMppMinTeillast = value
            End Set
        End Property

        Public Property UMppMaxTeillast As Decimal Implements IMPPTracker.UMppMaxTeillast
            Get
                Return m_UMppMaxTeillast
            End Get
            Set(value As Decimal)
                m_UMppMaxTeillast = value
            End Set
        End Property

        Public Property MaxAnzahlStrings As Integer Implements IMPPTracker.MaxAnzahlStrings
            Get
                Return m_MaxAnzahlStrings
            End Get
            Set(value As Integer)
                m_MaxAnzahlStrings = value
            End Set
        End Property

        ''' <summary>
        ''' Die Stränge, die am Tracker angeschlossen werden: einer je Anschlussklemme (so legt die
        ''' Verschaltung ihre Klemmen je Tracker an, Verschaltung.KonvertToVerschaltung liest sie so).
        ''' </summary>
        Public Property AnzahlStringsangeschlossen As Integer Implements IMPPTracker.AnzahlStringsangeschlossen
            Get
                Return m_AnzahlAnschlussklemmen
            End Get
            Set(value As Integer)
                m_AnzahlAnschlussklemmen = value
            End Set
        End Property

        Public Property MaximaleEffizienzACDC As Decimal() Implements IMPPTracker.MaximaleEffizienzACDC
            Get
                Return m_MaximaleEffizienzACDC
            End Get
            Set(value As Decimal())
                m_MaximaleEffizienzACDC = value
            End Set
        End Property

        Public Function Copy() As MPPTracker
            ' MemberwiseClone copies all numeric fields, but on its own the copy would still point
            ' at the same efficiency array.
            Dim l_Copy As MPPTracker = CType(MemberwiseClone(), MPPTracker)
            If m_MaximaleEffizienzACDC IsNot Nothing Then
                ' Cloning the Decimal array gives the copy its own values; when the array is
                ' Nothing the copy keeps Nothing too.
                l_Copy.m_MaximaleEffizienzACDC = CType(m_MaximaleEffizienzACDC.Clone(), Decimal())
            End If
            Return l_Copy
        End Function

        Public Sub WriteXml(ByVal p_writer As XmlWriter)
            ' The element name is fixed here, while ReadXml accepts any container name.
            p_writer.WriteStartElement("MPPTracker")
            ' XmlConvert writes text that does not depend on the current culture, e.g. 12.5 rather
            ' than 12,5.
            p_writer.WriteElementString("AnzahlAnschlussklemmen", XmlConvert.ToString(m_AnzahlAnschlussklemmen))
            p_writer.WriteElementString("IdcMax_A", XmlConvert.ToString(m_IdcMax_A))
            p_writer.WriteElementString("PdcMax_W", XmlConvert.ToString(m_PdcMax_W))
            p_writer.WriteElementString("MaxKurzschlussstrom", XmlConvert.ToString(m_MaxKurzschlussstrom))
            p_writer.WriteElementString("UMppMinVolllast", XmlConvert.ToString(m_UMppMinVolllast))
            p_writer.WriteElementString("UMppMaxVolllast", XmlConvert.ToString(m_UMppMaxVolllast))
            p_writer.WriteElementString("UMppMinTeillast", XmlConvert.ToString(m_UMppMinTeillast))
            p_writer.WriteElementString("UMppMaxTeillast", XmlConvert.ToString(m_UMppMaxTeillast))
            p_writer.WriteElementString("MaxAnzahlStrings", XmlConvert.ToString(m_MaxAnzahlStrings))
            p_writer.WriteEndElement()
        End Sub

        Public Sub ReadXml(ByVal p_reader As XmlReader)
            ' An empty container such as an empty MPPTracker element is only consumed, and all
            ' fields keep their current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            ' The reader must stand on the container's start element; the container's own name
            ' marks where the loop ends.
            Dim l_Name As String = p_reader.LocalName
            p_reader.ReadStartElement(l_Name)
            Do Until p_reader.LocalName = l_Name And p_reader.NodeType = XmlNodeType.EndElement
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' Children may come in any order. A missing one leaves its field unchanged,
                    ' and a repeated one overwrites it so the last value wins. ReadElementString
                    ' moves past the child, so the loop advances.
                    Select Case p_reader.LocalName
                        Case "AnzahlAnschlussklemmen" : m_AnzahlAnschlussklemmen = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                        Case "IdcMax_A" : m_IdcMax_A = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "PdcMax_W" : m_PdcMax_W = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "MaxKurzschlussstrom" : m_MaxKurzschlussstrom = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "UMppMinVolllast" : m_UMppMinVolllast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "UMppMaxVolllast" : m_UMppMaxVolllast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "UMppMinTeillast" : m_UMppMinTeillast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "UMppMaxTeillast" : m_UMppMaxTeillast = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
                        Case "MaxAnzahlStrings" : m_MaxAnzahlStrings = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                        ' Unknown children, including nested ones, are skipped whole so their
                        ' inner elements cannot be taken for fields.
                        Case Else : p_reader.Skip()
                    End Select
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            Loop
            ' Consumes the container's end tag so the caller's reader stands on the next node
            ' after it.
            p_reader.ReadEndElement()
        End Sub

    End Class

End Namespace
