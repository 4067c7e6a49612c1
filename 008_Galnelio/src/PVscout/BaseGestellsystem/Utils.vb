' Gathers the XML element and attribute names of this frame system in one class. Nested classes
' group the names by the object they belong to and are reached as, for example,
' Utils.Gestell.ucSchienenlagen. Only the string values reach the files, so they must stay
' unchanged for stored data to read back.
Namespace PVscout.BaseGestellsystem

    ''' <summary>
    ''' Die Namen der Elemente und Attribute, unter denen RallaTix seine Daten in XML schreibt und liest.
    ''' </summary>
    Friend NotInheritable Class Utils

        Public Const PROP_ANSTELLWINKEL As String = "Anstellwinkel"
        Public Const ucAbstandHorizontal_m As String = "AbstandHorizontal_m"
        Public Const ucAbstandVertikal_m As String = "AbstandVertikal_m"
        Public Const ucHammerkopfschraubeBFM As String = "HammerkopfschraubeBFM"
        ''' <summary>
        ''' The text is stored exactly as spelled here; changing it would stop existing files from
        ''' matching.
        ''' </summary>
        Public Const ucKonstrukion As String = "Konstrukion"
        Public Const ucModulTypBeiZweilagigerAufstaenderung As String = "ModulTypBeiZweilagigerAufstaenderung"
        Public Const ucZweilagigeAufstaenderung As String = "ZweilagigeAufstaenderung"

        Friend NotInheritable Class Artikel
            Public Const ucDachhaken As String = "Dachhaken"
        End Class

        Friend NotInheritable Class Gestell
            Public Const ucSchienenlagen As String = "Schienenlagen"
            Public Const ucStuetzenAbstand As String = "StuetzenAbstand"
            Public Const ucStuetzenBreite As String = "StuetzenBreite"
        End Class

        Friend NotInheritable Class Gestellsystem
            ''' <summary>
            ''' Has the same text as SerialisationTags.a_Name, but the two are independent
            ''' constants.
            ''' </summary>
            Public Const ucName As String = "Name"
            Public Const ucTyp As String = "Typ"
            Public Const ucXGestellsystem As String = "XGestellsystem"
        End Class

        Friend NotInheritable Class Klemme
            Public Const ucKlemmsystem As String = "Klemmsystem"
        End Class

        Friend NotInheritable Class Schiene
            Public Const ucSchiene As String = "Schiene"
        End Class

    End Class

End Namespace
