Namespace Galnelio.Sprache

    ''' <summary>
    ''' Liefert zu einem Textschlüssel den Text der eingestellten Sprache. Die Texte kommen aus der
    ''' Sprachdatei (readLanguageFile) oder werden mit setText eingetragen; ein Schlüssel ohne Text
    ''' liefert sich selbst.
    ''' </summary>
    Public Class Sprache

        Private Shared ReadOnly m_Texte As New Dictionary(Of String, String)

        Private Shared m_Instance As Sprache

        ''' <summary>Die Kultur der eingestellten Sprache; ohne Einstellung die der Oberfläche.</summary>
        Public Shared Property CurrentCultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentUICulture

        ''' <summary>Der Name der vor dem letzten Sprachwechsel eingestellten Kultur; Nothing, solange nicht gewechselt wurde.</summary>
        Public Shared Property LastCultureInfo As String

        Private Shared ReadOnly s_Sprachen As String() = {"de-DE", "en-GB", "es-ES", "fr-FR", "it-IT", "pl-PL"}

        ''' <summary>Die Kulturen der Sprachen, in denen das Programm Texte hat (das Sprachmenü bietet sie an).</summary>
        Public Shared Function getCultureInfos() As List(Of System.Globalization.CultureInfo)
            Dim l_Liste As New List(Of System.Globalization.CultureInfo)
            For Each l_Name As String In s_Sprachen
                l_Liste.Add(New System.Globalization.CultureInfo(l_Name))
            Next
            Return l_Liste
        End Function

        Public Shared Function GetInstance() As Sprache
            If m_Instance Is Nothing Then m_Instance = New Sprache()
            Return m_Instance
        End Function

        ''' <summary>Trägt den Text zu einem Schlüssel ein.</summary>
        Public Shared Sub setText(ByVal p_TextKey As String, ByVal p_Text As String)
            m_Texte(p_TextKey) = p_Text
        End Sub

        ''' <summary>
        ''' Stellt die Sprache der Texte ein und liest ihre Sprachdatei, die wie die des Lizenzteils
        ''' (ModFrmAktivierungsAssistent.readLanguageFile) als "Kultur.csv" eingebettet ist: je Zeile
        ''' Status, Schlüssel und Text, durch Leerzeichen (bei einem Schlüssel mit Leerzeichen durch Tabulatoren) getrennt. Eine Sprache ohne eigene Datei liest
        ''' die deutsche (GER, die erste Sprache des Programms).
        ''' </summary>
        Public Shared Sub readLanguageFile(ByVal p_CultureInfo As System.Globalization.CultureInfo)
            If p_CultureInfo IsNot Nothing Then CurrentCultureInfo = p_CultureInfo
            Dim ass As System.Reflection.Assembly = GetType(Sprache).Assembly
            Dim s As System.IO.Stream = ass.GetManifestResourceStream(CurrentCultureInfo.Name & ".csv")
            If s Is Nothing Then s = ass.GetManifestResourceStream(GER & ".csv")
            Using sReader As New System.IO.StreamReader(s)
                Dim line As String = sReader.ReadLine()
                Do Until line Is Nothing
                    ' eine Zeile, deren Schlüssel selbst Leerzeichen hat, trennt ihre drei Teile mit Tabulatoren
                    Dim lineSplit() As String = line.Split(If(line.Contains(vbTab), New String() {vbTab}, New String() {" ", ".csv"}), 3, StringSplitOptions.None)
                    m_Texte(Trim(lineSplit(1))) = Trim(lineSplit(2))
                    line = sReader.ReadLine()
                Loop
            End Using
        End Sub

        Public Shared Function getText(ByVal p_TextKey As String) As String
            If p_TextKey Is Nothing Then Return String.Empty
            Dim text As String = Nothing
            If m_Texte.TryGetValue(p_TextKey, text) Then Return text
            Return p_TextKey
        End Function

        Public Shared Function getText(ByVal p_TextNr As Integer) As String
            Return getText(p_TextNr.ToString())
        End Function

        ''' <summary>Der Text eines Schlüssels, über die Instanz gefragt (GUI/Auslegung/UserAuslegung.3.vb: getInstance.getString): wie getText.</summary>
        Public Function getString(ByVal p_TextKey As String) As String
            Return getText(p_TextKey)
        End Function

        ''' <summary>Der Name der deutschen Kultur (die erste Sprache des Programms).</summary>
        Public Const GER As String = "de-DE"

        ''' <summary>Die Formatangabe einer Festkommazahl mit der gegebenen Anzahl Nachkommastellen (z. B. "F2").</summary>
        Public Shared Function NumInStringF(ByVal p_AnzahlNachkommastellen As Integer) As String
            Return "F" & p_AnzahlNachkommastellen.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Setzt die Texte aller mehrsprachigen Controls der Sammlung in der eingestellten Sprache;
        ''' die übrigen Controls werden nach mehrsprachigen Kindern durchsucht (ein mehrsprachiges
        ''' Control setzt seine Kinder selbst).
        ''' </summary>
        Public Shared Sub setLanguage(ByVal p_Controls As System.Windows.Forms.Control.ControlCollection)
            If p_Controls Is Nothing Then Return
            For Each l_Control As System.Windows.Forms.Control In p_Controls
                If TypeOf l_Control Is IControlMultiLanguage Then
                    DirectCast(l_Control, IControlMultiLanguage).setLanguage()
                Else
                    setLanguage(l_Control.Controls)
                End If
            Next
        End Sub

    End Class

End Namespace
