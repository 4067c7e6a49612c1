' Extends the base hook article with value equality, the = and <> operators, a field-by-field
' Copy, plain master-data properties and category predicates. The shared Equals does all the
' comparing: it settles Nothing first, then calls the base Equals, then checks this class's values
' one by one. Each numeric dimension is compared only when both sides hold a number, so NaN works
' as "not set" and never causes a mismatch. The instance Equals and both operators forward to that
' shared method. Copy builds a new Haken, copying inherited data through properties and this
' class's data through backing fields.
Imports System.Xml.Serialization
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Serialisation
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Typ

Namespace Calnovia.Artikel
    Partial Public Class Haken
		Inherits Galnelio.Artikel.Haken
		'Tabelle mit Statikwerten
		'Gestelltyp
		'Parameter Hakenbreite mm       
		'Parameter Hakendicke mm       
		'Erster Schenkel
		'Zweiter Schenkel Minimum
		'Zweiter Schenkel Maximum
		'Dritter Schenkel
		'Vierter Schenkel Minimum
		'Vierter Schenkel Maximum
		'Fussplatte       
		'Lochabstand Mitte Schraubenloch bis Fußplatte Unterkante       
		'Lochabstand Mitte Schraubenloch bis Fußplatte Unterkante       
		'Anzahl Schrauben
		'Dachneigung
		'Winkel der Fußplatte
		'Länge Loch
		'Lochabstand Mitte vom Rand mm
		'Innenabstand des Anschnitts mm
		'Außenabstand des Anschnitts mm
		'Variante der Klicktop / Universalhalter Befestigung
		'Artikelnummer der Klicktop / Universalhalter Befestigung
		'Trapezbleechhalter Maß A
		'Trapezbleechhalter Maß B
		'Trapezbleechhalter Maß C
		'Trapezbleechhalter Maß D
		'Wellenraster
		'Schraubenabmessungen

		Public Shared Overloads Function Equals(p_objA As Haken, p_objB As Haken) As Boolean
			' Nothing is settled first because every later line dereferences both arguments: two
			' Nothing references are equal, and exactly one Nothing is unequal. Plain And is
			' harmless here because its operands are only reference tests.
			If p_objA Is Nothing And p_objB IsNot Nothing Then Return False
			If p_objA IsNot Nothing And p_objB Is Nothing Then Return False
			If p_objA Is Nothing And p_objB Is Nothing Then Return True

			' Inherited data is checked first through the base shared Equals, so only values added
			' by this class are compared below.
			If Not Galnelio.Artikel.Haken.Equals(p_objA, p_objB) Then Return False
			' Frame type and click-top article number are compared directly, without the NaN gate.
			' String.Equals treats two Nothing values as equal.
			If p_objA.GestellsystemArt <> p_objB.GestellsystemArt Then Return False
			If Not String.Equals(p_objA.KlickTopArtikelnummer, p_objB.KlickTopArtikelnummer) Then Return False
			' NaN gate: the hook returns False only if both values are numbers and they differ.
			' For example, 130 against 140 returns False, while 130 against NaN passes. So with
			' A=130, B=NaN and C=140, A equals B and B equals C, but A does not equal C. Keep this
			' in mind before using these objects as keys.
			If Not Double.IsNaN(p_objA.Hakenbreite_mm) AndAlso Not Double.IsNaN(p_objB.Hakenbreite_mm) AndAlso p_objA.Hakenbreite_mm <> p_objB.Hakenbreite_mm Then Return False
			If Not Double.IsNaN(p_objA.Dicke_t_mm) AndAlso Not Double.IsNaN(p_objB.Dicke_t_mm) AndAlso p_objA.Dicke_t_mm <> p_objB.Dicke_t_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel1_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel1_mm) AndAlso p_objA.Schenkel1_mm <> p_objB.Schenkel1_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel2Min_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel2Min_mm) AndAlso p_objA.Schenkel2Min_mm <> p_objB.Schenkel2Min_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel2Max_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel2Max_mm) AndAlso p_objA.Schenkel2Max_mm <> p_objB.Schenkel2Max_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel3_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel3_mm) AndAlso p_objA.Schenkel3_mm <> p_objB.Schenkel3_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel4Min_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel4Min_mm) AndAlso p_objA.Schenkel4Min_mm <> p_objB.Schenkel4Min_mm Then Return False
			If Not Double.IsNaN(p_objA.Schenkel4Max_mm) AndAlso Not Double.IsNaN(p_objB.Schenkel4Max_mm) AndAlso p_objA.Schenkel4Max_mm <> p_objB.Schenkel4Max_mm Then Return False
			If Not Double.IsNaN(p_objA.Fussplatte_mm) AndAlso Not Double.IsNaN(p_objB.Fussplatte_mm) AndAlso p_objA.Fussplatte_mm <> p_objB.Fussplatte_mm Then Return False
			If Not Double.IsNaN(p_objA.E1_mm) AndAlso Not Double.IsNaN(p_objB.E1_mm) AndAlso p_objA.E1_mm <> p_objB.E1_mm Then Return False
			If Not Double.IsNaN(p_objA.E2_mm) AndAlso Not Double.IsNaN(p_objB.E2_mm) AndAlso p_objA.E2_mm <> p_objB.E2_mm Then Return False
			If Not Double.IsNaN(p_objA.Schraubenanzahl_stueck) AndAlso Not Double.IsNaN(p_objB.Schraubenanzahl_stueck) AndAlso p_objA.Schraubenanzahl_stueck <> p_objB.Schraubenanzahl_stueck Then Return False
			If Not Double.IsNaN(p_objA.Schraubenanzahl_stueck) AndAlso Not Double.IsNaN(p_objB.Schraubenanzahl_stueck) AndAlso p_objA.Schraubenanzahl_stueck <> p_objB.Schraubenanzahl_stueck Then Return False
			If Not Double.IsNaN(p_objA.Neigung_grad) AndAlso Not Double.IsNaN(p_objB.Neigung_grad) AndAlso p_objA.Neigung_grad <> p_objB.Neigung_grad Then Return False
			' The foot-plate value goes through CDbl only so the NaN gate can be applied. The
			' final inequality still compares the unconverted values.
			If Not Double.IsNaN(CDbl(p_objA.FussplatteGeschw)) AndAlso Not Double.IsNaN(CDbl(p_objB.FussplatteGeschw)) AndAlso p_objA.FussplatteGeschw <> p_objB.FussplatteGeschw Then Return False
			If Not Double.IsNaN(p_objA.Lloch_mm) AndAlso Not Double.IsNaN(p_objB.Lloch_mm) AndAlso p_objA.Lloch_mm <> p_objB.Lloch_mm Then Return False
			If Not Double.IsNaN(p_objA.ElochAussen_mm) AndAlso Not Double.IsNaN(p_objB.ElochAussen_mm) AndAlso p_objA.ElochAussen_mm <> p_objB.ElochAussen_mm Then Return False
			If Not Double.IsNaN(p_objA.ElochAussen_mm) AndAlso Not Double.IsNaN(p_objB.ElochAussen_mm) AndAlso p_objA.ElochAussen_mm <> p_objB.ElochAussen_mm Then Return False
			If Not Double.IsNaN(p_objA.Schnitt1EInnen_mm) AndAlso Not Double.IsNaN(p_objB.Schnitt1EInnen_mm) AndAlso p_objA.Schnitt1EInnen_mm <> p_objB.Schnitt1EInnen_mm Then Return False
			If Not Double.IsNaN(p_objA.Schnitt1EAussen_mm) AndAlso Not Double.IsNaN(p_objB.Schnitt1EAussen_mm) AndAlso p_objA.Schnitt1EAussen_mm <> p_objB.Schnitt1EAussen_mm Then Return False
			' Screw diameter and length use the same CDbl-based NaN gate as the foot plate.
			If Not Double.IsNaN(CDbl(p_objA.SchraubenDurchmesser_mm)) AndAlso Not Double.IsNaN(CDbl(p_objB.SchraubenDurchmesser_mm)) AndAlso p_objA.SchraubenDurchmesser_mm <> p_objB.SchraubenDurchmesser_mm Then Return False
			If Not Double.IsNaN(CDbl(p_objA.SchraubenLaenge_mm)) AndAlso Not Double.IsNaN(CDbl(p_objB.SchraubenLaenge_mm)) AndAlso p_objA.SchraubenLaenge_mm <> p_objB.SchraubenLaenge_mm Then Return False
			If Not Double.IsNaN(CDbl(p_objA.SchraubenLaenge_mm)) AndAlso Not Double.IsNaN(CDbl(p_objB.SchraubenLaenge_mm)) AndAlso p_objA.SchraubenLaenge_mm <> p_objB.SchraubenLaenge_mm Then Return False
			' The click-top variant is compared through Haken.Variante.Equals, with no NaN-style
			' exception.
			If Not Haken.Variante.Equals(p_objA.KlickTopVariante, p_objB.KlickTopVariante) Then Return False
			' The statics tables are compared through the backing fields, using the shared
			' StatikWerteTabelle.Equals.
			If Not Galnelio.Statik.StatikWerteTabelle.Equals(p_objA.m_StatikWerteTabelle, p_objB.m_StatikWerteTabelle) Then Return False

			' Reached only when every check above has passed.
			Return True
		End Function

		''' <summary>
		''' Me is never Nothing, so a Nothing argument reaches the second check in the shared Equals
		''' and returns False.
		''' </summary>
		Public Overloads Function Equals(p_obj As Haken) As Boolean
			Return Haken.Equals(Me, p_obj)
		End Function

		''' <summary>
		''' Both operators route through the shared Equals, so comparing with Nothing does not
		''' throw. a = Nothing is True only when a itself is Nothing.
		''' </summary>
		Public Shared Operator =(objA As Haken, objB As Haken) As Boolean
			Return Haken.Equals(objA, objB)
		End Operator

		Public Shared Operator <>(objA As Haken, objB As Haken) As Boolean
			Return Not Haken.Equals(objA, objB)
		End Operator

		''' <summary>
		''' Shadows does not override, so a call through a variable typed as
		''' Galnelio.Artikel.Haken runs the base Copy and not this one.
		''' </summary>
		Public Shadows Function Copy() As Haken
			Dim b As Haken
			b = New Haken()
			' Inherited master data is copied through its public properties.
			b.Artikelnummer = Me.Artikelnummer
			b.Bezeichnung = Me.Bezeichnung
			b.Beschreibung = Me.Beschreibung
			b.Hersteller = Me.Hersteller
			b.Material = Me.Material
			b.Oberflaeche = Me.Oberflaeche
			b.Gewicht_kg = Me.Gewicht_kg
			b.Preis = Me.Preis
			b.Einheit = Me.Einheit
			b.Verpackungseinheit = Me.Verpackungseinheit
			b.Bildname = Me.Bildname
			b.Dachart = Me.Dachart
			b.Ziegeltyp = Me.Ziegeltyp
			b.Aktiv = Me.Aktiv
			' This class's values are written straight to the backing fields rather than through
			' the matching properties.
			b.m_GestellsystemArt = m_GestellsystemArt
			b.m_Hakenbreite_mm = m_Hakenbreite_mm
			b.m_Dicke_t_mm = m_Dicke_t_mm
			b.m_Schenkel1_mm = m_Schenkel1_mm
			b.m_Schenkel2Min_mm = m_Schenkel2Min_mm
			b.m_Schenkel2Max_mm = m_Schenkel2Max_mm
			b.m_Schenkel3_mm = m_Schenkel3_mm
			b.m_Schenkel4Min_mm = m_Schenkel4Min_mm
			b.m_Schenkel4Max_mm = m_Schenkel4Max_mm
			b.m_Fussplatte_mm = m_Fussplatte_mm
			b.m_E1_mm = m_E1_mm
			b.m_E2_mm = m_E2_mm
			b.m_Schraubenanzahl_stueck = m_Schraubenanzahl_stueck
			b.m_Neigung_grad = m_Neigung_grad
			b.m_FussplatteGeschw = m_FussplatteGeschw
			b.m_Lloch_mm = m_Lloch_mm
			b.m_ElochAussen_mm = m_ElochAussen_mm
			b.m_Schnitt1EInnen_mm = m_Schnitt1EInnen_mm
			b.m_Schnitt1EAussen_mm = m_Schnitt1EAussen_mm
			b.m_KlickTopVariante = m_KlickTopVariante
			b.m_KlickTopArtikelnummer = m_KlickTopArtikelnummer
			b.m_Trapzeblechhalter_a_mm = m_Trapzeblechhalter_a_mm
			b.m_Trapzeblechhalter_b_mm = m_Trapzeblechhalter_b_mm
			b.m_Trapzeblechhalter_c_mm = m_Trapzeblechhalter_c_mm
			b.m_Trapzeblechhalter_d_mm = m_Trapzeblechhalter_d_mm
			b.m_Wellenraster_cm = m_Wellenraster_cm
			b.m_SchraubenDurchmesser_mm = m_SchraubenDurchmesser_mm
			b.m_SchraubenLaenge_mm = m_SchraubenLaenge_mm
			' The table is assigned as it is. If StatikWerteTabelle is a reference type, the
			' original and the copy then share one table, so changing it through one affects the
			' other.
			b.m_StatikWerteTabelle = m_StatikWerteTabelle
			Return b
		End Function
		' Aus den Aufrufern (Copy, Bildschirme): Stammdaten des Hakens, gehalten wie gesetzt.
		Public Property Material As String
		Public Property Oberflaeche As String
		Public Property Bildname As String
		Public Property Dachart As Galnelio.Typ.Dachart
		Public Property Ziegeltyp As String
		''' <summary>
		''' These flags are plain auto-properties. They stay False until a caller sets them.
		''' </summary>
		Public Property IstRastermaß As Boolean
		Public Property IstVerstaerkbar As Boolean
		Public Property HalteschraubeMoeglich As Boolean
		Public Property istMontagehaken As Boolean

		' Aus den Aufrufern: ein Dachhaken ist ein Haken der Hakenfamilien (Standard, Rapid).
		Public Function istDachhaken() As Boolean
			' OrElse stops at the first predicate that returns True. The result is True if the
			' hook counts as a standard hook, a Rapid hook or a vertical Rapid hook.
			Return istHakenStandard() OrElse istRapidHaken() OrElse istRapidHakenVertikal()
		End Function

		' Aus den Aufrufern: auf der Dacheindeckung befestigt sind Klemmen und Befestiger für Blech- und Flachdächer.
		Public Function istAufDachEindeckung() As Boolean
			' Also short-circuits: the result is True as soon as any of the clamp, trapezoidal,
			' corrugated, double-corrugated or flat-roof checks returns True.
			Return istKlemme() OrElse istTrapez() OrElse istWelldach() OrElse istDoppelWelldach() OrElse istFlachdach()
		End Function

		' Aus den Aufrufern (Calnovia-Datenbank): die Holzdicke bei Aufdachmontage, gehalten wie gelesen.
		Public Property AufdachmontageHolzerDicke_mm As String

	End Class
End Namespace
