Namespace elmenia.Modulfeld

	Partial Public Class Zweilagig
		Inherits PVscout.Gestellsystem.StatischesModulfeld

		''' <summary>
		''' Millimeter in Zentimeter, z. B. 350 mm zu 35 cm.
		''' </summary>
		Private Shared Function CM(ByVal p_Wert_mm As Double) As Double
			Return p_Wert_mm / 10
		End Function

		' Querformat: das Feld liegt nicht hochkant.
		Private ReadOnly Property istModulLandscape As Boolean
			Get
				Return Not Me.ModulausrichtungHochkant
			End Get
		End Property

	End Class

End Namespace

Namespace elmenia.Modulfeld

	' Members the two-layer elmenia field calls and that no file declares; written from its
	' callers. Settings, distances and part counts with no source in the drawing are held
	' (0/False until set); the loads come from the drawing.
	Partial Public Class Zweilagig

		' The settings the field lays its rails by.
		Public Class Feldeinstellungen
			Public Property Aufstemmwinkel As Decimal
			Public Property Ausrichtung As Decimal
			Public Property Raster As Decimal
			Public Property Montageart As Object
			Public Property Schneelast As Double
			Public Property Windlast As Double
			Public ReadOnly Property Statik As New FeldStatik
		End Class
		' Statics of the mounting systems: no system holds values of its own, so the field keeps
		' 1 hook per m² and the minimum applies.
		Public Class FeldStatik
			Public Property IsVollbelegt As Boolean
			Public Property IsNachweisVorhanden As Boolean
			Public Function getStatikwerte(ByVal p_Montagesystem As Object) As Object
				Return Nothing
			End Function
		End Class
		Private m_Einstellungen As Feldeinstellungen
		Private ReadOnly Property Einstellungen As Feldeinstellungen
			Get
				If m_Einstellungen Is Nothing Then m_Einstellungen = New Feldeinstellungen
				m_Einstellungen.Schneelast = Me.DatenZeichnung.Schneelast
				m_Einstellungen.Windlast = Me.DatenZeichnung.Windlast
				Return m_Einstellungen
			End Get
		End Property

		' The module article of the drawing.
		Private ReadOnly Property AktuellesModul As Object
			Get
				Return Me.ModulTyp
			End Get
		End Property

		' Distances of the fastening-point sensors from the edge and between points.
		Public Class Abstandssensor
			Public Property RandAbstand_x As Double
			Public Property RandAbstand_y As Double
			Public Property GleicherAbstand_lang As Decimal
		End Class
		Private ReadOnly Property Abstandsensoren As New Abstandssensor

		Public Property p_RasterAusrichtung As Boolean
		Public Property AnzahlKonsoleProSpalte As Integer
		Public Property AbstandModulReihen As Double
		Public Property VorhandeneModuleTxt As Decimal
		Public Property Konsolerichtung As Double
		Public Property Konsolenausrichtung As Double
		Public Property Stuetzschie As Boolean
		Public Property Abstand As Double
		Public Property Modulabstand_hoch As Double
		Public Property Modulabstand_lang As Double
		Public Property BefestigungspunktToleranz As Double
		Public Property MaxAbweichungAbMitteBefestigungspunkteDachkonstruktion As Double
		Public Property Kragarm_hoch As Double
		Public Property Kragarm_lang As Double
		Public Property AnzahlEckstielKurz As Integer
		Public Property AnzahlEckstielLang As Integer
		Public Property AnzahlWinkelverbinder As Integer
		Public Property AnzahlAufständerung70 As Integer
		Public Property AnzahlSchienenverbinder As Integer

		' The roof members' width is the field's one.
		Private ReadOnly Property Dachkonstruktionsbreite As Double
			Get
				Return Me.BreiteDK_cm
			End Get
		End Property

		' The modules' extent and their edges, in m.
		Private ReadOnly Property PvModule_Breite_m As Decimal
			Get
				Return CDec(Me.MaximaleBreite_m)
			End Get
		End Property
		Private ReadOnly Property PvModule_Höhe_m As Decimal
			Get
				Return CDec(Me.MaximaleHoehe_m)
			End Get
		End Property
		Private ReadOnly Property PvModule_Abstand_Oben_m As Decimal
			Get
				Return CDec(Me.Oben_m)
			End Get
		End Property
		Private ReadOnly Property PvModule_Abstand_Unten_m As Decimal
			Get
				Return CDec(Me.Unten_m)
			End Get
		End Property
		Private ReadOnly Property PvModule_Abstand_Links_m As Decimal
			Get
				Return CDec(Me.Links_m)
			End Get
		End Property
		Private ReadOnly Property PvModule_Abstand_Rechts_m As Decimal
			Get
				Return CDec(Me.Rechts_m)
			End Get
		End Property

		' No mounting kind is excluded for this field.
		Private Function pruefeMontageart(ByVal p_Montageart As Object) As Boolean
			Return True
		End Function

		' The first step of the layout, before the carrier rails: the ground rails under them with the field's own
		' routines (.2), along the roof members where the drawing lays them so, else free.
		Private Sub setzeErstesModul()
			If Me.DatenZeichnung.GrundschienenParallelZurDk(Me.ModulausrichtungHochkant) Then
				Me.setzeGrundSchienenParalellZurDk(Me.DachKonstruktionen)
			Else
				Me.setzeGrundSchienenFrei()
			End If
		End Sub
		' Ballast rails: the field holds no rule for them; this step changes nothing.
		Private Sub setzeSchienenAuflastschienen()
		End Sub

		' At the end of the layout the modules' items may be set, as when no roof member exists.
		Private Sub EndeSetzeGestellsystem()
			For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
				pvModul.CanSetPvmsItemsNow = True
			Next
		End Sub

		Private Sub DebugX()
		End Sub

	End Class

End Namespace

Namespace PVscout.Gestellsystem.elmenia
	' Written from the two-layer elmenia field's callers (elmenia/Modulfeld/Zweilagig.2.vb): held.
	Partial Public Class Zweilagig
		Public Property ZusammenfassenMinArraysQuerschienen As Decimal
	End Class
End Namespace
