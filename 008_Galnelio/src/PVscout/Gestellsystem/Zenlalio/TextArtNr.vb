' Gathers string constants whose values equal their identifiers, used both as article keys and as
' XML tag names. Because the same string serves as a tag, changing a value would stop XML written
' under the old value from matching when it is read back.
Namespace PVscout.Gestellsystem.Zenlalio
    ''' <summary>
    ''' Article keys and XML element names that TRICFduoSuedAufstaenderung reads and writes by name; each holds its own name.
    ''' </summary>
    Public NotInheritable Class TextArtNr
        ''' <summary>
        ''' The 10 and 18 appear here only as part of the key name; no numeric angle is taken from
        ''' these strings in this class.
        ''' </summary>
        Public Const Aufstaenderung_10_Grad As String = "Aufstaenderung_10_Grad"
        Public Const Aufstaenderung_18_Grad As String = "Aufstaenderung_18_Grad"
        Public Const Dachhaken_VA As String = "Dachhaken_VA"
        Public Const Laengstraverse_148_176_Standard_160 As String = "Laengstraverse_148_176_Standard_160"
        Public Const Laengstraverse_m_Baschutz_Aluminium_148_176_Standard_160 As String = "Laengstraverse_m_Baschutz_Aluminium_148_176_Standard_160"
        Public Const PVG_AUFSTAENDERUNGSWINKEL As String = "PVG_AUFSTAENDERUNGSWINKEL"
        Public Const PVG_BAUTENSCHUTZ As String = "PVG_BAUTENSCHUTZ"
        Public Const PVG_EINSTRAHLUNGSWINKEL As String = "PVG_EINSTRAHLUNGSWINKEL"
        Public Const PVG_REIHENABSTAND As String = "PVG_REIHENABSTAND"
        Public Const PVG_WICKEL As String = "PVG_WICKEL"
        Public Const QuerTraverse_TRIC_duo_lang As String = "QuerTraverse_TRIC_duo_lang"
        Public Const QuerTraverse_TRIC_duo_lang_18Grad As String = "QuerTraverse_TRIC_duo_lang_18Grad"
    End Class
End Namespace
