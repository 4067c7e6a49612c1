Namespace PVscout.BaseGestellsystem
Partial Public Class RallaTix
    Inherits Dachzeichnung.BaseGestellsystem

#Region " Properties "
    ''' <summary>
    ''' Rail type and clamp system are plain auto-properties; this class sets no defaults or
    ''' validation.
    ''' </summary>
    Public Property GrundProfilArt As Global.RALLATIX.Typ.Schienentyp

    Public Property Klemmsystem As Global.RALLATIX.Typ.Klemmsystem

    ''' <summary>
    ''' Modultyp wählen, für den das Gestell verwendet werden kann (Hochformat, Querformat, beides ...)
    ''' </summary>
    Public Property UnterstuetzterModultyp As ModulTyp

#End Region

End Class
End Namespace
