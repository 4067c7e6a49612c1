' Holds the lengths of the cable accessories as whole numbers, together with a display flag that
' starts as True.
Namespace Obrotor.Ballastberechnung
    ''' <summary>
    ''' Kabellängen des Obrotor-Kabelzubehörs (in m)
    ''' </summary>
    Public Class Kabelzubehoer

        Public Property AktivAnzeigen As Boolean = True
        Public Property KabelVonAnbindungsmoeglichkeiten As Integer
        Public Property KabelVonAnbindungsmoeglichkeitenBisSenkung As Integer
        Public Property KabelSenkung As Integer
        Public Property KabelSenkungBisHaupteinspeisung As Integer
        Public Property KabelGesamtMitPuffer As Integer

        ''' <summary>
        ''' Throws NullReferenceException when p_Kabelzubehoer is Nothing.
        ''' </summary>
        Public Shared Sub setAktivAnzeigen(ByVal p_Kabelzubehoer As Kabelzubehoer, ByVal p_Aktiv As Boolean)
            p_Kabelzubehoer.AktivAnzeigen = p_Aktiv
        End Sub

        ''' <summary>
        ''' All the fields are value types, so the memberwise copy is fully independent of the
        ''' original.
        ''' </summary>
        Public Function Copy() As Kabelzubehoer
            Return CType(Me.MemberwiseClone(), Kabelzubehoer)
        End Function

    End Class
End Namespace
