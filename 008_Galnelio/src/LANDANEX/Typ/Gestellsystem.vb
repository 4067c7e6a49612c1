Namespace LANDANEX.Typ

''' <summary>
''' Repräsentiert das Element welches den Tyo eines PV-Elements in einem Modultraegerfeld beschreibt.
''' </summary>
Public Class Gestellsystem
    Inherits Galnelio.Typ.Gestellsystem


#Region "Allgemein--------------------------------------------------------------"

    Public Shared EINLEGESYSTEM_EINLAGIG As Gestellsystem
    Public Shared EINLEGESYSTEM_ZWEILAGIG As Gestellsystem
    Public Shared AUFSTAENDERUNG_SUED As Gestellsystem
    Public Shared AUFSTAENDERUNG_OSTWEST As Gestellsystem

    ''' <summary>
    ''' Runs once, before any shared field is first read. Each key is the name of a PVModulLayer
    ''' member, so renaming a member changes that system's key.
    ''' </summary>
    Shared Sub New()
        EINLEGESYSTEM_EINLAGIG = New Gestellsystem(ModulTrager2RElements.PVModulLayer.SINGLE2R.ToString)
        EINLEGESYSTEM_ZWEILAGIG = New Gestellsystem(ModulTrager2RElements.PVModulLayer.DOUBLE2R.ToString)
        AUFSTAENDERUNG_SUED = New Gestellsystem(ModulTrager2RElements.PVModulLayer.AufST2RSOUTH.ToString)
        AUFSTAENDERUNG_OSTWEST = New Gestellsystem(ModulTrager2RElements.PVModulLayer.AufST2R.ToString)
    End Sub

    Sub New()
        MyBase.new()
    End Sub

    Sub New(ByVal p_TextKey As String)
        MyBase.New(p_TextKey)
    End Sub

    ''' <summary>
    ''' Gibt eine Kopie dieser Instanz zurueck.  
    ''' </summary>
    ''' <returns>neue Instanz vom Typ Gestellsystem</returns>
    Public Function Copy() As Galnelio.Typ.Gestellsystem
        ' Only the TextKey is carried over, and the copy is built as this derived type.
        Dim p_bezeichnung As String = Me.TextKey
        Return New Gestellsystem(p_bezeichnung)
    End Function

    Public Overrides Function Clone() As Object
        Return Me.Copy
    End Function

#End Region

End Class

End Namespace
