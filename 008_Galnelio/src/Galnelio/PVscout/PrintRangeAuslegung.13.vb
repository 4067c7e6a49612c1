' Prints report blocks for the wiring parts of a design: a DC disconnect switch, two module
' distributor variants that share one body printer, and a Y connector. Each block starts with a
' sub-headline from PrintEngine, then TrennLinieBuilder gives a new area using the headline
' height, then doPrintKeyValueUnit adds one key/value row at a time. Every printing call returns a
' RectangleF that is fed into the next call, so rows stack in call order. Each function returns
' the last area it got, so a caller can chain the next block after it.
Option Explicit On

Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Wirtschaftlichkeit
Imports ReportPrintingFramework
Imports Galnelio.Interface
Imports Infragistics.Win.UltraWinChart
Imports Galnelio.Typ
Imports System.Drawing.Printing

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits Galnelio.PVscout.PrintRange

    ''' <summary>
    ''' Prints the DC disconnect switch block: name, rated current, router count and switching
    ''' capacity, then the connection type and the maximum voltage and current when they are set.
    ''' </summary>
    Private Function druckeVerschaltungDCTrennschalterInformation(ByVal p_printingArea As RectangleF, ByVal p_dcFreischalter As Galnelio.Auslegung.Stufe.Freischalter, ByVal p_half As Boolean, ByVal p_right As Boolean) As RectangleF
        Dim lHeight As Single
        'variables
        Dim lWidth As Single
        Dim lAreaWidth As Single
        Dim lMergeBank As Galnelio.Typ.Anschluss
        Dim lMergeBankIterator As Galnelio.Typ.Anschluss()

        lAreaWidth = p_printingArea.Width
        ' Half the area width is passed as the width of every row; for example, a 400-unit area
        ' gives 200.
        lWidth = lAreaWidth / 2

        'Berechnen
        lHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("DCFreischalter"))
        ' The headline height is passed to TrennLinieBuilder, and the area it returns is where the
        ' rows that follow are placed.
        p_printingArea = TrennLinieBuilder(p_printingArea, 0, lHeight)

        ' The article is cast to IFreischalter here and to the concrete Freischalter type in the
        ' next two rows. It must be both, or CType throws InvalidCastException.
        With CType(p_dcFreischalter.Artikel, Galnelio.Interface.Elektrik.IFreischalter)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("DCFreischalter"), .Bezeichnung, lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Bemessungsstrom"), CType(p_dcFreischalter.Artikel, Global.PVscout.Artikel.Freischalter).ImaxGesamt_A & " " & PrintEngine.getText("Ampere"), lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Routeranzahl"), CType(p_dcFreischalter.Artikel, Global.PVscout.Artikel.Freischalter).AnzMPPTracker & " " & PrintEngine.getText("Stueck"), lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Schaltvermoegen") & " " & PrintEngine.getText("Einheit"), CStr(.Schaltvermoegen), lWidth, "", 0)

            ' Searches all known Anschluss values for one equal to the switch's connection. The
            ' loop ends at the first match, so at most one row is printed, and it ends at once
            ' when the switch has no connection.
            lMergeBankIterator = CType(Galnelio.Typ.Anschluss.GetAll(), Galnelio.Typ.Anschluss())
            For Each lMergeBank In lMergeBankIterator
                If .Anschluss Is Nothing Then Exit For
                If lMergeBank.Equals(.Anschluss) Then
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Anschluss"), lMergeBank.ToString, lWidth, "", 0)
                    Exit For
                End If
            Next

            ' The row is left out when the value is "0" or empty, so unset maximums do not show up
            ' as zero.
            If .MaxSpannung <> "0" AndAlso Not String.IsNullOrEmpty(CStr(.MaxSpannung)) Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Spannung") & " " & PrintEngine.getText("Maximum"), CStr(.MaxSpannung), lWidth, "", 0)
            End If
            If .MaxStrom <> "0" AndAlso Not String.IsNullOrEmpty(CStr(.MaxStrom)) Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Strom") & " " & PrintEngine.getText("Maximum"), CStr(.MaxStrom), lWidth, "", 0)
            End If
        End With

        Return p_printingArea
    End Function
    ''' <summary>
    ''' Prints the headline for the second module distributor and then the shared body. It differs
    ''' from the first variant only in the text key of its headline.
    ''' </summary>
    Private Function druckeVerschaltungModulverteiler2Information(ByVal p_printingArea As RectangleF, ByVal p_modulverteiler As Galnelio.Auslegung.Stufe.Modulverteiler, ByVal p_half As Boolean, ByVal p_right As Boolean) As RectangleF
        Dim lHeight As Single
        lHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Modulverteiler2"))

        p_printingArea = TrennLinieBuilder(p_printingArea, 0, lHeight)

        p_printingArea = druckeVerschaltungModulverteilerInformation(p_printingArea, p_modulverteiler)

        Return p_printingArea
    End Function
    ''' <summary>
    ''' Prints the headline for the first module distributor and then the shared body from
    ''' druckeVerschaltungModulverteilerInformation.
    ''' </summary>
    Private Function druckeVerschaltungModulverteiler1Information(ByVal p_printingArea As RectangleF, ByVal p_modulverteiler As Galnelio.Auslegung.Stufe.Modulverteiler, ByVal p_half As Boolean, ByVal p_right As Boolean) As RectangleF
        Dim lHeight As Single
        lHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Modulverteiler1"))

        p_printingArea = TrennLinieBuilder(p_printingArea, 0, lHeight)

        p_printingArea = druckeVerschaltungModulverteilerInformation(p_printingArea, p_modulverteiler)

        Return p_printingArea
    End Function
    ''' <summary>
    ''' Prints only the rows of a module distributor, with no headline. Callers print the headline
    ''' and call TrennLinieBuilder first.
    ''' </summary>
    Private Function druckeVerschaltungModulverteilerInformation(ByVal p_printingArea As RectangleF, ByVal p_modulverteiler As Galnelio.Auslegung.Stufe.Modulverteiler) As RectangleF
        Dim lWidth As Single
        Dim lAreaWidth As Single
        'variables
        Dim lMergeBank As Galnelio.Typ.Anschluss
        Dim lMppMergeBankIterator As Galnelio.Typ.Anschluss()

        lAreaWidth = p_printingArea.Width
        lWidth = lAreaWidth / 2

        ' Like the switch block, the article must cast both to IModulverteiler and to the concrete
        ' Modulverteiler type used in the rows below.
        With CType(p_modulverteiler.Artikel, Galnelio.Interface.Elektrik.IModulverteiler)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Modulverteiler"), .Bezeichnung, lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Nennstrom"), CType(p_modulverteiler.Artikel, Galnelio.Artikel.Modulverteiler).Nennstrom & " " & PrintEngine.getText("Ampere"), lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Eingang"), CType(p_modulverteiler.Artikel, Galnelio.Artikel.Modulverteiler).anzahlEingaenge & " " & PrintEngine.getText("Stueck"), lWidth, "", 0)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Kurzschlussstrom"), CType(p_modulverteiler.Artikel, Galnelio.Artikel.Modulverteiler).Kurzschlussstrom & " " & PrintEngine.getText("Ampere"), lWidth, "", 0)

            lMppMergeBankIterator = CType(Galnelio.Typ.Anschluss.GetAll(), Galnelio.Typ.Anschluss())
            ' This loop has no Exit For, so every equal entry in GetAll prints a row. It prints
            ' the distributor's own Anschluss text rather than the loop value.
            For Each lMergeBank In lMppMergeBankIterator
                If .Anschluss IsNot Nothing Then
                    If lMergeBank.Equals(.Anschluss) Then
                        p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("MergeBank"), .Anschluss.ToString, lWidth, "", 0)
                    End If
                End If
            Next

            ' Surge protection is always printed, as the Ja or Nein text, so this block always
            ' ends with that row.
            If .Ueberspannungsschutz Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Ueberspannungsschutz"), PrintEngine.getText("Ja"), lWidth, "", 0)
            Else
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Ueberspannungsschutz"), PrintEngine.getText("Nein"), lWidth, "", 0)
            End If
        End With

        Return p_printingArea
    End Function
    ''' <summary>
    ''' Prints the Y connector block: its name, the connection type, and the maximum length and
    ''' cross-section when they are set.
    ''' </summary>
    Private Function druckeVerschaltungYSteckerInformation(ByVal p_printingArea As RectangleF, ByVal p_yStecker As Galnelio.Auslegung.Stufe.YStecker, ByVal p_half As Boolean, ByVal p_right As Boolean) As RectangleF
        Dim lHeight As Single
        Dim lYstecker As Galnelio.Artikel.Verbindung
        'variables
        Dim lWidth As Single
        Dim lAreaWidth As Single
        Dim lMergeBank As Galnelio.Typ.Anschluss
        Dim lMppMergeBankIterator As Galnelio.Typ.Anschluss()

        lAreaWidth = p_printingArea.Width
        lWidth = lAreaWidth / 2

        'Berechnen
        lHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Ystecker"))
        p_printingArea = TrennLinieBuilder(p_printingArea, 0, lHeight)

        ' The connector data is read from the stage's Anschluss property, cast to Verbindung, and
        ' not from an Artikel property as in the other blocks.
        lYstecker = CType(p_yStecker.Anschluss, Galnelio.Artikel.Verbindung)

        With lYstecker
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Ystecker"), .Bezeichnung, lWidth, "", 0)

            lMppMergeBankIterator = CType(Galnelio.Typ.Anschluss.GetAll(), Galnelio.Typ.Anschluss())
            ' Same first-match search as for the switch: the loop stops at the first equal entry,
            ' or before it when Anschlussart is Nothing.
            For Each lMergeBank In lMppMergeBankIterator
                If .Anschlussart Is Nothing Then Exit For
                If lMergeBank.Equals(.Anschlussart) Then
                    p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("MergeBank"), lMergeBank.ToString, lWidth, "", 0)
                    Exit For
                End If
            Next

            ' Length is printed only when it is not "0", not empty and below 999. For example, 25
            ' is printed, while 999 or 1500 is left out.
            If .Laenge <> "0" AndAlso Not String.IsNullOrEmpty(CStr(.Laenge)) AndAlso .Laenge < 999 Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Laenge") & " " & PrintEngine.getText("Maximum"), CStr(.Laenge), lWidth, "", 0)
            End If
            ' Cross-section follows the same rule: a value of 6 is printed, while 0, empty or 999
            ' and above is skipped.
            If .maxQuerschnitt_qmm <> "0" AndAlso Not String.IsNullOrEmpty(CStr(.maxQuerschnitt_qmm)) AndAlso .maxQuerschnitt_qmm < 999 Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Querschnitt") & " " & PrintEngine.getText("Maximum"), CStr(.maxQuerschnitt_qmm), lWidth, "", 0)
            End If
        End With

        ' The area returned here lies below the last row that was printed, whichever optional rows
        ' were left out.
        Return p_printingArea
    End Function
End Class
End Namespace
