' Draws an arrow symbol for the inverter circuit of the AC plan and tests article numbers for two
' prefixes. drucke_Pfeilspitze moves the shared PrintEngine origin to the arrow's end point and
' rotates it. It draws every part in that local frame, then undoes both changes in reverse order
' so later drawing sees the original coordinates. startWithMelvatoUser compares a string against
' two prefixes from TranslationText.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Printing
Imports Galnelio.PVscout
Imports Galnelio.Druck
Imports Galnelio.Typ
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Interface
Imports Galnelio.Helper
Imports Galnelio.ACAnschlussPlan.ACAnschlussPlan
Imports Galnelio.TextSource.TranslationText
Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

#Region "Zeichenfunktionen fuer Wechselrichterschaltung in ACPlan"

    Public Sub drucke_Pfeilspitze(ByVal p_StrichLaengeInklSpitze As Single, ByVal p_EndeDesPfeils As PointF, ByVal p_spitzenLaenge As Single, ByVal p_spitzenBreite As Single, ByVal p_Winkel_grad As Single, ByVal p_brushPfeilGefuellt As Brush, ByVal p_penPfeilRand As Pen, ByVal p_PfeilGefuellt As Boolean, ByVal p_FehlerstromSchutzschlaterZeichen As Boolean, ByVal p_ZeichneTermischenAusloeser As Boolean)

        Dim pktHC1 As PointF '--> HC steht fuer HarpoonCutter also die Punkte der Ruchwand des Pfeils
        Dim pktHC2 As PointF
        Dim pktHC3 As PointF
        Dim myGraphicPath As GraphicsPath
        Dim mydurchmesser_FlCh_wand As Single

        ' The argument checks run before any transform is applied, so a thrown exception leaves
        ' the graphics coordinates unchanged.
        If p_penPfeilRand Is Nothing Then Throw New ArgumentNullException

        If p_PfeilGefuellt Then
            If p_brushPfeilGefuellt Is Nothing Then Throw New ArgumentNullException
        End If

        PrintEngine.drucke_TranslateCoordinates(p_EndeDesPfeils.X, p_EndeDesPfeils.Y)

        ' rotate Graph in Winkelgrad
        PrintEngine.drucke_dreheZeichnungImUhrzeigersinn(p_Winkel_grad)

        ' The tip lies a full stroke length from the end point, and the barbs sit spitzenLaenge
        ' back toward it. For example, with length 20, head length 5 and width 3, the points are
        ' HC2 (-20,0), HC1 (-15,-3) and HC3 (-15,3).
        pktHC2 = New PointF(-p_StrichLaengeInklSpitze, 0)
        pktHC1 = New PointF(-p_StrichLaengeInklSpitze + p_spitzenLaenge, -p_spitzenBreite)
        pktHC3 = New PointF(-p_StrichLaengeInklSpitze + p_spitzenLaenge, p_spitzenBreite)

        ' A filled head needs no outline lines, because the polygon fill covers it.
        If p_PfeilGefuellt Then
            myGraphicPath = New System.Drawing.Drawing2D.GraphicsPath()
            Try

                myGraphicPath.AddPolygon(New PointF() {pktHC1, pktHC2, pktHC3})

                'fuellung der Pfeilspitze
                Using myRegion As New Region(myGraphicPath)
                    PrintEngine.MyGraphic.FillRegion(p_brushPfeilGefuellt, myRegion)
                End Using
            Finally
                myGraphicPath.Dispose()
            End Try
        Else
            'drucke Pfeilspitzenumriss
            PrintEngine.doPrintLine(p_penPfeilRand, pktHC1, pktHC2)
            PrintEngine.doPrintLine(p_penPfeilRand, pktHC3, pktHC2)
        End If

        ' draw line Base
        PrintEngine.doPrintLine(p_penPfeilRand, pktHC2, New PointF(0, 0))

        ' This draws a bar across the tip, one unit past it, from -spitzenBreite to
        ' +spitzenBreite. A stub then runs out a further 2*spitzenBreite. With width 3 and length
        ' 20, the bar sits at x=-21 and the stub ends at x=-27.
        If p_FehlerstromSchutzschlaterZeichen Then

            PrintEngine.doPrintLine(p_penPfeilRand, pktHC2.X - 1, pktHC2.Y - p_spitzenBreite, pktHC2.X - 1, pktHC2.Y + p_spitzenBreite)
            PrintEngine.doPrintLine(p_penPfeilRand, pktHC2.X - 1, pktHC2.Y, pktHC2.X - p_spitzenBreite * 2 - 1, pktHC2.Y)

        End If

        If p_ZeichneTermischenAusloeser Then
            ' This draws a stepped line with steps one third of the stroke length, offset L-d from
            ' the axis. With L=30, so d=10, it runs
            ' (0,20)→(-10,20)→(-10,30)→(-20,30)→(-20,20)→(-30,20).
            mydurchmesser_FlCh_wand = p_StrichLaengeInklSpitze / 3

            PrintEngine.doPrintLine(p_penPfeilRand, -mydurchmesser_FlCh_wand, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand, 0, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand)
            PrintEngine.doPrintLine(p_penPfeilRand, -mydurchmesser_FlCh_wand, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand + mydurchmesser_FlCh_wand, -mydurchmesser_FlCh_wand, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand)
            PrintEngine.doPrintLine(p_penPfeilRand, -mydurchmesser_FlCh_wand, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand + mydurchmesser_FlCh_wand, -mydurchmesser_FlCh_wand * 2, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand + mydurchmesser_FlCh_wand)
            PrintEngine.doPrintLine(p_penPfeilRand, -mydurchmesser_FlCh_wand * 2, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand, -mydurchmesser_FlCh_wand * 2, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand + mydurchmesser_FlCh_wand)
            PrintEngine.doPrintLine(p_penPfeilRand, -mydurchmesser_FlCh_wand * 2, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand, -mydurchmesser_FlCh_wand * 3, p_StrichLaengeInklSpitze - mydurchmesser_FlCh_wand)
        End If

        ' Rotation is undone first because it was applied around the translated origin. Reversing
        ' the order would shift the origin to the wrong place.
        PrintEngine.drucke_dreheZeichnungImUhrzeigersinn(-p_Winkel_grad)
        PrintEngine.drucke_TranslateCoordinates(-p_EndeDesPfeils.X, -p_EndeDesPfeils.Y)

    End Sub

#End Region

#Region "AC Anschlussplan"

    ''' <summary>
    ''' When neither prefix matches, the function falls through and returns the default False.
    ''' p_Artikelnummer must not be Nothing, or StartsWith throws.
    ''' </summary>
    Private Function startWithMelvatoUser(ByVal p_Artikelnummer As String) As Boolean
        If p_Artikelnummer.StartsWith(TextSource.TranslationText.MelvatoUser) OrElse p_Artikelnummer.StartsWith(TextSource.TranslationText.MelvatoUserInRowMode) Then Return True
    End Function

#End Region


#Region "getter setter for ini variables"

#End Region

End Class
End Namespace
