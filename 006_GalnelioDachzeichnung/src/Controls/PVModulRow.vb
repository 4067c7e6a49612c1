' Represents a module row as a four-cornered shading shape for the IShady contract, built from a
' footprint that starts at X_m, Y_m and spans Width_m by D_m, with one pair of opposite edges
' raised to height C_m. The two-flag anticlockwise builder decides which edges are raised. The
' clockwise builder calls it and reorders the corners. The four-argument interface overloads route
' into these two builders with both flags False.
Imports Galnelio.Verschattung

Namespace Controls
    Public Class PVModulRow : Implements IShady

#Region "Properties"
        Public Property ID As Integer
        Public Property IndexImFeld As Integer
        Public Property X_m As Single
        Public Property Y_m As Single
        Public Property Width_m As Single
        Public Property D_m As Single
        Public Property C_m As Single
        ''' <summary>
        ''' Set only through the constructor; the point builders take their own flag arguments and
        ''' do not read these three properties.
        ''' </summary>
        Public ReadOnly Property istModulReiheQuerZumFirst As Boolean
        Public ReadOnly Property istModulReiheOstSeite As Boolean
        Public ReadOnly Property istModulReiheWestSeite As Boolean
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Copies every argument as given, with no range checks, so a negative Width_m or D_m
        ''' mirrors the rectangle and turns its corner order around when seen from above.
        ''' </summary>
        Public Sub New(ByVal p_ID As Integer, ByVal p_IndexImFeld As Integer, _
                       ByVal p_X_m As Single, ByVal p_Y_m As Single, _
                       ByVal p_Width_m As Single, ByVal p_D_m As Single, _
                       ByVal p_C_m As Single, ByVal p_istModulReiheQuerZumFirst As Boolean, _
                       ByVal p_istModulReiheOstSeite As Boolean, _
                       ByVal p_istModulReiheWestSeite As Boolean)

            ID = p_ID
            IndexImFeld = p_IndexImFeld
            X_m = p_X_m
            Y_m = p_Y_m
            Width_m = p_Width_m
            D_m = p_D_m
            C_m = p_C_m
            _istModulReiheQuerZumFirst = p_istModulReiheQuerZumFirst

            _istModulReiheOstSeite = p_istModulReiheOstSeite
            _istModulReiheWestSeite = p_istModulReiheWestSeite
        End Sub
#End Region

#Region "Verschattung"
        ''' <summary>
        ''' Returns the corners as lower-left, lower-right, upper-right, upper-left of the
        ''' footprint, which is anticlockwise when viewed from above with X to the right and Y
        ''' upward. The Rechts flag is tested first, so when both flags are True the Rechts case
        ''' wins.
        ''' </summary>
        Public Overloads Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                   ByVal p_HauptDachBreite_m As Double, _
                                                   ByVal p_HauptDachTiefe_m As Double, _
                                                   ByVal p_Neigung_bogenmass As Double, _
                                                   ByVal p_sindPVModuleAufgestaendertUndQuerZumFirstLinks As Boolean,
                                                   ByVal p_sindPVModuleAufgestaendertUndQuerZumFirstRechts As Boolean) As Point3D()

            Dim p3ds As New List(Of Point3D)
            ' Tilt along X: the edge at X_m stays at height 0 and the edge at X_m + Width_m rises
            ' to C_m. For example, X_m=2, Width_m=1 and C_m=0.5 give lower corners (2,Y_m,0) and
            ' (3,Y_m,0.5).
            If p_sindPVModuleAufgestaendertUndQuerZumFirstRechts Then
                p3ds.Add(New Point3D(X_m, Y_m, 0))        'unten links
                p3ds.Add(New Point3D(X_m + Width_m, Y_m, C_m))         'unten rechts
                p3ds.Add(New Point3D(X_m + Width_m, Y_m + D_m, C_m))           'oben rechts
                p3ds.Add(New Point3D(X_m, Y_m + D_m, 0))      'oben links
            ElseIf p_sindPVModuleAufgestaendertUndQuerZumFirstLinks Then
                p3ds.Add(New Point3D(X_m, Y_m, C_m))          'unten links
                p3ds.Add(New Point3D(X_m + Width_m, Y_m, 0))         'unten rechts
                p3ds.Add(New Point3D(X_m + Width_m, Y_m + D_m, 0))           'oben rechts
                p3ds.Add(New Point3D(X_m, Y_m + D_m, C_m))          'oben links
            Else
                p3ds.Add(New Point3D(X_m, Y_m, 0))     'unten links
                p3ds.Add(New Point3D(X_m + Width_m, Y_m, 0))         'unten rechts
                p3ds.Add(New Point3D(X_m + Width_m, Y_m + D_m, C_m))              'oben rechts
                p3ds.Add(New Point3D(X_m, Y_m + D_m, C_m))            'oben links
            End If

            Return p3ds.ToArray
        End Function

        ''' <summary>
        ''' The returned ID is built from ID and IndexImFeld only; coordinates, sizes and heights
        ''' play no part in it.
        ''' </summary>
        Public Function getShadyID() As String Implements IShady.getShadyID
            Return Galnelio.Zeichnung.Verschattung.ModVerschattung.getShadyIDPVModulRow(ID, IndexImFeld)
        End Function

        ''' <summary>
        ''' Clockwise counterpart for the interface, likewise fixed to both flags False, so it
        ''' always yields the rectangle tilted along Y.
        ''' </summary>
        Public Overloads Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                                   ByVal p_HauptDachBreite_m As Double, _
                                                                   ByVal p_HauptDachTiefe_m As Double, _
                                                                   ByVal p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DClockwise_m

            Return getPoints3DClockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, False, False)
        End Function

        Public Overloads Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, _
                                                         ByVal p_HauptDachBreite_m As Double, _
                                                         ByVal p_HauptDachTiefe_m As Double, _
                                                         ByVal p_Neigung_bogenmass As Double, _
                                                         ByVal p_sindPVModuleAufgestaendertUndQuerZumFirstLinks As Boolean, _
                                                         ByVal p_sindPVModuleAufgestaendertUndQuerZumFirstRechts As Boolean) As Point3D()

            Dim p3ds As Point3D() = Nothing
            p3ds = getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, p_sindPVModuleAufgestaendertUndQuerZumFirstLinks, p_sindPVModuleAufgestaendertUndQuerZumFirstRechts)
            If p3ds Is Nothing Then Return Nothing
            Dim p3d_clockwise As New List(Of Point3D)
            ' Keeps the first corner and reads the rest backwards, taking indices 0, 3, 2, 1 for
            ' four corners. That gives lower-left, upper-left, upper-right, lower-right, so both
            ' orders start at the same point.
            For i = 0 To p3ds.Length - 1
                If i = 0 Then
                    p3d_clockwise.Add(p3ds(0))
                Else
                    p3d_clockwise.Add(p3ds(p3ds.Length - i))
                End If
            Next

            Return p3d_clockwise.ToArray
        End Function

        ''' <summary>
        ''' The interface entry point takes the neither-flag case.
        ''' </summary>
        Public Overloads Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DAnticlockwise_m
            Return getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, False, False)
        End Function

        ''' <summary>
        ''' A row reports no sub-objects here; callers receive Nothing rather than an empty array
        ''' and have to test for it.
        ''' </summary>
        Public Function getFurtherShadyObjects() As IShady() Implements IShady.getFurtherShadyObjects
            Return Nothing
        End Function
#End Region

    End Class
End Namespace
