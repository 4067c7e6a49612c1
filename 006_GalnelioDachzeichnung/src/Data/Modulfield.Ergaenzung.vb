Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Modulfield

    ''' <summary>The data of a drawn Modulfield, its corners (the field's bounds in mm, Y downwards) in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.ModulField, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal, Optional ByVal p_Parent As RoofElemente = Nothing, Optional ByVal p_IstUndo As Boolean = False)
        MyBase.New(p_Control.ID, p_Control.FeldName, New List(Of PointF) From {
            New PointF(CSng((p_Control.LeftNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.BottomNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.RightNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.BottomNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.RightNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.TopNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.LeftNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.TopNachSchienenVerlaengerung_mm) / 1000))})
    End Sub

    Public Property GetBreite_m As Integer

    Public Property GetAnzahlModuleMitEcken As Object

    Public Property GetModulGroesse_mm As Object

    Public Property GetModulAbstand_mm As Object

    Public Property Bezeichnung As Object

    Public Property Modultyp As Object

    Public Property Left_m As Integer

    Public Property Width_m As Integer

    Public Property Bottom_m As Integer

    Public Property Height_m As Integer

    Public Property IstHochkant As Object

    Public Property AnzahlZeilen As Object

    Public Property AnzahlSpalten As Object

    Public Property Abstand_mm As Object

End Class

End Namespace
