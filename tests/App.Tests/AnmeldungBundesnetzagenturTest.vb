' Builds a Bundesnetzagentur application with a chosen number of extra text lines, prints it into
' page images and checks the result. The private engine takes the place of the real page frame.
' The helper `seiten` adds the one print range before printing starts, then reads the finished
' pages from PrintToImage. The test expects a short application to fill exactly one page with dark
' title pixels near the top left, and a long one to run onto further pages.
Imports System.Drawing
Imports Galnelio.Druck
Imports Xunit

''' <summary>
''' Der Antrag an die Bundesnetzagentur, wie ModDruck ihn anlegt, gedruckt über die Druckgrundlage
''' in Seitenbilder.
''' </summary>
Public Class AnmeldungBundesnetzagenturTest

    Private Class TestEngine
        Inherits PrintEngine

        Public Sub New()
            MyBase.New(True, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Returns PrintingArea unchanged, so the content gets the whole printing area and nothing
        ''' is kept back for a frame.
        ''' </summary>
        Public Overrides Function doPrintFrame(ByVal p_auchDrucken As Boolean, ByVal p_DruckeAuchAnwenderInformationen As Boolean, Optional ByVal p_HauptUeberschrift As String = "", Optional ByVal p_ExtraInfos As Boolean = False, Optional ByVal p_ForceBanner As Boolean = False, Optional ByVal p_akutelleDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing) As RectangleF
            Return PrintingArea
        End Function
    End Class

    Private Shared Function antrag(ByVal p_Zusatztexte As Integer) As PrintRangeAnmeldungBundesnetzagentur
        Dim punkte As New Dictionary(Of Integer, List(Of List(Of String)))
        punkte.Add(2, New List(Of List(Of String)) From {New List(Of String) From {"Anlage 3 Ziffer 17", "Ziffer 18"}})
        punkte.Add(1, New List(Of List(Of String)) From {New List(Of String) From {"Steuernummer", "Finanzamt"}})
        Dim zusatz As New List(Of String)
        ' With p_Zusatztexte = 0 the loop does not run and the list stays empty. With 120 it holds
        ' "Zusatztext 1" through "Zusatztext 120".
        For i As Integer = 1 To p_Zusatztexte
            zusatz.Add("Zusatztext " & i)
        Next
        Return New PrintRangeAnmeldungBundesnetzagentur(True, zusatz, "Antrag", "Anmeldung", punkte, "Lindenweg 3", "Flur 12", "79098", "Freiburg", 9.9D,
                                                         "Rückfragen", "E-Mail", "telefonisch", "Firma", "ohne ERL", "Ziffer 1", "Ziffer 2")
    End Function

    Private Shared Function seiten(ByVal p_antrag As PrintRangeAnmeldungBundesnetzagentur) As List(Of Image)
        Dim engine As New TestEngine()
        ' The range must be added before startPrintingPDF, because the page images are read only
        ' after printing finishes.
        engine.addPrintRage(p_antrag)
        engine.startPrintingPDF(Nothing, "Antrag", False, True, Nothing, False, True)
        Return engine.PrintToImage.BilderListe
    End Function

    <Fact>
    Public Sub Antrag_EineSeite_LangerAntragLaeuftWeiter()
        Dim kurz As List(Of Image) = seiten(antrag(2))
        Assert.Single(kurz)
        ' Der Titel steht oben links im Bereich (ab x = 20 mm, y = 10 mm; 150 dpi: 1 mm = 5,9 Pixel).
        Dim seite As Bitmap = DirectCast(kurz(0), Bitmap)
        Dim dunkel As Boolean = False
        ' 118/5.9 = 20 mm and 230/5.9 ≈ 39 mm across; 59/5.9 = 10 mm and 95/5.9 ≈ 16 mm down. Any
        ' pixel with brightness below 0.5 counts as title ink.
        For x As Integer = 118 To 230
            For y As Integer = 59 To 95
                If seite.GetPixel(x, y).GetBrightness() < 0.5 Then dunkel = True
            Next
        Next
        Assert.True(dunkel)

        ' 120 Zusatzzeilen zu je gut 6 mm (4,6 mm Text und 2 mm Abstand) passen nicht auf 277 mm.
        Assert.True(seiten(antrag(120)).Count >= 2)
    End Sub

End Class
