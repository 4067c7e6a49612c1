' Exposes the plug and the socket connection of the Y-connector stage under two read names each.
' Two setters store a new connection in place of the old one, and afterwards every read name
' returns the new value.
Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ''' <summary>
    ''' Stecker und Buchse des Y-Steckers unter den Namen, unter denen die Verschaltung sie liest und
    ''' setzt (YSteckerStecker, YSteckerBuchse).
    ''' </summary>
    Partial Public Class YStecker

        Public ReadOnly Property Stecker() As Verbindung
            Get
                Return m_YSteckerStecker
            End Get
        End Property

        Public ReadOnly Property SteckerVerbindung() As Verbindung
            Get
                Return m_YSteckerStecker
            End Get
        End Property

        Public ReadOnly Property Buchse() As Verbindung
            Get
                Return m_YSteckerBuchse
            End Get
        End Property

        Public ReadOnly Property BuchseVerbindung() As Verbindung
            Get
                Return m_YSteckerBuchse
            End Get
        End Property

        ''' <summary>
        ''' The stored plug is replaced, not added to: a second call overwrites the first, and
        ''' passing Nothing clears it.
        ''' </summary>
        Public Sub addStecker(ByVal p_Stecker As Verbindung)
            m_YSteckerStecker = p_Stecker
        End Sub

        ''' <summary>
        ''' The stored socket is replaced in the same way as the plug.
        ''' </summary>
        Public Sub addBuchse(ByVal p_Buchse As Verbindung)
            m_YSteckerBuchse = p_Buchse
        End Sub

    End Class

End Namespace
