' Exposes the roof drawing's collections and state as properties and answers selection queries
' over them, as part of the RoofElemente panel. Most list properties create their backing list on
' first read, while a few hand back the raw field, which may be Nothing. ListeDachkonstruktion
' filters the stored roof construction through getVertikaleDk or getHorizontaleDk according to
' parentRoof settings, while GesamteDachkonstruktionAufDach returns the stored list unfiltered.
' Setting DachModus checks parentRoof before switching, then refreshes the view and raises
' eventDachmodusChanged. Module counts and selections read the PV module list and its transparent
' and Selected flags.
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls
Imports System.ComponentModel
Imports System.Math
Imports Galnelio.Helper.Matrix
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Dachzeichnung.Controls.Arbeitsanweisungen
Imports System.Linq

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Properties"
#Region "Controls"
    ''' <summary>
    ''' Declared WithEvents so that handlers elsewhere in the class can attach to its events with
    ''' Handles clauses.
    ''' </summary>
    Public WithEvents pictureBoxRand As PictureBox
#End Region
    Public ReadOnly Property Graphics As Graphics
        Get
            If m_Graphics Is Nothing Then m_Graphics = Me.CreateGraphics()
            Return Me.CreateGraphics
        End Get
    End Property

    ''' <summary>
    ''' Created empty on first read and stored, so callers can add to the returned list without a
    ''' null check; the setter may still put Nothing back, and the next read replaces it with a new
    ''' empty list.
    ''' </summary>
    Public Property ListeStoerObjekte As List(Of Dachobjekt)
        Get
            If m_ListeStoerObjekte Is Nothing Then m_ListeStoerObjekte = New List(Of Dachobjekt)()
            Return m_ListeStoerObjekte
        End Get
        Set(value As List(Of Dachobjekt))
            m_ListeStoerObjekte = value
        End Set
    End Property

    Public Property PvGeneratorEinheiten As List(Of IGeneratorEinheit)
        Get
            If m_PvGeneratorEinheiten Is Nothing Then m_PvGeneratorEinheiten = New List(Of IGeneratorEinheit)
            Return m_PvGeneratorEinheiten
        End Get
        Set(ByVal value As List(Of IGeneratorEinheit))
            m_PvGeneratorEinheiten = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the neighbouring lists, an unset field yields a new empty list on every read that is
    ''' not stored, so items added to that returned list are not kept in the field.
    ''' </summary>
    Public Property ListePVModule As List(Of PVModul)
        Get
            If m_ListePVModule Is Nothing Then Return New List(Of PVModul)
            Return m_ListePVModule
        End Get
        Set(value As List(Of PVModul))
            m_ListePVModule = value
        End Set
    End Property

    ''' <summary>
    ''' No lazy creation here: the getter returns the field as is, so it is Nothing until something
    ''' assigns it.
    ''' </summary>
    Public Property ListeModulFelder() As List(Of ModulField)
        Get
            Return m_ListeModulFelder
        End Get
        Set(ByVal value As List(Of ModulField))
            m_ListeModulFelder = value
        End Set
    End Property

    Public Property ListeZusammengefassteModulfelder() As List(Of ZusammengefasstesModulFeld)
        Get
            Return m_ListeZusammengefassteModulfelder
        End Get
        Set(ByVal value As List(Of ZusammengefasstesModulFeld))
            m_ListeZusammengefassteModulfelder = value
        End Set
    End Property

    Public Property RoofpointsControls As List(Of Roofpoint)
        Get
            RoofpointsControls = m_RoofpointsControls
        End Get
        Set(value As List(Of Roofpoint))
            m_RoofpointsControls = value
        End Set
    End Property

    Public Property ListeDachkonstruktion As List(Of Controls.Dachkonstruktion)
        Get
            If m_ListeDachkonstruktion Is Nothing Then m_ListeDachkonstruktion = New List(Of Controls.Dachkonstruktion)
            ' The filter is chosen in this order. If HochsickenAnzeigen is on, the vertical filter
            ' is used whatever the roof type. Otherwise a PFETTENDACH roof gets the horizontal
            ' filter, and any other roof gets the vertical filter with the flag passed as False.
            ' The stored list itself is never changed by reading.
            If parentRoof.DatenZeichnung.HochsickenAnzeigen Then
                Return getVertikaleDk(m_ListeDachkonstruktion, parentRoof.DatenZeichnung.HochsickenAnzeigen)
            Else
                If parentRoof.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    Return getHorizontaleDk(m_ListeDachkonstruktion)
                Else
                    Return getVertikaleDk(m_ListeDachkonstruktion, parentRoof.DatenZeichnung.HochsickenAnzeigen)
                End If
            End If
        End Get
        Set(value As List(Of Controls.Dachkonstruktion))
            If m_ListeDachkonstruktion Is Nothing Then m_ListeDachkonstruktion = New List(Of Controls.Dachkonstruktion)
            m_ListeDachkonstruktion = value
        End Set
    End Property

    Public Property listeQuerlattung As List(Of Controls.Dachkonstruktion)
        Get
            If m_listeQuerlattung Is Nothing Then m_listeQuerlattung = New List(Of Controls.Dachkonstruktion)
            Return m_listeQuerlattung
        End Get
        Set(ByVal value As List(Of Controls.Dachkonstruktion))
            m_listeQuerlattung = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored list without the filtering applied by ListeDachkonstruktion, and without
    ''' lazy creation, so it is Nothing if neither the getter nor the setter of
    ''' ListeDachkonstruktion has run.
    ''' </summary>
    Public ReadOnly Property GesamteDachkonstruktionAufDach As List(Of Controls.Dachkonstruktion)
        Get
            Return m_ListeDachkonstruktion
        End Get
    End Property

    Public Property ListeVerblechungen As List(Of Verblechung)
        Get
            If m_ListeVerblechungen Is Nothing Then m_ListeVerblechungen = New List(Of Verblechung)
            Return m_ListeVerblechungen
        End Get
        Set(value As List(Of Verblechung))
            m_ListeVerblechungen = value
        End Set
    End Property

    Public Property ListeBuegel As List(Of Buegel)
        Get
            If m_ListeBuegel Is Nothing Then m_ListeBuegel = New List(Of Buegel)
            Return m_ListeBuegel
        End Get
        Set(value As List(Of Buegel))
            m_ListeBuegel = value
        End Set
    End Property

    Public Property RafterPoints As List(Of RafterPoint)
        Get
            Return m_Rafterpoints
        End Get
        Set(value As List(Of RafterPoint))
            m_Rafterpoints = value
        End Set
    End Property

    Public Property ListeSchienen As List(Of Rail)
        Get
            Return m_ListeSchienen
        End Get
        Set(value As List(Of Rail))
            m_ListeSchienen = value
        End Set
    End Property

    Public Property listeAnschlussDosenPVModul As List(Of AnschlussDosePVModul)
        Get
            If m_listeAnschlussDosenPVModul Is Nothing Then m_listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            Return m_listeAnschlussDosenPVModul
        End Get
        Set(value As List(Of AnschlussDosePVModul))
            m_listeAnschlussDosenPVModul = value
        End Set
    End Property

    Public Property listeKabel As List(Of Kabel)
        Get
            If m_listeKabel Is Nothing Then m_listeKabel = New List(Of Kabel)
            Return m_listeKabel
        End Get
        Set(value As List(Of Kabel))
            m_listeKabel = value
        End Set
    End Property

    Public Property auslegungsRichtungStrangverschaltung() As Richtung
        Get
            Return m_auslegungsRichtungStrangverschaltung
        End Get
        Set(ByVal value As Richtung)
            m_auslegungsRichtungStrangverschaltung = value
        End Set
    End Property

    Public Property tempKabel As Kabel
        Get
            Return m_tempKabel
        End Get
        Set(value As Kabel)
            m_tempKabel = value
        End Set
    End Property

    ''' <summary>
    ''' Keys are kept in sorted string order, not numeric order, so keys "10" and "2" are iterated
    ''' with "10" first.
    ''' </summary>
    Public Property sortDicVerteilungStrangverschaltung As SortedDictionary(Of String, List(Of PVModul))
        Get
            Return m_sortDicVerteilungStrangverschaltung
        End Get
        Set(value As SortedDictionary(Of String, List(Of PVModul)))
            m_sortDicVerteilungStrangverschaltung = value
        End Set
    End Property

    Public Property DachModus As enumDachModus
        Get
            Return m_DachModus
        End Get
        Set(value As enumDachModus)
            ' A refused mode returns silently: the field keeps its old value, no refresh happens
            ' and no event is raised. GestellsystemEbene needs AllowNavigatToGSysAnsicht to be
            ' true, while SeitenAnsicht is refused when hatDkSeitenansicht is true.
            If value = enumDachModus.GestellsystemEbene Then
                If Not parentRoof.AllowNavigatToGSysAnsicht Then Return
            ElseIf value = enumDachModus.SeitenAnsicht Then
                If parentRoof.hatDkSeitenansicht Then Return
            End If

            ' The field is written before the refresh and the event, so aktualisiereDachModus and
            ' event handlers that read DachModus already see the new mode.
            If m_DachModus <> value Then
                m_DachModus = value
            End If
            ' The refresh and the event also run when the same mode is assigned again, so
            ' reassigning the current mode forces a redraw path and a notification.
            aktualisiereDachModus(value)

            RaiseEvent eventDachmodusChanged(Me, EventArgs.Empty, m_DachModus)
        End Set
    End Property

    Public Property MarkStartpoint() As System.Drawing.Point
        Get
            Return m_MarkStartpoint
        End Get
        Set(ByVal value As System.Drawing.Point)
            m_MarkStartpoint = value
        End Set
    End Property

    Public Property Marking() As Boolean
        Get
            Return m_Marking
        End Get
        Set(ByVal value As Boolean)
            m_Marking = value
        End Set
    End Property

    Public Property MarkRectAngleF() As System.Drawing.RectangleF
        Get
            Return m_MarkRectAngleF
        End Get
        Set(ByVal value As System.Drawing.RectangleF)
            m_MarkRectAngleF = value
        End Set
    End Property

    Public Property MousePositionOnRoof As Point
        Get
            Return m_MousePositionOnRoof
        End Get
        Set(value As Point)
            m_MousePositionOnRoof = value
        End Set
    End Property
#End Region
#Region "Methods"
#Region "Public"

    ''' <summary>
    ''' Passes every module in the stored list, in list order, with True to transparentesModul. It
    ''' reads the field directly rather than the property.
    ''' </summary>
    Public Sub RestetUnverschaltetModule()
        For i1 As Integer = 0 To Me.m_ListePVModule.Count - 1
            transparentesModul(m_ListePVModule.Item(i1), True)
        Next
    End Sub

    ''' <summary>
    ''' Counts modules whose transparent flag is set. Together with UnverschalteteModulAnzahl it
    ''' splits the list: with 10 modules of which 3 are transparent, this gives 3 and the other
    ''' gives 7.
    ''' </summary>
    Public ReadOnly Property ModulAnzahl As Integer
        Get
            Dim mdlsAnzahl As Integer = 0
            For i1 = 0 To Me.m_ListePVModule.Count - 1
                If m_ListePVModule.Item(i1).transparent Then
                    mdlsAnzahl += 1
                End If
            Next
            Return mdlsAnzahl
        End Get
    End Property

#End Region
#End Region

    ''' <summary>
    ''' Counts Dachobjekt entries whose Selected flag is set; the property getter creates an empty
    ''' list if needed, so an unset list gives 0.
    ''' </summary>
    Public Function getAnzahlSelectedDachobjekte() As Integer
        Dim anzahlSelectedDKObjekte As Integer = 0

        If ListeStoerObjekte Is Nothing Then
            Return 0
        End If

        For Each dku As Dachobjekt In ListeStoerObjekte
            If dku.Selected Then
                anzahlSelectedDKObjekte += 1
            End If
        Next
        Return anzahlSelectedDKObjekte
    End Function

#Region "Unterprogramm Strangverschaltung"

    ''' <summary>
    ''' Reads the field rather than the property, so an unset list returns 0 without creating
    ''' anything.
    ''' </summary>
    Public Function getAnzahlSelectedPVModule() As Integer
        Dim anzahlSelectedModule As Integer = 0

        If m_ListePVModule Is Nothing Then
            Return 0
        End If

        For Each pvm As PVModul In m_ListePVModule
            If pvm.Selected Then
                anzahlSelectedModule += 1
            End If
        Next
        Return anzahlSelectedModule
    End Function

    ''' <summary>
    ''' Goes through ListePVModule, so an unset field yields an empty result. Selected modules come
    ''' back in list order, and the returned list is new, so changing it does not change the stored
    ''' modules list.
    ''' </summary>
    Public Function getSelectedPVModule() As List(Of PVModul)
        Dim listeSelectedPVModule As New List(Of PVModul)

        For Each pvm As PVModul In ListePVModule
            If pvm.Selected Then
                listeSelectedPVModule.Add(pvm)
            End If
        Next
        Return listeSelectedPVModule
    End Function

    ''' <summary>
    ''' Collects the distinct generator units of the selected modules in order of first appearance.
    ''' For selected modules A and B on unit U1 and C on unit U2, the result is U1, U2. Contains
    ''' compares with Equals and scans linearly, so the cost grows with the product of module and
    ''' unit counts.
    ''' </summary>
    Public Function getSelectedPvGeneratorEinheiten() As List(Of IGeneratorEinheit)
        Dim listeGeneratorEinheitenFromSelectedModulArea As New List(Of IGeneratorEinheit)
        For Each pvm As PVModul In getSelectedPVModule()
            If listeGeneratorEinheitenFromSelectedModulArea.Contains(pvm.PvGeneratorEinheit) = False Then
                listeGeneratorEinheitenFromSelectedModulArea.Add(pvm.PvGeneratorEinheit)
            End If
        Next
        Return listeGeneratorEinheitenFromSelectedModulArea
    End Function

    ''' <summary>
    ''' The complement of ModulAnzahl: counts modules whose transparent flag is not set.
    ''' </summary>
    Public ReadOnly Property UnverschalteteModulAnzahl As Integer
        Get
            Dim unverschalteteModuleAnzahl As Integer = 0
            For i1 As Integer = 0 To Me.m_ListePVModule.Count - 1
                If Not m_ListePVModule.Item(i1).transparent Then
                    unverschalteteModuleAnzahl += 1
                End If
            Next
            Return unverschalteteModuleAnzahl
        End Get
    End Property

#End Region

End Class
