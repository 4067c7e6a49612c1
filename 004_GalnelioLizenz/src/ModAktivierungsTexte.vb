''' <summary>
''' Builds one multi-line text block from a product name, version, serial number, fax number, e-mail
''' address, three machine IDs and the current date. The values are interleaved with label texts
''' looked up through ModFrmAktivierungsAssistent.getText and with fixed pieces returned by
''' U8IPZoo1I. The eight-parameter function does all the work. The seven-parameter overload only
''' fills in the fax number from the same lookup and forwards to it. Nothing is kept between calls,
''' so each call builds a fresh string that varies only with its arguments, the date and whatever
''' getText returns.
''' </summary>
Friend Module ModAktivierungsTexte

#Region " Deprecated "

    ''' <summary>
    ''' The Obsolete attribute makes the compiler warn at every call of this overload. Calls that
    ''' pass seven arguments still compile and run.
    ''' </summary>
    <Obsolete("Bitte getAktivierungsText mit Faxnummer als Parameter verwenden!")>
    Public Function getAktivierungsText(ByVal p_Produktname As String,
                                        ByVal p_Produktversion As String,
                                        ByVal p_Seriennummer As String,
                                        ByVal p_EmailAdresse As String,
                                        ByVal p_RechnerID1 As String,
                                        ByVal p_RechnerID2 As String,
                                        ByVal p_RechnerID3 As String) As String
        ' The fax argument is the getText result for key 8438, so this returns exactly what the
        ' full overload returns for that fax value. It sits fourth, between serial number and
        ' e-mail, to match the other signature. Moving it would put values under the wrong labels.
        Return getAktivierungsText(p_Produktname,
                                   p_Produktversion,
                                   p_Seriennummer,
                                   ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8438)),
                                   p_EmailAdresse,
                                   p_RechnerID1,
                                   p_RechnerID2,
                                   p_RechnerID3)
    End Function

#End Region

    ''' <summary>
    ''' Every parameter is concatenated as given, with no check or trimming. Because VB's &amp;
    ''' operator treats Nothing as an empty string, a Nothing argument leaves only its label on that
    ''' entry and raises no error. The same applies to the forwarded fax value.
    ''' </summary>
    Friend Function getAktivierungsText(ByVal p_Produktname As String,
                                        ByVal p_Produktversion As String,
                                        ByVal p_Seriennummer As String,
                                        ByVal p_Faxnummer As String,
                                        ByVal p_EmailAdresse As String,
                                        ByVal p_RechnerID1 As String,
                                        ByVal p_RechnerID2 As String,
                                        ByVal p_RechnerID3 As String) As String

        Dim functionReturnValue As String

        ' Starting from an empty string means the first &= produces just the first label and
        ' separator, with no leading text.
        functionReturnValue = ""

        ' Most lines follow one pattern: a getText label, an optional value, then the U8IPZoo1I
        ' piece for key 5568, which closes the entry. Lines that append that piece on its own
        ' repeat the separator between sections. Changing key 5568 here alone would make this
        ' entry inconsistent with all the others.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8508)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8592)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8656)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8714)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        ' The fax value follows its label directly, with nothing in between, so any spacing must
        ' come from the label text itself.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8772)) & p_Faxnummer & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8836)) & p_EmailAdresse & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8904)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        ' Name and version share one entry, joined by the piece for key 9084. For name "A" and
        ' version "2" the entry is label(8986) + "A" + piece(9084) + "2" + piece(5568).
        functionReturnValue = functionReturnValue & ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(8986)) & p_Produktname & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9084) & p_Produktversion & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        ' Now.ToLongDateString formats the local clock with the current culture's long date
        ' pattern. The same inputs therefore give different text on different days or under
        ' different regional settings, and two calls made around midnight can differ.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9094)) & Now.ToLongDateString & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9162)) & p_Seriennummer & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        ' The three machine IDs each get their own labelled entry, always in the order 1, 2, 3,
        ' regardless of their content.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9244)) & p_RechnerID1 & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9318)) & p_RechnerID2 & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9392)) & p_RechnerID3 & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        ' A run of label-only entries follows, with no caller values, so this part of the text
        ' depends only on getText.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9466)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9554)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9652)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9748)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9848)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9942)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10142)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10210)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10282)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10356)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10424)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10510)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10582)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(9748)) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5568)
        functionReturnValue &= r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10024)
        ' The last label has no trailing 5568 piece, so the result ends directly with that text.
        ' Callers that append more content must add their own separator.
        functionReturnValue &= ModFrmAktivierungsAssistent.getText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(10658))

        ' The string is returned and not stored, so each call rebuilds the whole text and
        ' evaluates the date again.
        Return functionReturnValue
    End Function

End Module
