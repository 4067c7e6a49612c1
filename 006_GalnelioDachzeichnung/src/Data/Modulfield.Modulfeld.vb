Namespace Data
    ' Written from the mounting systems' callers (008 PVscout/BaseGestellsystem/Calnovia.4.vb,
    ' RallaTix.3.vb): the field is flagged for safety hooks between its rows, and it lies on a
    ' gable roof; held flags (False until set).
    Partial Class Modulfield
        Public Property mitSicherheitsHaken As Boolean
        Public Property IstSatteldach As Boolean
    End Class
End Namespace
