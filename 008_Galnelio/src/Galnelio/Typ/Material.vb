Namespace Galnelio.Typ

    ''' <summary>
    ''' Werkstoff eines Gestellteils mit Textschlüssel (der Schlüssel ist sein eigener Name). Aus den
    ''' Aufrufern geschrieben (UserGeneratorDaten.3.vb): der Code nennt nur diesen einen Stahl.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Material
        Inherits Base

        Public Shared Velterex_Stahl_S350GD As New Material("Velterex_Stahl_S350GD")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

    Partial Public Class Materialart

        ' Used by UserGeneratorDaten.3.vb: the materials of this kind; the code
        ' names only the steel S350GD, so steel has that one and aluminium none.
        Public Function getMaterialien() As Material()
            If Me = STAHL Then Return New Material() {Material.Velterex_Stahl_S350GD}
            Return New Material() {}
        End Function

    End Class

End Namespace
