Namespace PVscout.Gestellsystem.elmenia
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (EinlagigTrapez.ReadXml/WriteXml): das Merkmal eines Typs ist der XML-Tag,
    ''' unter dem sein Wert steht; es trägt den Namen des Typs.
    ''' </summary>
    Friend Module TypMerkmal
        <System.Runtime.CompilerServices.Extension()>
        Public Function GetMerkmal(ByVal p_Typ As System.Type) As String
            Return p_Typ.Name
        End Function
    End Module
End Namespace
