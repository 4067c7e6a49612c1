' Turns the 2D corner points of the attached Dreiecksgaube data into one 3D roof edge, returned as
' four points so it matches the four-point polygon shape of other Dachobjekt results.
' getTempListePunkte3DOhneZ_m lifts the corners to Z = 0. The data object then aligns them to the
' main roof's ridge height, width, depth and pitch. An extra top point is appended, and finally
' two points are picked out and each is doubled.
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Verschattung

Namespace Controls
Public Class DreiecksgaubeDachkante
    Inherits Dachobjekt


#Region "Methods"

    ''' <summary>
    ''' Returns an empty list when no data is attached; otherwise one point per corner, in the
    ''' data's order, with Z fixed at zero.
    ''' </summary>
    Protected Overrides Function getTempListePunkte3DOhneZ_m() As System.Collections.Generic.List(Of Verschattung.Point3D)
        Dim erg As New List(Of Verschattung.Point3D)

        If Not getData(False) Is Nothing Then
            For Each pt As PointF In getData(False).ListeEckpunkteVonLinksUnten_m
                erg.Add(New Point3D(CDec(pt.X), CDec(pt.Y), Decimal.Zero))
            Next
        End If

        Return erg
    End Function

    Public Overrides Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Verschattung.Point3D()
        'Dachkante als 4 Punkte (Punktreihenfolge = Polygonreihenfolge)
        Dim tempListePunkte3D As List(Of Verschattung.Point3D)
        Dim tempListeDachLinksRechts As List(Of Verschattung.Point3D)

        'Temporär Punkte im Uhrzeigersinn erstellen (unten links als ersten)
        tempListePunkte3D = Me.getTempListePunkte3DOhneZ_m
        Dim dreiecksgaubeData As Dreiecksgaube = TryCast(Me.getData(False), Dreiecksgaube)

        ' Without Dreiecksgaube data, the flat and unaligned points are returned unchanged.
        If dreiecksgaubeData Is Nothing Then
        Else
            'Punkte an Daten ausrichten
            tempListePunkte3D = dreiecksgaubeData.getPoints3DClockwise_m(tempListePunkte3D, p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass)
            ' The added point takes X from point 1 and Y from point 0, at the height from
            ' calcHoehe_m; the aligned list needs at least two points here.
            tempListePunkte3D.Add(New Point3D(tempListePunkte3D.Item(1).X, tempListePunkte3D.Item(0).Y, dreiecksgaubeData.calcHoehe_m))

            '-----------------------
            'Dachkante zusammensetzen
            '----------------------
            tempListeDachLinksRechts = New List(Of Point3D)
            ' Each end of the edge is added twice so that a line still comes back as four points;
            ' index 3 must exist after the append or Item throws.
            tempListeDachLinksRechts.Add(tempListePunkte3D.Item(1))
            tempListeDachLinksRechts.Add(tempListePunkte3D.Item(1))
            tempListeDachLinksRechts.Add(tempListePunkte3D.Item(3))
            tempListeDachLinksRechts.Add(tempListePunkte3D.Item(3))
            tempListePunkte3D = tempListeDachLinksRechts
        End If

        Return tempListePunkte3D.ToArray
    End Function

#End Region 'Methods

End Class
End Namespace
