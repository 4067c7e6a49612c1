Partial Public Module ModPVscout

    ''' <summary>
    ''' Ob die europäischen Geländekategorien gelten: die Standort-Bildschirme setzen es beim Füllen der
    ''' Geländekategorien (True für die europäische Liste, False für die eines Landes); die Gestellsystem-
    ''' Bildschirme lesen es, um die europäische Topologieliste zu zeigen.
    ''' </summary>
    Public m_Euro As Boolean

End Module
