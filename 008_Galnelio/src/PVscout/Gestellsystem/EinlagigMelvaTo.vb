' Describes a single-layer rack system that permits both portrait and landscape mounting on every
' roof construction and hands out a one-size-fits-all module field.
Namespace PVscout.Gestellsystem
Public Class EinlagigMelvaTo
    Inherits BasisGestellsystem
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul)
        MyBase.New(p_Modul)
    End Sub

    ''' <summary>
    ''' Answers True for any roof construction passed in.
    ''' </summary>
    Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only the module is passed on, so the copy is rebuilt from it.
    ''' </summary>
    Public Overrides Function Copy() As Object
        Return New EinlagigMelvaTo(Me.Modul)
    End Function

    ''' <summary>
    ''' Each read creates a new module field, so callers never share one instance.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New StatischesModulfeldMelvaTo_OneFitsAll()
        End Get
    End Property
End Class
End Namespace
