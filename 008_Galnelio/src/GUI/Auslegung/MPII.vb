' Provides the text keys for the column headers of the alternatives list as string constants in a
' nested class, reached as MPII.M.Name. Every value is spelled exactly like its constant's name.
Namespace GUI.Auslegung

    ''' <summary>
    ''' Die Textschlüssel der Spaltenköpfe, die die Alternativenliste (UserAuslegungAlternative) zeigt;
    ''' jeder Schlüssel hält seinen eigenen Namen.
    ''' </summary>
    Friend NotInheritable Class MPII
        ''' <summary>
        ''' M contains nothing but Const members, so it serves only as a qualifier. Changing a value
        ''' changes the key that callers look up, even though their code still compiles.
        ''' </summary>
        Friend NotInheritable Class M
            Public Const Amortisation As String = "Amortisation"
            Public Const anwendung As String = "anwendung"
            Public Const Anzahl As String = "Anzahl"
            Public Const Bezeichnung As String = "Bezeichnung"
            Public Const Eigenverbrauch As String = "Eigenverbrauch"
            Public Const Einheit As String = "Einheit"
            Public Const Ertrag As String = "Ertrag"
            Public Const iK As String = "iK"
            Public Const Leistung As String = "Leistung"
            Public Const LeistungProString As String = "LeistungProString"
            Public Const maxStrang As String = "maxStrang"
            Public Const maxWR As String = "maxWR"
            Public Const mpp As String = "mpp"
            ''' <summary>
            ''' The value keeps the same spelling as the name, since the lookup matches the string
            ''' and not its meaning.
            ''' </summary>
            Public Const multiStrompfed As String = "multiStrompfed"
            Public Const pmpp As String = "pmpp"
            Public Const Speicher As String = "Speicher"
            Public Const spezErtrag As String = "spezErtrag"
            Public Const Strang As String = "Strang"
            Public Const StromGewinnVorDirektVermarktung As String = "StromGewinnVorDirektVermarktung"
            Public Const Verbraucher As String = "Verbraucher"
            Public Const Verhaeltnis As String = "Verhaeltnis"
            Public Const VerteuerterErtrag As String = "VerteuerterErtrag"
        End Class
    End Class

End Namespace
