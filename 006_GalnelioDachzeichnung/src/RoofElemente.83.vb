' Builds cable routes between the junction boxes of PV modules on this roof panel and stores them
' as Kabel objects. Each routine turns the pole points of two boxes into a polyline of corner
' points that are offset by KabelAbstand_cm. It wraps that polyline in a Kabel with the next ID
' from getNextIDKabel, the edge margins derived from the panel width, and the ratio of this
' panel's scale to the parent roof's scale. It then appends the cable to listeKabel and writes the
' cable ID back into both boxes. The two private routines draw the turnaround arc at the right or
' left roof end, linking one box's minus pole to the other's plus pole.
Option Explicit On
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Sprache
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Funktionen
Imports Galnelio.Interface
Imports Galnelio.Helper
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage


#Region "Felder"

#End Region

#Region "Eigenschaften"
#End Region

#Region "Methoden"

#Region "Kabelführung"

	''' <summary>
	''' Connects two boxes along one side only. If either box reports istRechts and neither reports
	''' istLinks, the cable runs through both minus poles on the right. If neither box is right, it
	''' runs through both plus poles on the left. When one box is right and the other is left, no
	''' cable is created and neither box is changed.
	''' </summary>
	<System.Obsolete("wird die Funktion noch verwendet?")>
	  Public Sub VerbindungZwischenModulreihenErzeugen(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
		Dim kabelLinks As Kabel
		Dim pointsKabelLinks As List(Of PointF)
		Dim kabelRechts As Kabel
		Dim pointsKabelRechts As List(Of PointF)

		If p_AnschlussDoseModul1.istRechts() OrElse p_AnschlussDoseModul2.istRechts() Then
			If Not p_AnschlussDoseModul1.istLinks() AndAlso Not p_AnschlussDoseModul2.istLinks() Then
				pointsKabelRechts = New List(Of PointF)
				pointsKabelRechts.Add(p_AnschlussDoseModul1.PunktMinusPol)
				' The two middle points shift both poles right by KabelAbstand_cm so the vertical
				' run clears the boxes. For example, minus poles at (100,40) and (100,140) with an
				' offset of 5 give (105,40) and (105,140).
				pointsKabelRechts.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y))
				pointsKabelRechts.Add(New PointF(X:=p_AnschlussDoseModul2.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul2.PunktMinusPol.Y))
				pointsKabelRechts.Add(p_AnschlussDoseModul2.PunktMinusPol)

				' The scale argument is this panel's factor divided by the parent roof's, so a
				' panel at twice the roof scale passes 2.
				kabelRechts = New Kabel(Me.getNextIDKabel(), pointsKabelRechts, Me, Me.BreiteDerPanele / 2.0F + Me.SEDM_Abstand_vom_Rand, Me.BreiteDerPanele / 2 + Me.SEDM_Abstand_vom_unteren_Rand, m_ScaleFactor / Me.parentRoof.ScaleFactor, p_AnlegeArtDesKabels, enumFormDesKabels.Sonderform)
				Me.listeKabel.Add(kabelRechts)

				' Both boxes store the same cable ID, which links each box to the cable ending at
				' it.
				p_AnschlussDoseModul1.setKabelID(kabelRechts.ID)
				p_AnschlussDoseModul2.setKabelID(kabelRechts.ID)
			End If
		Else
			pointsKabelLinks = New List(Of PointF)
			pointsKabelLinks.Add(p_AnschlussDoseModul1.PunktPlusPol)
			' Mirrors the right branch, with the vertical run KabelAbstand_cm to the left of the
			' plus poles.
			pointsKabelLinks.Add(New PointF(X:=p_AnschlussDoseModul1.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktPlusPol.Y))
			pointsKabelLinks.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul2.PunktPlusPol.Y))
			pointsKabelLinks.Add(p_AnschlussDoseModul2.PunktPlusPol)

			kabelLinks = New Kabel(Me.getNextIDKabel(), pointsKabelLinks, Me, Me.BreiteDerPanele / 2.0F + Me.SEDM_Abstand_vom_Rand, Me.BreiteDerPanele / 2 + Me.SEDM_Abstand_vom_unteren_Rand, m_ScaleFactor / Me.parentRoof.ScaleFactor, p_AnlegeArtDesKabels, enumFormDesKabels.Sonderform)
			Me.listeKabel.Add(kabelLinks)

			p_AnschlussDoseModul1.setKabelID(kabelLinks.ID)
			p_AnschlussDoseModul2.setKabelID(kabelLinks.ID)
		End If

	End Sub

	''' <summary>
	''' Draws the right-end arc from box 1's minus pole to box 2's plus pole. Comparing the
	''' midpoints' Y decides whether the cable goes down or up and which enumFormDesKabels value it
	''' gets.
	''' </summary>
	Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenRechtesDachEnde(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_istBogenUnten As Boolean, p_abstandzwischenAnschlussDosen As Decimal, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
		Dim formDesKabels As enumFormDesKabels
		Dim kabel As Kabel
		Dim pointsKabel As List(Of PointF)

		pointsKabel = New List(Of PointF)

		If p_AnschlussDoseModul1.MittelPunkt.Y < p_AnschlussDoseModul2.MittelPunkt.Y Then
			pointsKabel.Add(p_AnschlussDoseModul1.PunktMinusPol)
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y))
			' Box 1 has the smaller Y here. The cable steps down by half the box spacing, crosses
			' to just left of box 2's plus pole, then moves to box 2's minus-pole height. For
			' example, minus pole (200,50), spacing 40, offset 5 and plus-pole X 120 give (205,70)
			' and then (115,70).
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y + p_abstandzwischenAnschlussDosen / 2))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y + p_abstandzwischenAnschlussDosen / 2))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul2.PunktMinusPol.Y))
			pointsKabel.Add(p_AnschlussDoseModul2.PunktPlusPol)
			formDesKabels = enumFormDesKabels.SeitenAbschlussVonObenNachUntenRechts
		Else
			pointsKabel.Add(p_AnschlussDoseModul1.PunktMinusPol)
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y))
			' Box 1 has the larger or equal Y. The cable steps up by half the spacing and meets
			' the plus pole's X with no offset, so this path has five points instead of six.
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y - p_abstandzwischenAnschlussDosen / 2))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y - p_abstandzwischenAnschlussDosen / 2))
			pointsKabel.Add(p_AnschlussDoseModul2.PunktPlusPol)
			formDesKabels = enumFormDesKabels.SeitenAbschlussVonUntenNachObenRechts
		End If

		kabel = New Kabel(Me.getNextIDKabel(), pointsKabel, Me, Me.BreiteDerPanele / 2.0F + Me.SEDM_Abstand_vom_Rand, Me.BreiteDerPanele / 2 + Me.SEDM_Abstand_vom_unteren_Rand, m_ScaleFactor / Me.parentRoof.ScaleFactor, p_AnlegeArtDesKabels, formDesKabels)

		Me.listeKabel.Add(kabel)

		' Box 1 records the ID as its arc cable, box 2 as its regular cable.
		p_AnschlussDoseModul1.setBogenKabelID(kabel.ID)
		p_AnschlussDoseModul2.setKabelID(kabel.ID)
	End Sub

	Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenLinkesDachEnde(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_istBogenUnten As Boolean, p_abstandzwischenAnschlussDosen As Decimal, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
		Dim formDesKabels As enumFormDesKabels
		Dim kabel As Kabel
		Dim pointsKabel As List(Of PointF)

		pointsKabel = New List(Of PointF)
		Dim bogenAbstand As Decimal = 0

		' The arc height depends on which box has the smaller Location.Y. If it is box 1, the
		' height is box 1's height plus KabelAbstand_cm (height 10 with offset 5 gives 15).
		' Otherwise it is a third of the spacing (60 gives 20).
		If p_AnschlussDoseModul1.Location.Y < p_AnschlussDoseModul2.Location.Y Then
			bogenAbstand = p_AnschlussDoseModul1.DosenGroesse.Height + Me.KabelAbstand_cm
		Else
			bogenAbstand = p_abstandzwischenAnschlussDosen / 3
		End If

		' With p_istBogenUnten set, the cable leaves the minus pole to the right and moves up by
		' bogenAbstand. It then either drops beside box 2's plus pole or, when box 1 is not
		' higher, runs straight across to the plus pole's X.
		If p_istBogenUnten Then
			pointsKabel.Add(p_AnschlussDoseModul1.PunktMinusPol)
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X + Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y - bogenAbstand))

			If p_AnschlussDoseModul1.Location.Y < p_AnschlussDoseModul2.Location.Y Then
				pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y - bogenAbstand))
				pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X - Me.KabelAbstand_cm, Y:=p_AnschlussDoseModul2.PunktPlusPol.Y))
				formDesKabels = enumFormDesKabels.SeitenAbschlussVonObenNachUntenLinks
			Else
				pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul2.PunktPlusPol.X, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y - bogenAbstand))
				formDesKabels = enumFormDesKabels.SeitenAbschlussVonUntenNachObenLinks
			End If

			pointsKabel.Add(p_AnschlussDoseModul2.PunktPlusPol)
		Else
			pointsKabel.Add(p_AnschlussDoseModul1.PunktMinusPol)
			' Otherwise the cable goes down by KabelAbstand_cm, then left by box 2's width plus
			' twice the offset so its vertical run passes outside box 2, then on to box 2's
			' plus-pole height.
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y + Me.KabelAbstand_cm))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X - p_AnschlussDoseModul2.DosenGroesse.Width - Me.KabelAbstand_cm * 2, Y:=p_AnschlussDoseModul1.PunktMinusPol.Y + Me.KabelAbstand_cm))
			pointsKabel.Add(New PointF(X:=p_AnschlussDoseModul1.PunktMinusPol.X - p_AnschlussDoseModul2.DosenGroesse.Width - Me.KabelAbstand_cm * 2, Y:=p_AnschlussDoseModul2.PunktPlusPol.Y))
			pointsKabel.Add(p_AnschlussDoseModul2.PunktPlusPol)
			formDesKabels = enumFormDesKabels.SeitenAbschlussVonObenNachUntenLinks
		End If

		kabel = New Kabel(Me.getNextIDKabel(), pointsKabel, Me, Me.BreiteDerPanele / 2.0F + Me.SEDM_Abstand_vom_Rand, Me.BreiteDerPanele / 2 + Me.SEDM_Abstand_vom_unteren_Rand, m_ScaleFactor / Me.parentRoof.ScaleFactor, p_AnlegeArtDesKabels, formDesKabels)

		Me.listeKabel.Add(kabel)

		' As at the right end, box 1 keeps the ID as its arc cable.
		p_AnschlussDoseModul1.setBogenKabelID(kabel.ID)
		p_AnschlussDoseModul2.setKabelID(kabel.ID)
	End Sub

#End Region


#End Region

End Class
