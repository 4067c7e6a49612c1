Namespace Galnelio.Standort
''' <summary>
''' Mit der Standort-Stream-Klasse kann festgestellt werden, ob ein Standort von einem Datenträger oder aus der Datenbank kommt.
''' Der Stream enthält neben der StreamReader-Objekt auch den Dateinamen
''' </summary>
Public Class StandortStream

#Region " Properties "
    Private m_Stream As IO.StreamReader

    Public ReadOnly Property Stream() As IO.StreamReader
        Get
            Return m_Stream
        End Get
    End Property
    Private m_filename As String

    ''' <summary>
    ''' Nothing here means the location came from the database, not from a disk file.
    ''' </summary>
    Public ReadOnly Property Filename() As String
        Get
            Return m_filename
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Both arguments may be Nothing and are stored as given; this class never closes or disposes
    ''' the reader.
    ''' </summary>
    Public Sub New(ByVal p_Stream As IO.StreamReader, _
                   ByVal p_filename As String)
        If p_Stream Is Nothing Then
            m_Stream = Nothing
        Else
            m_Stream = p_Stream
        End If

        If p_filename Is Nothing Then
            m_filename = Nothing
        Else
            m_filename = p_filename
        End If
    End Sub

    ''' <summary>Der Datensatz als Stream, für einen eigenen StreamReader des Lesers.</summary>
    Public Shared Widening Operator CType(ByVal p_StandortStream As StandortStream) As IO.Stream
        If p_StandortStream Is Nothing OrElse p_StandortStream.Stream Is Nothing Then Return Nothing
        Return p_StandortStream.Stream.BaseStream
    End Operator
End Class
End Namespace
