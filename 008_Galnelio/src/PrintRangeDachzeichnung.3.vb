' Configures a printable range for a roof drawing. It holds the drawing, a black-and-white flag
' and one print flag per page type, along with per-section page counters, fonts and block and line
' cursors as shared state. The constructor stores the drawing and colour mode first, then runs
' initFarben, initPinsel, initStifte and initAnzahlDict, and finally copies the caller's page
' flags. Two guard functions report whether the Strangverschaltung and Verschattung plans have the
' data they need.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Math
Imports Galnelio.Berechnung
Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.Sprache
Imports Galnelio.Statik
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
	Inherits Galnelio.Druck.PrintRangeDachzeichnung
#Region "Member"

	''' <summary>
	''' Page counts per section, each starting at zero when an instance is created.
	''' </summary>
	Private SeitenAnzahl_Gesamtansicht As Integer = 0
	Private SeitenAnzahl_Dachhakenraster As Integer = 0
	Private SeitenAnzahl_DachBallastabheben As Integer = 0
	Private SeitenAnzahl_Verschattung As Integer = 0
	Private SeitenAnzahl_InfoBloecke As Integer = 0
	Private SeitenAnzahl_BemassungAbsolutAussen As Integer = 0
	Private SeitenAnzahl_BemassungAbsolutInnen As Integer = 0
	Private SeitenAnzahl_BemassungAussenabmessungen As Integer = 0
	Private SeitenAnzahl_BemassungRelativAussen As Integer = 0
	Private SeitenAnzahl_StrangverschaltungDeckblatt As Integer = 0
	Private SeitenAnzahl_Strangverschaltung As Integer = 0
	Private SeitenAnzahl_StrangverschaltungVerkabelung As Integer = 0

	Private m_FontInfoblock As Font = New Drawing.Font("", 10, FontStyle.Regular)
	Private m_FontBlockUeberschrift As Font = New Drawing.Font("", 10, FontStyle.Bold)
	Private m_FontFusszeile As Font = New Drawing.Font("", 10, FontStyle.Regular)
	Private m_FontFusszeileDachhaken As Font = New Drawing.Font("", 6, FontStyle.Regular)
	''' <summary>
	''' Block index and line number cursors, both starting at zero.
	''' </summary>
	Private m_aktuellerBlockIndex As Integer = 0
	Private m_aktuelleZeilenNummer As Integer = 0

#End Region
#Region "Properties"

	'gibt zurück, ob der Strangverschaltungsplan gedruckt werden darf (es müssen Standordaten eingetragen sein,...
	Private Function allow_Strangverschaltung() As Boolean
		' Each check runs only after the object it dereferences has been tested, so a missing
		' drawing, Lageplan or Auslegungsblock returns False instead of throwing. An
		' Auslegungsblock with zero entries also yields False.
		If m_DDZ Is Nothing Then Return False
		If m_DDZ.Lageplan Is Nothing Then Return False
		If m_DDZ.Auslegungsblock Is Nothing Then Return False
		If m_DDZ.Auslegungsblock.Count <= 0 Then Return False

		Return True
	End Function
	'legt fest, ob der Verschattungsplan überhaupt gedruckt werden kann
	Private Function allow_Verschattung() As Boolean
		' The same ordered short-circuit applies here. Nothing for m_DDZ or ListeSchatten, or a
		' list with zero entries, returns False, so only a non-empty ListeSchatten gives True.
		If m_DDZ Is Nothing Then Return False
		If m_DDZ.ListeSchatten Is Nothing Then Return False
		If m_DDZ.ListeSchatten.Count <= 0 Then Return False

		Return True
	End Function

#End Region
#Region "Code"

	''' <summary>
	''' Callers must pass the thirteen page flags positionally in this signature order.
	''' p_SeiteDachBallastgegenAbhebenVorgabe comes last although it is stored third, so swapping
	''' arguments silently changes which pages are flagged.
	''' </summary>
	Public Sub New(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_schwarzweiss As Boolean, ByVal p_SeiteGesamtansichtDruckenVorgabe As Boolean, ByVal p_SeiteDachhakenrasterDruckenVorgabe As Boolean, ByVal p_SeiteVerschattungDruckenVorgabe As Boolean, ByVal p_SeiteInfoBloeckeDruckenVorgabe As Boolean, ByVal p_SeiteBemassungAbsolutInnenDruckenVorgabe As Boolean, ByVal p_SeiteBemassungAbsolutAussenDruckenVorgabe As Boolean, ByVal p_SeiteBemassungAussenabmessungenDruckenVorgabe As Boolean, ByVal p_SeiteBemassungRelativAussenDruckenVorgabe As Boolean, ByVal p_SeiteStrangverschaltungDruckenVorgabe As Boolean, ByVal p_SeiteAluGridDruckenVorgabe As Boolean, ByVal p_SeiteFixZInfoDruckenVorgabe As Boolean, p_SeiteZenlalioInfoDruckenVorgabe As Boolean, p_SeiteDachBallastgegenAbhebenVorgabe As Boolean)
		MyBase.New()

		' The drawing and colour mode are assigned before the init calls, so those calls run with
		' both fields already set.
		m_DDZ = p_DDZ
		m_schwarzweiss = p_schwarzweiss
		initFarben()
		initPinsel()
		initStifte()

		initAnzahlDict()

		m_SeiteGesamtansichtDruckenVorgabe = p_SeiteGesamtansichtDruckenVorgabe

		m_SeiteDachhakenrasterDruckenVorgabe = p_SeiteDachhakenrasterDruckenVorgabe

		m_SeiteDachBallastgegenAbhebenVorgabe = p_SeiteDachBallastgegenAbhebenVorgabe

		m_SeiteVerschattungDruckenVorgabe = p_SeiteVerschattungDruckenVorgabe

		m_SeiteInfoBloeckeDruckenVorgabe = p_SeiteInfoBloeckeDruckenVorgabe

		m_SeiteBemassungAbsolutInnenDruckenVorgabe = p_SeiteBemassungAbsolutInnenDruckenVorgabe

		m_SeiteBemassungAbsolutAussenDruckenVorgabe = p_SeiteBemassungAbsolutAussenDruckenVorgabe

		m_SeiteBemassungAussenabmessungenDruckenVorgabe = p_SeiteBemassungAussenabmessungenDruckenVorgabe

		m_SeiteBemassungRelativAussenDruckenVorgabe = p_SeiteBemassungRelativAussenDruckenVorgabe

		' The Deckblatt flag has no constructor parameter and is always False after construction,
		' whatever the other flags are.
		m_SeiteStrangverschaltungDeckblattDruckenVorgabe = False

		m_SeiteStrangverschaltungDruckenVorgabe = p_SeiteStrangverschaltungDruckenVorgabe

		m_SeiteAluGridDruckenVorgabe = p_SeiteAluGridDruckenVorgabe

		m_SeiteFixZInfoDruckenVorgabe = p_SeiteFixZInfoDruckenVorgabe

		m_SeiteZenlalioInfoDruckenVorgabe = p_SeiteZenlalioInfoDruckenVorgabe
	End Sub


	Private Sub initAnzahlDict()
	End Sub

#End Region
End Class
End Namespace
