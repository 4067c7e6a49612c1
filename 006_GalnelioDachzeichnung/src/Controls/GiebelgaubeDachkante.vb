' Builds one 3D roof edge for the attached Giebelgaube data and returns it as four points, in the
' same polygon form other Dachobjekt shapes use. The corner points are first taken flat at Z = 0.
' The data object then aligns them to the main roof's ridge height, width, depth and pitch. A
' ridge point is appended, and points 2 and 5 are each doubled to form the result.
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Verschattung

Namespace Controls
Public Class GiebelgaubeDachkante
    Inherits Dachobjekt


#Region "Methods"

    ''' <summary>
    ''' Returns an empty list when no data is attached; otherwise one Z = 0 point per corner, in the
    ''' data's order.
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
        'hier haben wir die Dachkante als 4 Punkte (Punktreihenfolge = Polygonreihenfolge)
        Dim tempListePunkte3D As List(Of Verschattung.Point3D)
        Dim tempListeDachLinksRechts As List(Of Verschattung.Point3D)

        'Temporär Punkte im Uhrzeigersinn erstellen (unten links als ersten)
        tempListePunkte3D = Me.getTempListePunkte3DOhneZ_m
        Dim giebelgaubeData As Giebelgaube = TryCast(Me.getData(False), Giebelgaube)

        ' Without Giebelgaube data, the flat and unaligned points are returned unchanged.
        If giebelgaubeData Is Nothing Then
        Else
            'Punkte an Daten ausrichten
            tempListePunkte3D = giebelgaubeData.getPoints3DClockwise_m(tempListePunkte3D, p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass)
            ' X is the midpoint of points 0 and 4 (for example, X values 2 and 4 give 3), and Z is
            ' h_Hoehe_m plus calcHoehe_m; the aligned list needs at least five points.
            tempListePunkte3D.Add(New Point3D((tempListePunkte3D.Item(0).X + tempListePunkte3D.Item(4).X) / New Decimal(2), tempListePunkte3D.Item(0).Y, giebelgaubeData.h_Hoehe_m + giebelgaubeData.calcHoehe_m))

            '---------------------
            'Fertig zusammensetzen
            '---------------------
            tempListeDachLinksRechts = New List(Of Point3D)
            ' The edge runs from point 2 to the appended point 5, and each end is doubled to keep
            ' the four-point polygon shape.
            tempListeDachLinksRechts.Add(tempListePunkte3D(2))
            tempListeDachLinksRechts.Add(tempListePunkte3D(2))
            tempListeDachLinksRechts.Add(tempListePunkte3D(5))
            tempListeDachLinksRechts.Add(tempListePunkte3D(5))
            tempListePunkte3D = tempListeDachLinksRechts
        End If

        Return tempListePunkte3D.ToArray

    End Function

#End Region 'Methods

End Class
End Namespace
