' Generates pairs of cross rails for a module row on the roof drawing, and records a mounting
' demand list. Each setzteQuerschienen overload places two rail rectangles at one sixth and five
' sixths of a reference module's height (horizontal rails) or width (vertical rails). It turns
' each rectangle into corner points through getEckpunkteDachParalell_m and appends both rails to
' the drawing's ListeSchienen with consecutive IDs. The first overload takes the row extent from a
' path's bounds, while the second takes it from explicit left, bottom and length values.
' erstelleBedarfsListeAufstaenderung is separate from the rail logic and stores counts on the
' project's drawing data.
Imports Galnelio.Dachzeichnung.Data

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Methods"
    ''' <summary>
    ''' Takes the row's left or bottom edge and the rail length from p_pathReihe_mm.GetBounds(),
    ''' adding half the module spacing to the length. If the drawing or the reference module is
    ''' Nothing, it returns without adding anything. ListeSchienen is created on first use so the
    ''' later Count and Add calls have a list to work on.
    ''' </summary>
    Public Sub setzteQuerschienen(ByVal p_DatenZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_RefModul As PVModul, ByVal p_pathReihe_mm As System.Drawing.Drawing2D.GraphicsPath, ByVal p_QuerschieneWaagrecht As Boolean)
        If p_DatenZ Is Nothing Then Return
        If p_RefModul Is Nothing Then Return
        If p_DatenZ.ListeSchienen Is Nothing Then p_DatenZ.ListeSchienen = New List(Of Rail)

        ' The cast requires the drawing's Gestellsystem to implement
        ' IEindimensionalesGestellsystem, otherwise CType throws InvalidCastException.
        Dim _BreiteSchiene_m As Decimal = CType(p_DatenZ.Gestellsystem, Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem).BreiteSchiene_mm / 1000
        Dim _LinksSO_m As Single = 0
        Dim _LinksSU_m As Single = 0
        Dim _UntenSO_m As Single = 0
        Dim _UntenSU_m As Single = 0
        Dim _dickeSchienen As Single = 0
        Dim _laengeSchienen As Single = 0
        Dim _AbstSO_m As Decimal = 0
        Dim _AbstSU_m As Decimal = 0

        ' Horizontal rails start at the row's left edge minus the horizontal module spacing
        ' divided by 1000, and sit 1/6 and 5/6 of the module height above its bounds Y. For
        ' example, a height of 1200 gives offsets of 200 and 1000. The second rail subtracts the
        ' rail width, so its far edge rather than its start lands on the 5/6 mark.
        If p_QuerschieneWaagrecht Then
            _AbstSO_m = p_RefModul.Grunddimensionen.Height / 6
            _AbstSU_m = p_RefModul.Grunddimensionen.Height / 6 * 5
            _LinksSO_m = p_pathReihe_mm.GetBounds().Left - p_DatenZ.Gestellsystem.ModulAbstandHorizontal_mm(p_RefModul.Modultyp) / 1000
            _LinksSU_m = p_pathReihe_mm.GetBounds().Left - p_DatenZ.Gestellsystem.ModulAbstandHorizontal_mm(p_RefModul.Modultyp) / 1000
            _UntenSO_m = p_RefModul.GetPath().GetBounds().Y + _AbstSO_m
            _UntenSU_m = p_RefModul.GetPath().GetBounds().Y + _AbstSU_m - _BreiteSchiene_m
            _laengeSchienen = p_pathReihe_mm.GetBounds().Width + p_DatenZ.Gestellsystem.ModulAbstandHorizontal_mm(p_RefModul.Modultyp) / 1000 / 2
            _dickeSchienen = _BreiteSchiene_m
        Else
            ' Vertical rails mirror the horizontal case: their X positions are 1/6 and 5/6 of the
            ' module width from its left bound, and both start at the row bottom minus the
            ' vertical spacing divided by 1000. Unlike the horizontal case, the second rail here
            ' is not shifted by the rail width.
            _AbstSO_m = p_RefModul.Grunddimensionen.Width / 6
            _AbstSU_m = p_RefModul.Grunddimensionen.Width / 6 * 5
            _LinksSO_m = p_RefModul.GetPath().GetBounds().X + _AbstSO_m
            _LinksSU_m = p_RefModul.GetPath().GetBounds().X + _AbstSU_m
            _UntenSO_m = p_pathReihe_mm.GetBounds().Bottom - p_DatenZ.Gestellsystem.ModulAbstandVertikal_mm(p_RefModul.Modultyp) / 1000
            _UntenSU_m = p_pathReihe_mm.GetBounds().Bottom - p_DatenZ.Gestellsystem.ModulAbstandVertikal_mm(p_RefModul.Modultyp) / 1000
            _laengeSchienen = _BreiteSchiene_m
            _dickeSchienen = p_pathReihe_mm.GetBounds().Height + p_DatenZ.Gestellsystem.ModulAbstandVertikal_mm(p_RefModul.Modultyp) / 1000 / 2
        End If

        Dim _sizeSchiene_m As New SizeF(_laengeSchienen, _dickeSchienen)
        ' The ID is the list count before the add, so IDs continue consecutively after any
        ' existing rails, and the name is that ID as text.
        Dim _Schiene As New Rail
        _Schiene.ID = p_DatenZ.ListeSchienen.Count
        _Schiene.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(New PointF(_LinksSO_m, _UntenSO_m), _sizeSchiene_m)
        _Schiene.ModulfeldIDList = New List(Of Integer)
        _Schiene.Name = "" & _Schiene.ID.ToString()
        _Schiene.Selected = False
        _Schiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul
        p_DatenZ.ListeSchienen.Add(_Schiene)

        ' The size is rebuilt from the same values, so both rails share their dimensions and
        ' differ only in their start point.
        _sizeSchiene_m = New SizeF(_laengeSchienen, _dickeSchienen)
        _Schiene = New Rail
        _Schiene.ID = p_DatenZ.ListeSchienen.Count
        _Schiene.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(New PointF(_LinksSU_m, _UntenSU_m), _sizeSchiene_m)
        _Schiene.ModulfeldIDList = New List(Of Integer)
        _Schiene.Name = "" & _Schiene.ID.ToString()
        _Schiene.Selected = False
        _Schiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul
        p_DatenZ.ListeSchienen.Add(_Schiene)
    End Sub


    ''' <summary>
    ''' Uses the same placement as the path-based overload, but the caller supplies the left edge,
    ''' bottom edge and rail length. p_laengeSchiene_mm is used as given, without adding half the
    ''' spacing. Only p_Left_mm matters for horizontal rails and only p_Bottom_mm for vertical ones.
    ''' </summary>
    Public Sub setzteQuerschienen(ByVal p_DatenZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_RefModul As PVModul, ByVal p_Left_mm As Decimal, ByVal p_Bottom_mm As Decimal, ByVal p_laengeSchiene_mm As Decimal, ByVal p_QuerschieneWaagrecht As Boolean)
        If p_DatenZ Is Nothing Then Return
        If p_RefModul Is Nothing Then Return
        If p_DatenZ.ListeSchienen Is Nothing Then p_DatenZ.ListeSchienen = New List(Of Rail)

        Dim BreiteSchienen As Decimal = CType(p_DatenZ.Gestellsystem, Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem).BreiteSchiene_mm / 1000
        Dim _LinksSO_m As Single = 0
        Dim _LinksSU_m As Single = 0
        Dim _UntenSO_m As Single = 0
        Dim _UntenSU_m As Single = 0
        Dim _dickeSchienen As Single = 0
        Dim _laengeSchienen As Single = 0
        Dim _AbstSO_m As Decimal = 0
        Dim _AbstSU_m As Decimal = 0

        If p_QuerschieneWaagrecht Then
            _AbstSO_m = p_RefModul.Grunddimensionen.Height / 6
            _AbstSU_m = p_RefModul.Grunddimensionen.Height / 6 * 5
            _LinksSO_m = p_Left_mm - p_DatenZ.Gestellsystem.ModulAbstandHorizontal_mm(p_RefModul.Modultyp) / 1000
            _LinksSU_m = p_Left_mm - p_DatenZ.Gestellsystem.ModulAbstandHorizontal_mm(p_RefModul.Modultyp) / 1000
            _UntenSO_m = p_RefModul.GetPath().GetBounds().Y + _AbstSO_m
            _UntenSU_m = p_RefModul.GetPath().GetBounds().Y + _AbstSU_m - BreiteSchienen
            ' For horizontal rails the given length is the X extent, while in the vertical branch
            ' the same parameter becomes the Y extent.
            _laengeSchienen = p_laengeSchiene_mm
            _dickeSchienen = BreiteSchienen
        Else
            _AbstSO_m = p_RefModul.Grunddimensionen.Width / 6
            _AbstSU_m = p_RefModul.Grunddimensionen.Width / 6 * 5
            _LinksSO_m = p_RefModul.GetPath().GetBounds().X + _AbstSO_m
            _LinksSU_m = p_RefModul.GetPath().GetBounds().X + _AbstSU_m
            _UntenSO_m = p_Bottom_mm - p_DatenZ.Gestellsystem.ModulAbstandVertikal_mm(p_RefModul.Modultyp) / 1000
            _UntenSU_m = p_Bottom_mm - p_DatenZ.Gestellsystem.ModulAbstandVertikal_mm(p_RefModul.Modultyp) / 1000
            _laengeSchienen = BreiteSchienen
            _dickeSchienen = p_laengeSchiene_mm
        End If

        Dim _sizeSchiene_m As New SizeF(_laengeSchienen, _dickeSchienen)
        Dim _railTopSO As New Rail
        _railTopSO.ID = p_DatenZ.ListeSchienen.Count
        _railTopSO.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(New PointF(_LinksSO_m, _UntenSO_m), _sizeSchiene_m)
        _railTopSO.ModulfeldIDList = New List(Of Integer)
        _railTopSO.Name = "" & _railTopSO.ID.ToString()
        _railTopSO.Selected = False
        _railTopSO.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul
        p_DatenZ.ListeSchienen.Add(_railTopSO)

        _sizeSchiene_m = New SizeF(_laengeSchienen, _dickeSchienen)
        _railTopSO = New Rail
        _railTopSO.ID = p_DatenZ.ListeSchienen.Count
        _railTopSO.ListeEckpunkteVonLinksUnten_m = getEckpunkteDachParalell_m(New PointF(_LinksSU_m, _UntenSU_m), _sizeSchiene_m)
        _railTopSO.ModulfeldIDList = New List(Of Integer)
        _railTopSO.Name = "" & _railTopSO.ID.ToString()
        _railTopSO.Selected = False
        _railTopSO.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul
        p_DatenZ.ListeSchienen.Add(_railTopSO)
    End Sub


    ''' <summary>
    ''' Builds a new demand list on each call, replacing the previous one on the project's drawing
    ''' data. The fastener count equals the number of roof hooks, so ListeDachhaken must already be
    ''' set. The cast requires Projekt.DatenDachzeichnung to be a
    ''' PVscout.Dachzeichnung.DatenDachzeichnung.
    ''' </summary>
    Private Sub erstelleBedarfsListeAufstaenderung(ByVal p_DatenZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_AnzStuetzen As Integer)
        Dim _Bedarfsliste As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        _Bedarfsliste.AnzahlAufstaenderungsStuetzen_St = p_AnzStuetzen
        _Bedarfsliste.AnzahlBefestigungsmittel_St = p_DatenZ.ListeDachhaken.Count
        CType(Me.Projekt.DatenDachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).BedarfsListeAufstaenderung = _Bedarfsliste
    End Sub


    ''' <summary>
    ''' Returns the four corners of an axis-aligned rectangle, with each coordinate divided by 1000,
    ''' in this order: start, start plus height, opposite corner, start plus width. For example,
    ''' start (500, 2000) with size (3000, 40) yields (0.5, 2), (0.5, 2.04), (3.5, 2.04), (3.5, 2).
    ''' </summary>
    Private Function getEckpunkteDachParalell_m(ByVal p_StartPos_mm As PointF, ByVal p_Abmessungen_mm As System.Drawing.SizeF) As List(Of PointF)
        Dim _PointsRail_m As New List(Of PointF)
        'Punkt hinzufügen
        _PointsRail_m.Add(New PointF((p_StartPos_mm.X) / 1000, (p_StartPos_mm.Y) / 1000))
        _PointsRail_m.Add(New PointF((p_StartPos_mm.X) / 1000, (p_StartPos_mm.Y + p_Abmessungen_mm.Height) / 1000))
        _PointsRail_m.Add(New PointF((p_StartPos_mm.X + p_Abmessungen_mm.Width) / 1000, (p_StartPos_mm.Y + p_Abmessungen_mm.Height) / 1000))
        _PointsRail_m.Add(New PointF((p_StartPos_mm.X + p_Abmessungen_mm.Width) / 1000, (p_StartPos_mm.Y) / 1000))
        Return _PointsRail_m
    End Function

#End Region
End Class
End Namespace
