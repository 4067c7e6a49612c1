' Copies the roof editor panel's drawn elements into a Data.Dachzeichnung: merged module fields,
' obstruction objects, shadows, roof construction members, rails, fixing points, brackets,
' flashings and cross battens. Each method takes the panel's control list, builds one data object
' per control, and writes it into the matching list of r_datenDachzeichnung. Most methods pass
' p_minX_mm and p_maxY_mm to the data constructors, so every call in one export should get the
' same pair. The target list is cleared or replaced first, so an export overwrites the drawing's
' earlier contents rather than adding to them. The roof construction and cross batten methods read
' parentRoof.Drehwinkel, so parentRoof must be set before they run.
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports System.Drawing
Imports System.Linq
Imports Galnelio.Helper
Imports Galnelio.Sprache
Imports System.Collections.Generic

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Attribute & Properties"



#End Region


#Region "Methoden"

    ''' <summary>
    ''' Writes the merged module fields; if r_datenDachzeichnung.ListeZusammengefassteModulfelder is
    ''' Nothing, nothing is written and it stays Nothing.
    ''' </summary>
    Public Sub toDatenDachzeichnungZusammenhaengendeModulFelder(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        If r_datenDachzeichnung IsNot Nothing Then
            ' The merged fields are computed here only when module fields exist and no merged list
            ' has been built yet; an existing merged list is used as it stands.
            If ListeModulFelder.Count > 0 AndAlso ListeZusammengefassteModulfelder.Count = 0 Then
                berechneZusammengefassteModulfelder()
            End If

            If r_datenDachzeichnung.ListeZusammengefassteModulfelder IsNot Nothing Then
                r_datenDachzeichnung.ListeZusammengefassteModulfelder.Clear()

                ' If either control list is empty, the target keeps the list just cleared, so it
                ' ends up empty.
                If ListeZusammengefassteModulfelder.Count > 0 AndAlso ListeModulFelder.Count > 0 Then
                    r_datenDachzeichnung.ListeZusammengefassteModulfelder = New List(Of Data.ZusammengefasstesModulfeld)

                    For Each zmf As Controls.ZusammengefasstesModulFeld In ListeZusammengefassteModulfelder
                        ' Each data entry gets the control, the two offsets, this panel and the
                        ' field's own Modulfelder.
                        r_datenDachzeichnung.ListeZusammengefassteModulfelder.Add(New Data.ZusammengefasstesModulfeld(zmf,
                                                                                                                       p_minX_mm,
                                                                                                                       p_maxY_mm,
                                                                                                                       Me,
                                                                                                                       zmf.Modulfelder))
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The drawing's Dachobjekte list is changed only when ListeStoerObjekte is not Nothing; then
    ''' it is created if missing, cleared and refilled.
    ''' </summary>
    Public Sub toDatenDachzeichnungStoerObjekte(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        'Verschattungsobjekte in Data.Dachzeichnung aktualisieren
        If Not ListeStoerObjekte Is Nothing Then
            If (r_datenDachzeichnung IsNot Nothing) Then
                If r_datenDachzeichnung.ListeDachobjekte Is Nothing Then
                    r_datenDachzeichnung.ListeDachobjekte = New List(Of Data.Dachobjekt)
                End If
                r_datenDachzeichnung.ListeDachobjekte.Clear()
                'schreiben der Dachobjekte in daten
                If ListeStoerObjekte.Count > 0 Then
                    For Each o As Controls.Dachobjekt In ListeStoerObjekte
                        ' The conversion is done by the object itself and takes no offsets, so
                        ' p_minX_mm and p_maxY_mm are not used in this method.
                        r_datenDachzeichnung.ListeDachobjekte.Add(o.toDatenDachobjekt)
                    Next
                End If
            End If
        End If
    End Sub 'toDatenDachzeichnungStoerObjekte

    ''' <summary>
    ''' Hands the shadow list from getSchatten to the drawing's setSchatten, with no offsets.
    ''' </summary>
    Public Sub toDatenDachzeichnungSchatten(ByRef r_datenDachzeichnung As Data.Dachzeichnung)
        'spezielle Objekt bzw. Schatten der Module in Dacheditor in Data.Dachzeichnung aktualisieren
        Dim schatten As List(Of Data.Shadow) = getSchatten()
        r_datenDachzeichnung.setSchatten(schatten)
    End Sub


    Public Sub toDatenDachzeichnungDachkonstruktion(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        'Dachkonstruktionen aktualisieren

        Dim dachkons As List(Of Data.Dachkonstruktion)

        '  restliche Dachkonstruktion löschen
        r_datenDachzeichnung.ListeDachkonstruktion.Clear()

        'dachkonstruktion aktualisieren
        dachkons = New List(Of Data.Dachkonstruktion)

        If (r_datenDachzeichnung IsNot Nothing) Then

            If (Not m_ListeDachkonstruktion Is Nothing) Then

                If m_ListeDachkonstruktion.Count > 0 Then

                    'Dachkonstruktion hinzufügen
                    Dim neueDachkons As Controls.Dachkonstruktion

                    ' For example, a member with Size 400 × 8 counts as horizontal and is passed
                    ' with its Y lowered by 10, while a member with Size 8 × 400 keeps its Y.
                    For Each dk As Controls.Dachkonstruktion In m_ListeDachkonstruktion
                        ' A fresh control is filled for each member, so the source control dk
                        ' keeps its own corner and size.
                        neueDachkons = New Controls.Dachkonstruktion
                        ' Only the corner at index 1 of the generated points becomes the new top
                        ' corner. It is rotated by the parent roof's Drehwinkel, so parentRoof
                        ' must be set before this runs. A horizontal member (purlin, batten) starts
                        ' 10 cm below its Position_cm, as scaleObject draws it (its Y is the upper edge).
                        neueDachkons.EckpunktOben = Me.erzeugeEckpunkteEinesObjekts(dk.EckpunktOben.X, dk.EckpunktOben.Y - If(dk.Size.Width > dk.Size.Height, 10, 0), dk.Size.Height, dk.Size.Width, parentRoof.Drehwinkel, False, 180)(1)
                        neueDachkons.mHeight_mm = dk.mHeight_mm
                        neueDachkons.mWidth_mm = dk.mWidth_mm
                        neueDachkons.Size = dk.Size
                        neueDachkons.parentRoof = dk.parentRoof
                        ' The data keeps the member's own ID and kind.
                        neueDachkons.ID = dk.ID
                        neueDachkons.ArtDerDachkonstruktion = dk.ArtDerDachkonstruktion
                        dachkons.Add(New Data.Dachkonstruktion(neueDachkons, p_minX_mm, p_maxY_mm))
                    Next
                    ' The filled list replaces the cleared one only when at least one member was
                    ' converted.
                    r_datenDachzeichnung.ListeDachkonstruktion = dachkons
                End If

            End If
        End If

    End Sub


#End Region

    Public Sub toDatenDachzeichnungSchienen(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        ' Schiene aktualisieren
        If r_datenDachzeichnung IsNot Nothing Then
            ' Clearing first means that when the panel has no rails, the drawing is left with an
            ' empty rail list.
            r_datenDachzeichnung.ListeSchienen.Clear()

            ' löschen der nicht mehr vorhandenen Schienen
            If (ListeSchienen IsNot Nothing AndAlso ListeSchienen.Count > 0) Then
                ' A new list replaces the cleared one, and the data rails are appended in the
                ' panel's order.
                r_datenDachzeichnung.ListeSchienen = New List(Of Data.Rail)

                For Each sch As Galnelio.Dachzeichnung.Controls.Rail In ListeSchienen
                    r_datenDachzeichnung.ListeSchienen.Add(New Data.Rail(sch, p_minX_mm, p_maxY_mm))
                    ' Count - 1 addresses the rail just added. Typ, kind (ArtDerSchiene, which the
                    ' parts lists count by) and module field IDs are set
                    ' there after construction.
                    r_datenDachzeichnung.ListeSchienen(r_datenDachzeichnung.ListeSchienen.Count - 1).typ = sch.typ
                    r_datenDachzeichnung.ListeSchienen(r_datenDachzeichnung.ListeSchienen.Count - 1).ArtDerSchiene = sch.ArtDerSchiene
                    r_datenDachzeichnung.ListeSchienen(r_datenDachzeichnung.ListeSchienen.Count - 1).ModulfeldIDList = sch.modulfeldIDList
                Next
            End If
        End If
    End Sub 'toDatenDachzeichnungSchienen

    Public Sub toDatenDachzeichnungBefestigungsmittel(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)

        ' Dachhaken aktualisieren
        If r_datenDachzeichnung IsNot Nothing Then
            ' löschen der nicht mehr vorhandenen Punkte
            r_datenDachzeichnung.ListeDachhaken.Clear()
            If (Not RafterPoints Is Nothing) Then
                If (RafterPoints.Count > 0) Then
                    For Each db As Controls.RafterPoint In RafterPoints
                        ' The Decimal offsets are converted to Single here, because this
                        ' constructor takes Single values.
                        Dim rp As New Data.RafterPoint(db, CType(p_minX_mm, Single), CType(p_maxY_mm, Single))
                        rp.typ = db.typ
                        ' The selection state is carried into the data as well as the type.
                        rp.Selected = db.Selected
                        r_datenDachzeichnung.ListeDachhaken.Add(rp)
                    Next
                End If
            End If
        End If
    End Sub 'toDatenDachzeichnungBefestigungsmittel

    Public Sub toDatenDachzeichnungBuegel(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        ' Bügel aktualisieren
        If (r_datenDachzeichnung IsNot Nothing) Then
            ' When ListeBuegel is Nothing or empty, only this Clear takes effect, so the drawing
            ' keeps an empty bracket list.
            r_datenDachzeichnung.Buegel.Clear()
            If Not ListeBuegel Is Nothing AndAlso ListeBuegel.Count > 0 Then
                r_datenDachzeichnung.Buegel = New List(Of Data.Buegel)
                For Each buegel As Controls.Buegel In ListeBuegel
                    r_datenDachzeichnung.Buegel.Add(New Data.Buegel(buegel, p_minX_mm, p_maxY_mm))
                Next
            End If
        End If
    End Sub 'toDatenDachzeichnungBuegel

    'verblechungen
    Public Sub toDatenDachzeichnungVerblechung(ByRef r_datenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        If r_datenDachzeichnung IsNot Nothing Then
            ' When there are no flashings, the drawing keeps the emptied list.
            r_datenDachzeichnung.Verblechung.Clear()

            If (ListeVerblechungen IsNot Nothing AndAlso ListeVerblechungen.Count > 0) Then
                ' Liste erstellen
                r_datenDachzeichnung.Verblechung = New List(Of Data.Verblechung)

                For Each vb As Controls.Verblechung In ListeVerblechungen
                    r_datenDachzeichnung.Verblechung.Add(New Data.Verblechung(vb, p_minX_mm, p_maxY_mm))
                Next
            End If
        End If
    End Sub 'toDatenDachzeichnungVerblechung

    'Aktualisierung der Querlattung
    Private Sub toDatenDachzeichnungQuerlattung(ByRef r_DatenDachzeichnung As Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        ' Unlike the other exports, this one assigns a new list in both branches, so Querlattung
        ' is never left holding earlier battens.
        If listeQuerlattung IsNot Nothing AndAlso listeQuerlattung.Count > 0 Then
            r_DatenDachzeichnung.Querlattung = New List(Of Data.Dachkonstruktion)

            For Each dk As Controls.Dachkonstruktion In listeQuerlattung
                Dim elemente As New Controls.Dachkonstruktion
                ' Same corner conversion as for the roof construction, but with no 10 cm shift for
                ' horizontal members; only corner index 1 is kept.
                elemente.EckpunktOben = Me.erzeugeEckpunkteEinesObjekts(dk.EckpunktOben.X, dk.EckpunktOben.Y, dk.Size.Height, dk.Size.Width, parentRoof.Drehwinkel, False, 180)(1)
                elemente.mHeight_mm = dk.mHeight_mm
                elemente.mWidth_mm = dk.mWidth_mm
                elemente.Size = dk.Size
                ' ID and ArtDerDachkonstruktion are not copied for battens; only the corner, the
                ' sizes and parentRoof are.
                elemente.parentRoof = dk.parentRoof
                r_DatenDachzeichnung.Querlattung.Add(New Data.Dachkonstruktion(elemente, p_minX_mm, p_maxY_mm))
            Next

        Else
            ' With no battens, Querlattung becomes an empty list rather than Nothing.
            r_DatenDachzeichnung.Querlattung = New List(Of Data.Dachkonstruktion)
        End If
    End Sub


End Class
