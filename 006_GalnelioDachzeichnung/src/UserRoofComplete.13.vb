' Partial UserControl part that holds the control's colour settings and roof-related state, and
' forwards the X/Y arrow flag to RoofElements. The colour settings are created lazily on first
' read; UpdateBackground reads them to colour the rafter picture box. The control also declares an
' event for passing a mouse point to subscribers.
Imports Galnelio.Dachzeichnung.Data
Imports System.ComponentModel
Imports System.Resources
Imports Galnelio.Sprache
Imports Galnelio.Zeichnung.TexteinstellungForm
Imports System.Math
Imports Galnelio.Helper
Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports Galnelio.Zeichnung.Controls
Imports System.Drawing

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region "Varaibles declarations"

#Region "Private Variables"

    Private Shared resource As ResourceManager
    Private pColorAuswahl As System.Windows.Forms.PictureBox
    Private SplashSchreiben As Boolean
    Private iAdd As Point
    Private iDraw As Point
    Private Start As Boolean
    Private PunktPaint As Point
    Private mEinstellRoofform As Einstellroof
    Private mEinstellDachdaten As EinstellDachdaten
    Private mFarbeinstellung As Farbeinstellungen
    ''' <summary>
    ''' Initialised with the field, so the list starts empty rather than Nothing.
    ''' </summary>
    Private pRoofTrack As New List(Of RoofElemente)
#End Region

#End Region

#Region "keine variablen Deklarationen/Definitionen für das alte DachMVC designer file"
#End Region

#Region "Public Properties"

    Public Property farbEinstellung As Farbeinstellungen
        Get
            ' Assigning Nothing is allowed; the next read then creates a fresh
            ' Farbeinstellungen(True), so this getter never returns Nothing.
            If Me.mFarbeinstellung Is Nothing Then
                Me.mFarbeinstellung = New Farbeinstellungen(True)
            End If
            Return Me.mFarbeinstellung
        End Get
        Set(ByVal Value As Farbeinstellungen)
            Me.mFarbeinstellung = Value
        End Set
    End Property

    Public Property AllowX_YPfeil As Boolean
        Get
            ' The property has no field of its own, so RoofElements must exist before either
            ' accessor runs.
            Return Me.RoofElements.AllowX_YPfeil
        End Get
        Set(ByVal value As Boolean)
            Me.RoofElements.AllowX_YPfeil = value
        End Set
    End Property

#End Region

#Region "Public property changed events"
#End Region

#Region "current form DX"

#End Region

#Region "Update - Functions"
    Sub UpdateBackground()
        ' Reads through the property rather than the field, so default colours are created if none
        ' were assigned.
        pictureboxRafter.BackColor = Me.farbEinstellung.AuswahlrahmenUmrahmung
    End Sub
#End Region

#Region "EventSender DrawAids"
    Public Event eventMouseMovedPoint(ByVal iGrid As Point)
#End Region

#Region "Sonstiges"

#End Region


End Class
