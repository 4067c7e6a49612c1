' Builds cable ends at PV module junction boxes, selects modules by inverter or string, and picks
' particular modules out of lists. A cable end is a list of millimetre support points that depends
' on module orientation; the resulting Kabel is added to listeKabel and its ID is stored on the
' box's minus pole. The selection methods only ever set modules to selected and then repaint.
' Orientation detection and cable collection look up boxes and cables by ID. The list helpers
' return one extreme module by string number or by position.
Option Infer On

Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Member"
#End Region

#Region "Plausibilitätsprüfung / Fehlermeldungen"
    ''' <summary>
    ''' Erzeugt ein Kabelende an der Anschlussdose eines PV-Moduls
    ''' </summary>
    Public Sub EndKabelErzeugen(ByVal p_AnschlussDose As AnschlussDosePVModul, _
                               ByVal p_ModuleHochkant As Boolean, _
                               ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        ' Without a junction box the method returns before creating a cable, so no cable ID is
        ' generated and nothing is added to listeKabel.
        If p_AnschlussDose Is Nothing Then Exit Sub

        ' Positionen der Stützpunkte des Kabels festlegen
        Dim m_StützpunkteDesKabels As New List(Of PointF)

        Dim m_PositionStartpunktKabel As PointF

        ' In portrait, the start point sits one offset to the right of the box. The last two
        ' points form a vertical bar one offset long, centred on that start point. Example: box at
        ' (100, 200) with offset 10 gives start (110, 200) and bar ends (110, 195) and (110, 205).
        If p_ModuleHochkant = True Then

            ' Kabelstützpunkt liegt neben der Dose eines PV-Moduls in Hochformat
            m_PositionStartpunktKabel = New PointF(CSng(p_AnschlussDose.PositionInMM.X + decAnschlussDoseAbstandDurchmesser), _
                    p_AnschlussDose.PositionInMM.Y)

            ' In both branches the first point is the box centre and the second is the start
            ' point, so the cable is drawn from the box outward to the bar.
            m_StützpunkteDesKabels.Add(CType(p_AnschlussDose.MittelpunktInMM, PointF))
            m_StützpunkteDesKabels.Add(m_PositionStartpunktKabel)
            m_StützpunkteDesKabels.Add(New PointF(m_PositionStartpunktKabel.X, m_PositionStartpunktKabel.Y - CSng(decAnschlussDoseAbstandDurchmesser / 2)))
            m_StützpunkteDesKabels.Add(New PointF(m_PositionStartpunktKabel.X, m_PositionStartpunktKabel.Y + CSng(decAnschlussDoseAbstandDurchmesser / 2)))

        Else ' Querformat

            ' Kabelstützpunkt liegt unterhalb der Dose eines PV-Moduls in Querformat
            m_PositionStartpunktKabel = New PointF(p_AnschlussDose.PositionInMM.X, _
                    CSng(p_AnschlussDose.PositionInMM.Y + decAnschlussDoseAbstandDurchmesser))

            ' In landscape, the start point sits one offset below the box and the bar runs
            ' horizontally. Example: box at (100, 200) with offset 10 gives start (100, 210) and
            ' bar ends (95, 210) and (105, 210).
            m_StützpunkteDesKabels.Add(CType(p_AnschlussDose.MittelpunktInMM, PointF))
            m_StützpunkteDesKabels.Add(m_PositionStartpunktKabel)
            m_StützpunkteDesKabels.Add(New PointF(m_PositionStartpunktKabel.X - CSng(decAnschlussDoseAbstandDurchmesser / 2), m_PositionStartpunktKabel.Y))
            m_StützpunkteDesKabels.Add(New PointF(m_PositionStartpunktKabel.X + CSng(decAnschlussDoseAbstandDurchmesser / 2), m_PositionStartpunktKabel.Y))

        End If

        ' The cable receives a fresh ID, this panel as owner, a drawing origin of half the display
        ' margin plus the panel's position, and the ratio of this panel's scale to the parent
        ' roof's scale.
        Dim m_Kabel As New Kabel(Me.getNextIDKabel(), m_StützpunkteDesKabels, Me, AnzeigeRand / 2 + Me.Left, AnzeigeRand / 2 + Me.Top, m_ScaleFactor / parentRoof.ScaleFactor, p_AnlegeArtDesKabels, enumFormDesKabels.KabelEnde)

        listeKabel.Add(m_Kabel)

        ' Only the minus pole is linked to the new cable; the plus pole reference on the box stays
        ' as it was.
        p_AnschlussDose.MinusPolIDKabel = m_Kabel.ID
    End Sub


#End Region

#Region "Panel Events"

    ''' <summary>
    ''' Exits without effect in the mounting-system and module levels. Previously selected modules
    ''' are never deselected, so repeated calls add to the selection. The special marking flag is
    ''' set only if at least one module matches.
    ''' </summary>
    Public Sub SelectAlleStraengeEinesWechselrichters(ByVal p_WRindex As Integer)
        If Me.DachModus = enumDachModus.GestellsystemEbene Then Exit Sub
        If Me.DachModus = enumDachModus.ModulEbene Then Exit Sub

        If Me.ListePVModule IsNot Nothing Then
            For Each m_Modul As PVModul In Me.ListePVModule
                If m_Modul.WR_Index = p_WRindex Then
                    strangVerschaltungSonderMakierungMehrerePVModule = True
                    m_Modul.IsSelected = True
                End If
            Next
        End If

        ' Repaints even when no module matched.
        Invalidate()
    End Sub


    ''' <summary>
    ''' Same as the inverter-wide selection, except that a module must match both the inverter index
    ''' and the string index.
    ''' </summary>
    Public Sub SelectWechselrichterStrang(ByVal p_WRindex As Integer, p_StrangIndex As Integer)
        If Me.DachModus = enumDachModus.GestellsystemEbene Then Exit Sub
        If Me.DachModus = enumDachModus.ModulEbene Then Exit Sub

        If Me.ListePVModule IsNot Nothing Then
            For Each m_Modul As PVModul In Me.ListePVModule
                If m_Modul.WR_Index = p_WRindex AndAlso
                    m_Modul.StrangVerschaltungsIndex = p_StrangIndex Then
                    strangVerschaltungSonderMakierungMehrerePVModule = True
                    m_Modul.IsSelected = True
                End If
            Next
        End If
        Invalidate()
    End Sub

#End Region


    ''' <summary>
    ''' Checks the minus pole cable first, then the plus pole cable. Returns True when the cable
    ''' end's second point has a larger Y, i.e. lies below its first point. If neither check
    ''' succeeds, the function ends without a Return and so yields False.
    ''' </summary>
    Public Function istModulHochkant(p_Modul As PVModul) As Boolean
        Dim m_Anschlussdose = getAnschlussDoseUeberID(p_Modul.IDAnschlussDose)
        Dim m_Kabel As Kabel

        If m_Anschlussdose.MinusPolBelegt Then
            m_Kabel = getKabelUeberID(m_Anschlussdose.MinusPolIDKabel)
            If m_Kabel IsNot Nothing AndAlso m_Kabel.m_PunkteKabelEnde IsNot Nothing AndAlso m_Kabel.m_PunkteKabelEnde.Count > 1 AndAlso m_Kabel.m_PunkteKabelEnde(1).Y > m_Kabel.m_PunkteKabelEnde(0).Y Then Return True
        End If

        If m_Anschlussdose.PlusPolBelegt Then
            m_Kabel = getKabelUeberID(m_Anschlussdose.PlusPolIDKabel)

            If m_Kabel IsNot Nothing AndAlso m_Kabel.m_PunkteKabelEnde IsNot Nothing AndAlso m_Kabel.m_PunkteKabelEnde.Count > 1 AndAlso m_Kabel.m_PunkteKabelEnde(1).Y > m_Kabel.m_PunkteKabelEnde(0).Y Then Return True
        End If

    End Function

    ''' <summary>
    ''' A null list gives an empty list. For every module, the cables on both poles of its junction
    ''' box are collected. Tracking IDs ensures a cable already reached through another pole or
    ''' module appears only once, keeping first-seen order.
    ''' </summary>
    Public Function getKabelVonListeModule(p_listeModule As List(Of PVModul)) As List(Of Kabel)
        Dim m_LstKabel As New List(Of Kabel)
        If p_listeModule Is Nothing Then Return m_LstKabel
        Dim liste_IDs_AllreadyAdded = New List(Of Integer)

        For Each m_Modul In p_listeModule
            Dim m_AnschlussDose = getAnschlussDoseUeberID(m_Modul.IDAnschlussDose)
            If m_AnschlussDose.MinusPolBelegt Then
                Dim m_Kabel = getKabelUeberID(m_AnschlussDose.MinusPolIDKabel)
                If Not liste_IDs_AllreadyAdded.Contains(m_Kabel.ID) Then
                    m_LstKabel.Add(m_Kabel)
                    liste_IDs_AllreadyAdded.Add(m_Kabel.ID)
                End If
            End If

            If m_AnschlussDose.PlusPolBelegt Then
                Dim m_Kabel = getKabelUeberID(m_AnschlussDose.PlusPolIDKabel)
                If Not liste_IDs_AllreadyAdded.Contains(m_Kabel.ID) Then
                    m_LstKabel.Add(m_Kabel)
                    liste_IDs_AllreadyAdded.Add(m_Kabel.ID)
                End If
            End If
        Next

        Return m_LstKabel
    End Function

    ''' <summary>
    ''' Skips null entries; an empty list or an all-null list returns Nothing. The strict comparison
    ''' keeps the first module among ties. Example: numbers 3, 1, 1 return the second module.
    ''' </summary>
    Public Function getModulMitKleinsterFortlaufenderStrangNummerAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MaxValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Kleinste fortlaufende Strangnummer
            If m_mitem.StrangVerschaltungFortlaufendeModulnummer < m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.StrangVerschaltungFortlaufendeModulnummer
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Mirror of the smallest-number search. Starting from Decimal.MinValue, any real number
    ''' replaces the start value, and with a strict comparison the first of equal maxima wins.
    ''' </summary>
    Public Function getModulMitGroessterFortlaufenderStrangNummerAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MinValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Größte fortlaufende Strangnummer
            If m_mitem.StrangVerschaltungFortlaufendeModulnummer > m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.StrangVerschaltungFortlaufendeModulnummer
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Returns the leftmost module, the first one if several share the smallest X. Null entries are
    ''' ignored.
    ''' </summary>
    Public Function getModulMitKleinstemXWertAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MaxValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Kleinster X-Wert
            If m_mitem.PositionInMM.X < m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.PositionInMM.X
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Returns the rightmost module; for equal X the earlier module is kept.
    ''' </summary>
    Public Function getModulMitGroesstemXWertAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MinValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Größter X-Wert
            If m_mitem.PositionInMM.X > m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.PositionInMM.X
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Returns the module with the smallest Y; ties keep the earlier module.
    ''' </summary>
    Public Function getModulMitKleinstemYWertAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MaxValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Kleinster Y-Wert
            If m_mitem.PositionInMM.Y < m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.PositionInMM.Y
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Returns the module with the largest Y; ties keep the earlier module.
    ''' </summary>
    Public Function getModulMitGroesstemYWertAusListe(p_liste As List(Of PVModul)) As PVModul
        Dim m_GroessterWert As Decimal = Decimal.MinValue
        Dim m_Modul As PVModul = Nothing
        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Größter Y-Wert
            If m_mitem.PositionInMM.Y > m_GroessterWert Then
                m_Modul = m_mitem
                m_GroessterWert = m_mitem.PositionInMM.Y
            End If
        Next
        Return m_Modul
    End Function

    ''' <summary>
    ''' Chooses by smallest X first and, among equal X, by largest Y. Each strictly smaller X resets
    ''' the Y reference to that module's Y. Because of &gt;=, a later module with identical X and Y
    ''' replaces the earlier one. Example: (2, 9), (0, 5), (0, 8) ends with (0, 8).
    ''' </summary>
    Public Function getModulMitKleinstemXundGroesstemYWertAusListe(p_liste As List(Of PVModul)) As PVModul

        Dim m_NiedrigerWert As Decimal = Decimal.MaxValue
        Dim m_GroessterWert As Decimal = Decimal.MinValue
        Dim m_Modul As PVModul = Nothing

        For Each m_mitem In p_liste
            If m_mitem Is Nothing Then Continue For

            'Kleinster X-Wert und größter Y-Wert
            If m_mitem.PositionInMM.X < m_NiedrigerWert OrElse
                (m_mitem.PositionInMM.X = m_NiedrigerWert AndAlso m_mitem.PositionInMM.Y >= m_GroessterWert) Then
                    m_Modul = m_mitem
                    m_NiedrigerWert = m_mitem.PositionInMM.X
                    m_GroessterWert = m_mitem.PositionInMM.Y
            End If
        Next
        Return m_Modul
    End Function

End Class
