Namespace Galnelio
    ''' <summary>
    ''' Die Materialangaben der Stückliste, die der Dialog Programmeinstellungen vorauswählt
    ''' (FrmProgrammSetting.writeValuesStueklisteSettings). Jede hält den Textschlüssel der Auswahl;
    ''' leer wählt der Dialog den ersten Eintrag.
    ''' </summary>
    Partial Public Class Settings

        Public Property MaterialMaterialverbund As String
        Public Property MaterialFlashing As String
        Public Property MaterialPVM_ARTIKEL_OR_BESCRIPTION As String
        Public Property MaterialMittenclips As String
        Public Property MaterialEndclips As String
        Public Property Rohr As String
        Public Property MaterialKappen As String

    End Class
End Namespace
