' Lets the user pick a semicolon-separated file of PV module data, turns each valid row into a
' PVmodule, groups the modules by manufacturer ID and writes the result as an XML
' TRIKASolarModules catalog. Rows are parsed and checked first. Manufacturers are then collected
' from the accepted modules, and each module is attached to its manufacturer. Serialization runs
' only after the reader is closed, and only if no row threw while being read.
Imports System.IO
Imports System.Text
Imports System.Collections.Generic
Imports Galnelio.Datentypen
Imports Galnelio.Helper.XML
Namespace Zaltanex.ArtikelExport
Public Module Convert

    Public Sub FromCSVToTRITECXML()
        Dim sr As StreamReader
        Dim s As String
        Dim ofd As New OpenFileDialog
        Dim pvModulList As List(Of PVmodule)
        Dim pvModul As PVmodule = Nothing
        Dim Part() As String
        Dim manufacturerList As List(Of Manufacturer)
        Dim trikamodules As TRIKASolarModules
        Dim counterLines As Integer
        Dim counterNewPVmodules As Integer
        Dim isnew As Boolean

        '
        ofd.Filter = "CSV (*.csv)|*.csv"
        ofd.Title = My.Resources.dialogTitleLoadingCSVFile
        counterLines = 0
        counterNewPVmodules = 0
        pvModulList = New List(Of PVmodule)
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The file is read with the system's default ANSI code page unless a byte order mark
            ' says otherwise.
            sr = New StreamReader(ofd.FileName, Encoding.Default, True)
            Try
                ' The first line is read and discarded as a header; the second starts the loop, so
                ' a file with one line or none yields an empty catalog.
                s = sr.ReadLine
                s = sr.ReadLine
                ' Only the end of the file ends the loop; blank lines are skipped.
                While s IsNot Nothing
                    If s = "" Then
                        s = sr.ReadLine
                        Continue While
                    End If
                    ' Every row needs at least 17 fields, because indexes 0 to 16 are read; a
                    ' shorter row throws, and that skips serialization.
                    Part = Split(s, ";")
                    pvModul = New PVmodule
                    ' artikledaten
                    pvModul.Artikelnummer = Part(0)
                    pvModul.HerstellerID = Part(1)
                    pvModul.Hersteller = Part(2)
                    pvModul.Beschreibung1 = New ArtikelText(Part(3), String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
                    'techdata
                    pvModul.Pmpp_W = XMLStringToDecimalReplaceDecimalSeparator(Part(4), 0D)
                    pvModul.Pmpp_PosTol = XMLStringToDecimalReplaceDecimalSeparator(Part(5), 0D)
                    ' A zero tolerance, including an empty one, becomes Decimal.MinValue here and
                    ' Decimal.MaxValue for the negative tolerance; tolerances play no part in the
                    ' acceptance check.
                    If pvModul.Pmpp_PosTol = 0 Then pvModul.Pmpp_PosTol = Decimal.MinValue
                    pvModul.Pmpp_NegTol = XMLStringToDecimalReplaceDecimalSeparator(Part(6), 0D)
                    If pvModul.Pmpp_NegTol = 0 Then pvModul.Pmpp_NegTol = Decimal.MaxValue
                    pvModul.Umpp_V = XMLStringToDecimalReplaceDecimalSeparator(Part(7), 0D)
                    pvModul.Impp_A = XMLStringToDecimalReplaceDecimalSeparator(Part(8), 0D)
                    pvModul.Uoc_V = XMLStringToDecimalReplaceDecimalSeparator(Part(9), 0D)
                    pvModul.Isc_A = XMLStringToDecimalReplaceDecimalSeparator(Part(10), 0D)
                    pvModul.TK_Uoc_VproK = XMLStringToDecimalReplaceDecimalSeparator(Part(11), 0D)
                    pvModul.TK_Isc_AproK = XMLStringToDecimalReplaceDecimalSeparator(Part(12), 0D)
                    pvModul.Laenge_mm = XMLStringToDecimalReplaceDecimalSeparator(Part(13), 0D)
                    pvModul.Breite_mm = XMLStringToDecimalReplaceDecimalSeparator(Part(14), 0D)
                    pvModul.Zelltechnologie = New Galnelio.Typ.Zellen
                    pvModul.Zelltechnologie.TextKey = Part(15)
                    pvModul.Zellenmaterial = New Galnelio.Typ.Zellenmaterial
                    pvModul.Zellenmaterial.TextKey = Part(16)
                    ' weitere checks
                    If Not String.IsNullOrEmpty(pvModul.Artikelnummer) AndAlso _
                       Not String.IsNullOrEmpty(pvModul.HerstellerID) AndAlso _
                       Not String.IsNullOrEmpty(pvModul.Beschreibung1.Beschreibung_de_DE) AndAlso _
                       pvModul.Pmpp_W > 0 AndAlso _
                       pvModul.Umpp_V > 0 AndAlso _
                       pvModul.Impp_A > 0 AndAlso _
                       pvModul.Uoc_V > 0 AndAlso _
                       pvModul.Isc_A > 0 AndAlso _
                       pvModul.TK_Uoc_VproK <> 0 AndAlso _
                       pvModul.TK_Isc_AproK <> 0 AndAlso _
                       pvModul.Laenge_mm > 0 AndAlso _
                       pvModul.Breite_mm > 0 Then
                        '
                        pvModulList.Add(pvModul)
                        ' Rows reach this point only if every required field passes; temperature
                        ' coefficients may be negative but not zero, while the other measurements
                        ' must be positive. Rejected rows are dropped without a message.
                        counterNewPVmodules += 1
                    End If
                    s = sr.ReadLine
                    ' Counts each non-blank row after the header, whether it was accepted or not.
                    counterLines += 1
                End While

                'now find and add new vendor
                manufacturerList = New List(Of Manufacturer)
                For Each pv As PVmodule In pvModulList
                    isnew = False
                    For Each man As Manufacturer In manufacturerList
                        ' isnew becomes True when a manufacturer with this ID is already in the
                        ' list, so a manufacturer is created only for the first module of each ID.
                        If CStr(man.HerstellerID) = CStr(pv.HerstellerID) Then isnew = True
                    Next
                    If Not isnew Then manufacturerList.Add(createManufacor(pv))
                Next

                ' add new PVmodules in list at correct vendor
                For Each pv As PVmodule In pvModulList
                    For Each man As Manufacturer In manufacturerList
                        ' Because manufacturer IDs are unique in the list, each module lands in
                        ' exactly one manufacturer's module list.
                        If CStr(man.HerstellerID) = CStr(pv.HerstellerID) Then man.listOFPVModule.Add(pv)
                    Next
                Next

            Finally
                ' Runs even when a row throws, so the file handle is released before the exception
                ' goes on.
                sr.Close()
            End Try

            ' Prints the row count and the accepted-module count, each placed after a resource
            ' string.
            Console.WriteLine(My.Resources.errorCSVtoXMLconverterFailedAtLine & CStr(counterLines) & My.Resources.errorCSVtoXMLconverterAtColumn & CStr(counterNewPVmodules))

            trikamodules = New TRIKASolarModules
            trikamodules.listOFmanufacturer = manufacturerList
            ' The catalog is written next to the chosen input file, with an .xml extension.
            Serialisation(Of TRIKASolarModules).startSerialize(Path.ChangeExtension(ofd.FileName, ".xml"), trikamodules, enumSerialisationType.XML, False)
        End If

    End Sub

    ''' <summary>
    ''' Takes an untyped module and casts it to Galnelio.Artikel.Artikel, copying only the
    ''' manufacturer name and ID from the first module seen for that ID.
    ''' </summary>
    Private Function createManufacor(ByVal p_pvmodul) As Manufacturer
        Dim man As Manufacturer
        man = New Manufacturer
        man.Hersteller = DirectCast(p_pvmodul, Galnelio.Artikel.Artikel).Hersteller
        man.HerstellerID = DirectCast(p_pvmodul, Galnelio.Artikel.Artikel).HerstellerID
        Return man

    End Function


End Module
End Namespace
