Partial Public Class FrmModulverteiler

    ''' <summary>
    ''' Ein Wert des Modulverteilers als Text für sein Eingabefeld (ein leerer Datenbankwert als leerer Text).
    ''' </summary>
    Private Shared Function DB_String(ByVal p_Wert As Object) As String
        If p_Wert Is Nothing OrElse IsDBNull(p_Wert) Then Return String.Empty
        Return CStr(p_Wert)
    End Function

    ''' <summary>
    ''' Der Typ eines eigenen Modulverteilers: getBenutzerModulverteiler legt ihn als deutsche zweite
    ''' Beschreibung an (die erste ist seine Bezeichnung, der Hersteller steht im Artikel selbst).
    ''' </summary>
    Private Shared Function Artikeltext_typ(ByVal p_Artikeltext As Galnelio.Datentypen.ArtikelText) As String
        If p_Artikeltext Is Nothing Then Return String.Empty
        Return p_Artikeltext.Beschreibung_de_DE
    End Function

End Class
