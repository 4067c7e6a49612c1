Option Strict On
Option Explicit On

Namespace Welvotia.Artikel
Partial Public Class Buegel

    ''' <summary>
    ''' Die Namen, unter denen die Garleren-Datenbank (ModDatenbankGarleRen) den Bügel liest:
    ''' Nummer ist die Artikelnummer, Bezeichnung die Garleren-Bezeichnung, Variante die Bauform.
    ''' </summary>
    Public Property Nummer() As String
        Get
            Return Me.Artikelnummer
        End Get
        Set(ByVal value As String)
            Me.Artikelnummer = value
        End Set
    End Property

    Public Property Bezeichnung() As String
        Get
            Return Me.Garleren
        End Get
        Set(ByVal value As String)
            Me.Garleren = value
        End Set
    End Property

    Public Property Variante() As Galnelio.Dachzeichnung.BuegelVariante
        Get
            Return Me.BuegelVariante
        End Get
        Set(ByVal value As Galnelio.Dachzeichnung.BuegelVariante)
            Me.BuegelVariante = value
        End Set
    End Property

End Class
End Namespace
