' Each instance records one history entry: an ID, a work step, and a Dachzeichnung snapshot that
' passes through Copy both when stored and when read.
Namespace Data
Public Class Verlauf
    ''' <summary>
    ''' Shared by all instances and set to 10; nothing in this class changes it or checks it when
    ''' entries are created.
    ''' </summary>
    Private Shared c_maxSchritte As Integer = 10
    Public Shared ReadOnly Property MaxSchritte As Integer
        Get
            Return c_maxSchritte
        End Get
    End Property

    Private m_ID As Integer
    Public Property ID As Integer
        Get
            Return m_ID
        End Get
        Set(value As Integer)
            m_ID = value
        End Set
    End Property

    Private m_ArbeitsSchritt As Typ.ArbeitsSchritte
    Public Property ArbeitsSchritt As Typ.ArbeitsSchritte
        Get
            Return m_ArbeitsSchritt
        End Get
        Set(value As Typ.ArbeitsSchritte)
            m_ArbeitsSchritt = value
        End Set
    End Property

    Private m_DatenDachzeichnung As Dachzeichnung
    Public Property DatenDachzeichnung As Dachzeichnung
        Get
            Return Me.m_DatenDachzeichnung.Copy
        End Get
        Set(value As Dachzeichnung)
            ' A Nothing value throws a NullReferenceException here, because Copy is called on it.
            Me.m_DatenDachzeichnung = value.Copy
        End Set
    End Property

    Public Sub New(p_ID As Integer, p_ArbeitsSchritt As Typ.ArbeitsSchritte, p_DatenDachzeichnung As Dachzeichnung)
        Me.ID = p_ID
        Me.ArbeitsSchritt = p_ArbeitsSchritt
        ' Assigning through the property rather than the field means the constructor also stores a
        ' Copy.
        Me.DatenDachzeichnung = p_DatenDachzeichnung
    End Sub

End Class
End Namespace
