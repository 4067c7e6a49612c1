Namespace Data

    Partial Public Class Dachzeichnung

        ''' <summary>
        ''' Der Platzbereich, den das Gestellsystem für die Zeichnung angibt (aus den Aufrufern in 008 geschrieben: er wird
        ''' einmal vom Gestellsystem übernommen, solange die Zeichnung keinen hat); gehaltener Wert.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public ReadOnly Property Platzbereich As Object
            Get
                Return m_Platzbereich
            End Get
        End Property

        Private m_Platzbereich As Object

        Public Sub setPlatzbereich(ByVal p_Platzbereich As Object)
            m_Platzbereich = p_Platzbereich
        End Sub

    End Class

End Namespace
