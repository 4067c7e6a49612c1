''' <summary>
''' Each instance serves as one profile record, with its cross-section values and lengths in public
''' fields, and also holds two lists of the same type that the constructor creates empty.
''' ProfilListe returns the list reference read-only, so callers cannot replace the list but can
''' still add to it or clear it. The second list has no accessor in this class.
''' </summary>
Public Class ProfiKompaktProfil

    Public ID As Integer
    Public Typ As String
    Public ArtNr As String
    Public MatNr As String
    Public ProfilQ As String
    Public A1 As Single
    Public Wy1 As Single
    Public Wz1 As Single
    Public ProfilStuetze As String
    Public A2 As Single
    Public Wh2 As Single
    Public Wz2 As Single
    Public Iz As Single
    Public ez As Single
    Public ProfilGT As String
    Public A3 As Single
    Public Wy3 As Single
    Public Wz3 As Single
    Public l As Integer
    Public l1 As Integer
    Public l2 As Integer
    Public l3 As Integer
    Public l4 As Integer
    Public l5 As Integer
    Public l6 As Integer
    Public Stuetzenanzahl As Integer
    Public Schnitte As Integer
    Public minh As Integer
    Public maxh As Integer
    Public Feld29 As Integer

    Private mProfilListe As List(Of ProfiKompaktProfil)
    ''' <summary>
    ''' Liste mit Profilen.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ProfilListe() As List(Of ProfiKompaktProfil)
        Get
            Return Me.mProfilListe
        End Get
    End Property

    Private mWinkelprofilListe As List(Of ProfiKompaktProfil)

    ''' <summary>
    ''' Konstruktor der Klasse
    ''' </summary>
    Public Sub New()
        ' Because the lists are created here, ProfilListe is never Nothing on a new instance.
        Me.mProfilListe = New List(Of ProfiKompaktProfil)
        Me.mWinkelprofilListe = New List(Of ProfiKompaktProfil)
    End Sub

    Public Sub GetProfiKompaktProfile()

    End Sub

    Public Sub GetAuflastenProfile()

    End Sub

End Class
