' Exposes the inverter's number and label and the string's number and label, held in four fields,
' under six property names. WRNummer and WechselrichterNr read and write the same number field,
' and Bezeichnung and WechselrichterBez the same label field. StrangNr and StrangBez each have one
' name. A value set under one name is therefore read back under its twin. Every accessor passes
' values straight through, without checks or conversion.
Partial Class BezeichnungWechselrichterUndStrang

    ' The four values under the names the drawing uses.

    ''' <summary>The inverter's number.</summary>
    Public Property WRNummer As Integer
        Get
            Return m_WechselrichterNummer
        End Get
        Set(ByVal value As Integer)
            m_WechselrichterNummer = value
        End Set
    End Property

    Public Property WechselrichterNr As Integer
        Get
            Return m_WechselrichterNummer
        End Get
        Set(ByVal value As Integer)
            m_WechselrichterNummer = value
        End Set
    End Property

    ''' <summary>The inverter's label.</summary>
    Public Property Bezeichnung As String
        Get
            Return m_WechselrichterBezeichnung
        End Get
        Set(ByVal value As String)
            m_WechselrichterBezeichnung = value
        End Set
    End Property

    Public Property WechselrichterBez As String
        Get
            Return m_WechselrichterBezeichnung
        End Get
        Set(ByVal value As String)
            m_WechselrichterBezeichnung = value
        End Set
    End Property

    ''' <summary>The string's number and label.</summary>
    Public Property StrangNr As Integer
        Get
            Return m_StrangNummer
        End Get
        Set(ByVal value As Integer)
            m_StrangNummer = value
        End Set
    End Property

    Public Property StrangBez As String
        Get
            Return m_StrangBezeichnung
        End Get
        Set(ByVal value As String)
            m_StrangBezeichnung = value
        End Set
    End Property

End Class
