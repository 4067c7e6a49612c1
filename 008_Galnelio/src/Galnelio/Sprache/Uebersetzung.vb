Namespace Galnelio.Sprache
    ''' <summary>
    ''' Die Übersetzung der Oberflächentexte: Text, Titel und GetText liefern den Text eines
    ''' Schlüssels durch Sprache.getText; Bereich gibt die Übersetzung der Texte eines Bereichs
    ''' (einer Maske), deren Schlüssel ebenso nachgeschlagen werden.
    ''' </summary>
    Public NotInheritable Class Uebersetzung

        Private ReadOnly m_Bereich As String

        Private Sub New(ByVal p_Bereich As String)
            m_Bereich = p_Bereich
        End Sub

        Public Shared Function Bereich(ByVal p_Bereich As String) As Uebersetzung
            Return New Uebersetzung(p_Bereich)
        End Function

        Public Shared Function Text(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function GetText(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function Titel(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        Public Shared Function Uebersetze(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

        ''' <summary>Die Kultur der Oberflächentexte; setzen liest die Sprachdatei dieser Kultur (Sprache.readLanguageFile).</summary>
        Public Shared Property AktuelleKultur As System.Globalization.CultureInfo
            Get
                Return Sprache.CurrentCultureInfo
            End Get
            Set(value As System.Globalization.CultureInfo)
                Sprache.readLanguageFile(value)
            End Set
        End Property

        ''' <summary>
        ''' Die Übersetzung ohne Bereich, über die das Sprachmenü nach den Sprachdateien fragt
        ''' (FrmMain.16 buildLanguageMenuePVscout20Design).
        ''' </summary>
        Public Shared ReadOnly Property Instance As New Uebersetzung(String.Empty)

        ''' <summary>Die Endung einer Sprachdatei hinter dem Namen ihrer Kultur ("de-DE.xml").</summary>
        Public ReadOnly Property Dateiendung As String = ".xml"

        ''' <summary>
        ''' Die Sprachdateien, eine je Sprache, in der das Programm Texte hat (Sprache.getCultureInfos,
        ''' die auch das Sprachmenü des Fensters anbietet): der Name der Kultur mit der Dateiendung.
        ''' </summary>
        Public Function GetSprachdateien() As String()
            Return Sprache.getCultureInfos().Select(Function(c) c.Name & Dateiendung).ToArray()
        End Function

        ''' <summary>
        ''' Vor einem Sprachwechsel (FrmMain.16): die Texte der verlassenen Kultur p_Kultur bleiben, wie
        ''' setText sie eingetragen hat (das Programm schreibt keine Sprachdateien); ihr Name wird als die
        ''' vor dem Wechsel eingestellte Kultur gehalten (Sprache.LastCultureInfo), in der Converter noch
        ''' eingegebene Zahlen liest.
        ''' </summary>
        Public Shared Sub SpeichereTexte(ByVal p_Kultur As String)
            Sprache.LastCultureInfo = p_Kultur
        End Sub

    End Class
End Namespace
