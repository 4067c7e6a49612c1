Namespace Renvotro.Gestellsystem
    Partial Public MustInherit Class Basis

        ''' <summary>
        ''' Leeres Gestell für ReadXml.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Kopie für Copy: übernimmt jedes Feld des Originals (aller Stufen seiner Klasse) so, wie es steht.
        ''' </summary>
        Protected Sub New(ByVal p_Original As Basis)
            Dim typ As Global.System.Type = p_Original.GetType()
            Do While typ IsNot Nothing AndAlso typ IsNot GetType(Object)
                For Each feld As Global.System.Reflection.FieldInfo In typ.GetFields(Global.System.Reflection.BindingFlags.Instance Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.NonPublic Or Global.System.Reflection.BindingFlags.DeclaredOnly)
                    feld.SetValue(Me, feld.GetValue(p_Original))
                Next
                typ = typ.BaseType
            Loop
        End Sub

    End Class
End Namespace
