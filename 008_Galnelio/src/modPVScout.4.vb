' Imports a battery storage catalogue from a '#'-separated text file into PvSpeicher records and
' writes the list out in XML and binary form. The user picks the file, and each data row is mapped
' field by field onto a new record. A row is dropped if it has no article number, or if its
' capacity and power ratio marks it for exclusion. The resulting list goes to the paths from
' AkkuDatenbankPfad and AkkuDatenbankPfadLokal and to a PvSpeicher.dat beside the source file. A
' message box reports the counts.
Option Explicit On
Option Strict On
Imports System.Collections.Generic
Imports System.IO

Imports Galnelio
Imports Galnelio.[Interface]
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Datentypen
Imports Calnovia.Montagesysteme
Imports Galnelio.Statik
Imports Galnelio.Forms
Imports Galnelio.Sprache

Partial Public Module ModPVscout

    ''' <summary>
    ''' Builds the whole list in memory first. Serialization starts only after the read loop has
    ''' finished without an exception.
    ''' </summary>
    Private Sub ImportAKKUDatenbank()
        'Dimension private variables
        Dim Dialog As OpenFileDialog
        ' Holds only the accepted rows, and it is the only data that gets serialized.
        Dim lSpeicher As List(Of PvSpeicher)

        Dim iColumn As Integer
        Dim iData As Integer
        Dim sWechsler As String
        Dim oStream As StreamReader
        Dim aktSpeicher As PvSpeicher
        ' Reset for each row; once set, the current record is built but never added to lSpeicher.
        Dim bPV As Boolean
        Dim lineParts() As String

        Dim strmsg() As String
        Dim SplitWRs() As String
        Dim iWR As Integer

        Dim SplitLine As String
        Dim oFi As FileInfo
        Dim msg As String

        Dialog = New OpenFileDialog
        lSpeicher = New List(Of PvSpeicher)

        Dialog.Filter = "(*.txt)|*.txt"
        Dialog.Title = ""

        ' Cancelling the dialog leaves every database file untouched.
        If Dialog.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        iData = 0
        iColumn = 0

        If File.Exists(Dialog.FileName) = True Then
            ' Reads with the system default encoding unless a byte order mark says otherwise.
            oStream = New StreamReader(Dialog.FileName, System.Text.Encoding.Default, True)
        Else
            ModMsgBox.MsgBox("Data transfer aborted")
            Exit Sub
        End If

        Try
        ' The first line is read and discarded as a header; the second read gives the first row
        ' the loop handles.
        SplitLine = oStream.ReadLine()
        SplitLine = oStream.ReadLine()
        msg = [String].Empty

        ' Only the end of the file ends the loop; blank lines are skipped.
        While SplitLine IsNot Nothing
            If SplitLine = "" Then
                SplitLine = oStream.ReadLine()
                Continue While
            End If
            ' Counts every non-blank line, including rows dropped later, so the reported total can
            ' exceed the number stored.
            iData += 1
            bPV = False

            ' Field 0 is never read; data starts at index 1.
            lineParts = Split(SplitLine, "#")
            aktSpeicher = New PvSpeicher()

            aktSpeicher.ID = Guid.NewGuid()
            aktSpeicher.Artikelnummer = lineParts(1)

            ' Rows without an article number are skipped without building a record.
            If [String].IsNullOrEmpty(aktSpeicher.Artikelnummer) Then
                SplitLine = oStream.ReadLine()
                Continue While
            End If

            aktSpeicher.Einheit = Unit.STUECK
            aktSpeicher.Hersteller = lineParts(2)
            aktSpeicher.Artikelname = New ArtikelText(lineParts(3), [String].Empty, [String].Empty, [String].Empty, [String].Empty, [String].Empty)
            aktSpeicher.Typbezeichnung = lineParts(4)
            aktSpeicher.Speicherkapazität = ToDouble(lineParts(5), 0.0)

            ' A capacity of zero or less excludes the row, whatever the ratio test below gives.
            If aktSpeicher.Speicherkapazität <= 0 Then
                bPV = True
            End If

            aktSpeicher.Nennleistung = ToDouble(lineParts(6), 0.0)

            ' Excludes rows whose power exceeds half the capacity: capacity 10 and power 6 give 6
            ' / 0.1 = 60 > 50, so the row is dropped; power 4 gives 40 and the row is kept.
            If aktSpeicher.Nennleistung / (aktSpeicher.Speicherkapazität / 100) > 50 Then
                bPV = True
            End If

            aktSpeicher.Wirkungsgrad = calc_number(lineParts(7))
            ' Accepts percent or fraction: 95 becomes 0.95, while 0.95 and exactly 1 stay as they
            ' are.
            If aktSpeicher.Wirkungsgrad > 1 Then
                aktSpeicher.Wirkungsgrad = aktSpeicher.Wirkungsgrad / 100
            End If

            aktSpeicher.Entladetiefe = calc_number(lineParts(8))
            If aktSpeicher.Entladetiefe > 1 Then
                aktSpeicher.Entladetiefe = aktSpeicher.Entladetiefe / 100
            End If

            aktSpeicher.Vollzyklen = ToDouble(lineParts(9), 0.0)
            aktSpeicher.Lebensdauer = CInt(ToDouble(lineParts(10), 0.0))
            aktSpeicher.Nennspannung = ToDouble(lineParts(11), 0.0)
            aktSpeicher.MaxEntladeleistung = ToDouble(lineParts(12), 0.0)
            aktSpeicher.Batterietechnologie = lineParts(13)
            aktSpeicher.Garantiejahre = ToInteger(lineParts(14), 0)
            aktSpeicher.Notstromfaehig = ToBoolean(lineParts(15), False)
            aktSpeicher.Beschreibung = New ArtikelText(lineParts(16), [String].Empty, [String].Empty, [String].Empty, [String].Empty, [String].Empty)
            aktSpeicher.Modular = ToBoolean(lineParts(17), False)
            aktSpeicher.Gewicht = ToDouble(lineParts(18), 0.0)
            aktSpeicher.Entladespannung = ToDouble(lineParts(19), 0.0)
            aktSpeicher.Inselfaehig = ToBoolean(lineParts(20), False)
            aktSpeicher.Dreiphasig = ToBoolean(lineParts(21), False)

            ' Any value other than "DC", including an empty field, falls back to the AC system.
            If lineParts(22) = "AC" Then
                aktSpeicher.Berechnungssystem = PVSpeicherBerechnungssystem.AC_SYSTEM
            ElseIf lineParts(22) = "DC" Then
                aktSpeicher.Berechnungssystem = PVSpeicherBerechnungssystem.DC_SYSTEM
            Else
                aktSpeicher.Berechnungssystem = PVSpeicherBerechnungssystem.AC_SYSTEM
            End If

            ' CInt rounds to the nearest even integer on a tie, so 2.5 becomes 2 and 3.5 becomes
            ' 4.
            aktSpeicher.AnzahlModule = CInt(ToDouble(lineParts(23), 0.0))

            ' Columns 24 to 32 are optional; short rows or empty fields get the defaults in the
            ' Else branches.
            If lineParts.Count > 24 AndAlso Not [String].IsNullOrEmpty(lineParts(24)) Then
                aktSpeicher.Aussenaufstellung = ToBoolean(lineParts(24), False)
            Else
                aktSpeicher.Aussenaufstellung = False
            End If

            If lineParts.Count > 25 AndAlso Not [String].IsNullOrEmpty(lineParts(25)) Then
                aktSpeicher.Wandmontage = ToBoolean(lineParts(25), False)
            Else
                aktSpeicher.Wandmontage = False
            End If

            If lineParts.Count > 26 AndAlso Not [String].IsNullOrEmpty(lineParts(26)) Then

                aktSpeicher.KombinierbareWechselrichterHersteller = New List(Of String)()
                ' The line was already split on '#', so this field contains no '#' and ends up as
                ' the list's single entry. If the column is missing or empty, the property is not
                ' assigned.
                SplitWRs = lineParts(26).Split(New Char() {"#"c})
                iWR = 0
                While iWR < SplitWRs.Length
                    sWechsler = SplitWRs(iWR)
                    aktSpeicher.KombinierbareWechselrichterHersteller.Add(sWechsler)
                    iWR += 1
                End While

            End If

            If lineParts.Count > 27 AndAlso Not [String].IsNullOrEmpty(lineParts(27)) Then
                aktSpeicher.NutzbareKapazität = ToDouble(lineParts(27), 0.0)
            Else
                ' MinValue, rather than 0, marks a value that was not given, keeping it distinct
                ' from a real zero; the same holds for Ladeleistung and Preisgruppe.
                aktSpeicher.NutzbareKapazität = Double.MinValue
            End If

            If lineParts.Count > 28 AndAlso Not [String].IsNullOrEmpty(lineParts(28)) Then
                aktSpeicher.Ladeleistung = ToDouble(lineParts(28), 0.0)
            Else
                aktSpeicher.Ladeleistung = Double.MinValue
            End If

            If lineParts.Count > 29 AndAlso Not [String].IsNullOrEmpty(lineParts(29)) Then
                aktSpeicher.Preisgruppe = ToInteger(lineParts(29), 0)
            Else
                aktSpeicher.Preisgruppe = Integer.MinValue
            End If

            If lineParts.Count > 30 AndAlso Not [String].IsNullOrEmpty(lineParts(30)) Then
                aktSpeicher.Datenblatt = lineParts(30)
            Else
                aktSpeicher.Datenblatt = [String].Empty
            End If

            If lineParts.Count > 31 AndAlso Not [String].IsNullOrEmpty(lineParts(31)) Then
                aktSpeicher.Auslaufmodell = ToBoolean(lineParts(31), False)
            Else
                aktSpeicher.Auslaufmodell = False
            End If

            If lineParts.Count > 32 AndAlso Not [String].IsNullOrEmpty(lineParts(32)) Then
                aktSpeicher.Gefoerdert = ToBoolean(lineParts(32), False)
            Else
                Debug.WriteLine("")
                aktSpeicher.Gefoerdert = False
            End If

            ' Only rows that passed both exclusion tests reach the list.
            If bPV = False Then
                lSpeicher.Add(aktSpeicher)
            End If

            SplitLine = oStream.ReadLine()
        End While

        Finally
        ' Closes the reader even when a row throws, for example a short row indexed past its last
        ' field. The exception still propagates, so nothing below runs.
        oStream.Close()
        End Try
        ' The XML copy goes to the main database path and the binary copy to the local path.
        Galnelio.Helper.XML.Serialize(AkkuDatenbankPfad(), lSpeicher, enumSerialisationType.xml, False)
        Galnelio.Helper.XML.Serialize(AkkuDatenbankPfadLokal(), lSpeicher, enumSerialisationType.binary, False)

        Debug.WriteLine(msg)

        ' Slots 1, 3 and 5 carry the line count, iColumn and the number of stored records; the
        ' other slots are empty strings.
        strmsg = New String(6) {}
        strmsg(0) = ""
        strmsg(1) = CStr(iData)
        strmsg(2) = ""
        strmsg(3) = CStr(iColumn)
        strmsg(4) = ""
        strmsg(5) = CStr(lSpeicher.Count)
        strmsg(6) = ""

        ModMsgBox.MsgBox(String.Concat(strmsg), MsgBoxStyle.Information)

        ' Runs only after the user dismisses the message box, and writes the binary form to the
        ' same path that received XML above.
        Galnelio.Helper.XML.Serialize(AkkuDatenbankPfad(), lSpeicher, enumSerialisationType.binary, False)

        oFi = New FileInfo(Dialog.FileName)

        ' Places a copy named PvSpeicher.dat in the folder of the imported text file, first in
        ' binary and then in XML form.
        Galnelio.Helper.XML.Serialize(Path.Combine(oFi.Directory.FullName, "PvSpeicher.dat"), lSpeicher, enumSerialisationType.binary, False)
        Galnelio.Helper.XML.Serialize(Path.Combine(oFi.Directory.FullName, "PvSpeicher.dat"), lSpeicher, enumSerialisationType.xml, False)
    End Sub

End Module
