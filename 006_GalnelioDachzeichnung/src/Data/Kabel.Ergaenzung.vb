' Extends the cable data with a parameterless constructor, held properties and alias properties
' that read and write existing cable members under other names. Form maps to FormDesKabels;
' AnlageArt and KabelTyp both map to AnlegeArtDesKabels.
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Kabel

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' von, nach, typ and IstKabelPlazieren are plain held Object values tied to no other member;
    ''' each is Nothing until set.
    ''' </summary>
    Public Property von As Object

    Public Property nach As Object

    Public Property typ As Object

    Public Property IstKabelPlazieren As Object

    ' Written from its caller DatenDachzeichnung.AnzahlSonderKabelStrangverschaltung (008): the number of the array area
    ' the cable belongs to; held (0 until set).
    Public Property RefAnlBereichNummer As Integer

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    ''' <summary>
    ''' GestecktVon is stored apart from Form, so setting one leaves the other unchanged.
    ''' </summary>
    Public Property GestecktVon As Global.Galnelio.Dachzeichnung.enumFormDesKabels

    ''' <summary>The cable's form (FormDesKabels).</summary>
    Public Property Form As enumFormDesKabels
        Get
            Return Me.FormDesKabels
        End Get
        Set(ByVal value As enumFormDesKabels)
            Me.FormDesKabels = value
        End Set
    End Property


    ' How the cable was laid (AnlegeArtDesKabels).

    Public Property AnlageArt As enumAnlegeArtDesKabels
        Get
            Return Me.AnlegeArtDesKabels
        End Get
        Set(ByVal value As enumAnlegeArtDesKabels)
            Me.AnlegeArtDesKabels = value
        End Set
    End Property

    ''' <summary>
    ''' KabelTyp is a second name for AnlegeArtDesKabels, so writing it also changes AnlageArt.
    ''' </summary>
    Public Property KabelTyp As enumAnlegeArtDesKabels
        Get
            Return Me.AnlegeArtDesKabels
        End Get
        Set(ByVal value As enumAnlegeArtDesKabels)
            Me.AnlegeArtDesKabels = value
        End Set
    End Property

End Class

End Namespace
