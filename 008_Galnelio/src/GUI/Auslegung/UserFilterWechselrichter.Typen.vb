Namespace Galnelio.Typ
    Partial Public Class Entscheidung
        ''' <summary>Ein Ja gilt als True (ein Häkchen), alles andere als False.</summary>
        Public Shared Widening Operator CType(ByVal p_Entscheidung As Entscheidung) As Boolean
            Return p_Entscheidung IsNot Nothing AndAlso p_Entscheidung = Entscheidung.JA
        End Operator
    End Class
End Namespace

Namespace Galnelio.Artikel.Laenderfreigabe
    Partial Public Class Land
        ''' <summary>Das Land zum Länderkennzeichen des Standorts (Kennzeichen als ID und Name).</summary>
        Public Shared Widening Operator CType(ByVal p_ID As String) As Land
            If p_ID Is Nothing Then Return Nothing
            Return New Land(p_ID, p_ID)
        End Operator
    End Class
End Namespace

Namespace Galnelio.Lizenz.Freigabe
    ''' <summary>Die Berechtigung der Lizenz: Vollzugriff hat nur die Vollversion.</summary>
    Public NotInheritable Class Autorisierung
        Public Shared ReadOnly Property HatVollzugriff As Boolean
            Get
                Return Galnelio.Lizenz.LizenzInfo.istVollversion()
            End Get
        End Property
    End Class
End Namespace

Namespace Galnelio
    ''' <summary>Übersetzt einen Textschlüssel in die eingestellte Sprache.</summary>
    Public NotInheritable Class Translator
        Public Shared Function TR(ByVal p_Schluessel As String) As String
            Return Galnelio.Sprache.Texte.getText(p_Schluessel)
        End Function
    End Class
End Namespace
