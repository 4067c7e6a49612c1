Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>Das Profil eines Lastgangs: seine Art (key) und sein Name (value).</summary>
    <Serializable()> _
    Public Class ProfilDict
        Public Property key As Profil
        Public Property value As String
    End Class
End Namespace
