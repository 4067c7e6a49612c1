Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math

Namespace Data

  Partial Public Class Dachzeichnung
    Implements System.Xml.Serialization.IXmlSerializable

#Region "Variablen"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Gibt eine Liste mit allen Punkten zurück, welche verwendet werden, um
    ''' die reelen m-Abmessungen der Dachgeometrie abzubilden. Ausgenommen
    ''' sind auch hier die Punkte, welche für die Ausrichtung des Flachdaches
    ''' angelegt werden.
    ''' </summary>
    Public Function getDachPunkteFuerDachabmessungen_mm() As List(Of PointF)
      Dim Punkte As New List(Of PointF)
      ' A flat roof uses the corner points without the alignment points only when that list has
      ' entries. Otherwise it falls back to the normal corner list.
      If Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso _
        Not (ListeDachEckpunkteOhneAusrichtungFuerFlachdach Is Nothing) AndAlso _
        ListeDachEckpunkteOhneAusrichtungFuerFlachdach.Count > 0 Then
        'Flachdach

        For i As Integer = 0 To ListeDachEckpunkteOhneAusrichtungFuerFlachdach.Count - 1
          Punkte.Add(ListeDachEckpunkteOhneAusrichtungFuerFlachdach(i).DirektePosition_mm)
        Next

      Else
        For i As Integer = 0 To ListeDachEckpunkte.Count - 1
          Punkte.Add(ListeDachEckpunkte(i).DirektePosition_mm)
        Next
      End If
      Return Punkte
    End Function

    ''' <summary>
    ''' Gibt eine Liste der Eckpunkte des Grundpolygones des Daches.
    ''' </summary>
    Public Function getDachPunkteFuerErstellenDesDaches() As List(Of PointF)
      Dim Punkte As New List(Of PointF)
      For i As Integer = 0 To ListeDachEckpunkte.Count - 1
        Punkte.Add(ListeDachEckpunkte(i).DirektePosition_mm)
      Next
      Return Punkte
    End Function

    ''' <summary>
    ''' Vernichtet alle Hochsicken beim Blechdach.
    ''' </summary>
    Private Function getVertikaleDK(p_DKs As List(Of Dachkonstruktion), p_HochsickenAnzeigen As Boolean) As List(Of Dachkonstruktion)

      getVertikaleDK = New List(Of Dachkonstruktion)
      For Each dk As Dachkonstruktion In p_DKs
        If p_HochsickenAnzeigen Then
          'Hochsicken werden angezeigt

          If dk.ArtDerDachkonstruktion Is Galnelio.Typ.Dachkonstruktion.BLECHDACH Then
            getVertikaleDK.Add(dk)
          End If

        Else
          'Hochsicken werden nicht angezeigt
          If dk.ArtDerDachkonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            getVertikaleDK.Add(dk)
          End If

        End If
      Next
    End Function

    ''' <summary>
    ''' Kümmert sich um das Erstellen der Horizontalen Dachkonstruktion (z.B. eine Blechstreifen auf dem Dach beim Blechdach).
    ''' </summary>
    Private Function getHorizontaleDK(p_DKs As List(Of Dachkonstruktion)) As List(Of Dachkonstruktion)

      getHorizontaleDK = New List(Of Dachkonstruktion)
      For Each dk As Dachkonstruktion In p_DKs
        ' Only PFETTENDACH entries count as horizontal construction.
        If dk.ArtDerDachkonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
          getHorizontaleDK.Add(dk)
        End If
      Next

    End Function

    ''' <summary>
    ''' gibt die Referenzen zu den einzelnen Dachkonstruktionen zurück.
    ''' es dürfen nur die Dachkonstruktionen verändert werden! Die Sortierung darf
    ''' dabei nicht verändert werde! Die Sortierung wird vor dem Speichern vorgegeben.
    ''' </summary>
    Public Function getGesamteDachkonstruktion() As List(Of Dachkonstruktion)
      ' Returns the field itself, not a copy. Changes made by the caller act directly on this
      ' drawing.
      Return Me.m_listeDachkonstruktion
    End Function

    ''' <summary>
    ''' Gibt die Ausrichtung des Daches als Winkel zur Nordrichtung zurück.
    ''' </summary>
    <System.Obsolete("Ein Dach kann mehrere Ausrichtungen haben. Funktion wird entfernt! --> 'ModulAusrichtungen' verwenden!", True)> _
    Public Overridable Function getAusrichtung() As Integer
      Return Me.m_Ausrichtung_grad
    End Function

    ''' <summary>
    ''' Liefert die Ausrichtung der Module auf dem Hauptdach.
    ''' Es handelt sich um die Restausrichtung. Rundungsfehler durch das IUx1000-Format werden auf die Modulausrichtung aufgeschlagen.
    ''' Bei mehreren Dachteilen kann es beim Ursprungsdach zu von 0° abweichenden Restwinkeln kommen.
    ''' Grund: Das Ursprungsdach wird aus Minimalkoordinaten erzeugt, welche immer Drehwinkel=0° besitzen.
    ''' </summary>
    Public Overridable Function getModulAusrichtung() As Integer
      Return Me.Ausrichtung_grad
    End Function

    ''' <summary>
    ''' Die Dachneigung + Modulneigung
    ''' </summary>
    Public Overridable Function getModulNeigung_grad(p_NurModulNeigungZurueckGeben As Boolean) As Integer
      Dim rtn As Integer
      ' Without a module only the roof tilt is returned, whatever the flag says.
      If PVModul Is Nothing Then
        rtn = Me.DachNeigung_grad
      Else
        If p_NurModulNeigungZurueckGeben Then
          rtn = CInt(PVModul.Modulneigung_grad)
        Else
          ' CInt rounds half to even, so a roof tilt of 30 plus a module tilt of 12.5 gives 42,
          ' and 31 plus 12.5 gives 44.
          rtn = CInt(CDec(Me.DachNeigung_grad) + CDec(PVModul.Modulneigung_grad))
        End If
      End If
      Return rtn
    End Function

    ''' <summary>
    ''' Überprüft welche Module unter den einzelnen Anschlussdosen hängen.
    ''' Wird dazu verwendet alle Module zurückzugeben, welche unter 
    ''' Minuspol- oder Pluspoldosen hängen und aber nicht welcher Pol es ist.
    ''' </summary>
    ''' <param name="p_Kabeltyp">Gibt an ob Plus- oder Minuspoldosen gesucht sind.</param>
    Private Function getModuleUnterAnschlussdosen(ByVal p_Kabeltyp As enumFormDesKabels) As List(Of PVModul)

      Dim rtn As New List(Of PVModul)

      'Abbrechbedingungen
      If ListeKabelZwischenAnschlussDosenPVModul Is Nothing OrElse ListeKabelZwischenAnschlussDosenPVModul.Count = 0 Then
        Return rtn
      End If

      If ListeAnschlussDosenPVModul Is Nothing OrElse ListeAnschlussDosenPVModul.Count = 0 Then
        Return rtn
      End If

      'Die einzelenen PVModule zurückgeben, falls sie das enumFormDesKabelsTyp in sich tragen, wie p_Kabeltyp angefragt wird.
      For Each ad As AnschlussDosePVModul In ListeAnschlussDosenPVModul

        Dim modul As PVModul = Nothing
        ' If both the minus and the plus pole cable have the requested form, the same module is
        ' looked up twice but added only once, so each box adds at most one module.
        Dim minuspoltyp As enumFormDesKabels = Me.getFormDesKabelByIdKabel(ad.MinusPolIDKabel)

        If minuspoltyp = p_Kabeltyp Then
          modul = Me.getPVModulByAnschlussdosenID(ad.ID)

        End If

        Dim pluspoltyp As enumFormDesKabels = Me.getFormDesKabelByIdKabel(ad.PlusPolIDKabel)

        If pluspoltyp = p_Kabeltyp Then
          modul = Me.getPVModulByAnschlussdosenID(ad.ID)

        End If

        If Not modul Is Nothing Then
          rtn.Add(modul)

        End If

      Next

      Return rtn
    End Function

    ''' <summary>
    ''' Gibt die Art des Kabels (Standard, Gleichstromerzeuger, Wechselrichter) durch einen enumFormDesKabels zurück.
    ''' </summary>
    ''' <param name="p_ID">ID des gesuchten Kabels.</param>
    Private Function getFormDesKabelByIdKabel(ByVal p_ID As Integer) As enumFormDesKabels

      If Not ListeKabelZwischenAnschlussDosenPVModul Is Nothing AndAlso _
        ListeKabelZwischenAnschlussDosenPVModul.Count > 0 Then
        For Each k As Kabel In ListeKabelZwischenAnschlussDosenPVModul
          If k.ID = p_ID Then
            Return k.Form

          End If
        Next

      End If

      'Kabel nicht gefunden.
      Return enumFormDesKabels.keine

    End Function

    ''' <summary>
    ''' Gibt das PVModul durch eine Anschlussdosen-ID zurück.
    ''' Ist die Anschlussdosen ID Null, so wird Null zurückgegeben.
    ''' </summary>
    ''' <param name="p_ID">ID der gesuchten Anschlussdose.</param>
    Private Function getPVModulByAnschlussdosenID(ByVal p_ID As Integer) As PVModul

      If ListePVModule Is Nothing OrElse ListePVModule.Count = 0 Then
        Return Nothing

      End If

      Dim rtn As PVModul = Nothing
      For Each pvm In ListePVModule
        ' The first module with this junction box ID wins. Later modules with the same ID are
        ' ignored.
        If pvm.AnschlussdoseID = p_ID Then
          rtn = pvm
          Exit For

        End If
      Next

      Return rtn
    End Function

    ''' <summary>
    ''' Kleinster Y-Wert der Eckpunkte in der Punkteliste des (Haupt-)Daches in m abzüglich der Hoffstatten
    ''' Wird zum translaten gebraucht, um die X-Y-Null-Achse zu finden.
    ''' </summary>
    Public Function getKleinstenYWertInListeDachEckpuntke() As Single
      Dim value As Single

      ' Needs at least one corner point, and each corner must have at least one point in
      ' ListeEckpunkteVonLinksUnten_m. Only the first point of each corner is compared.
      value = m_listeDachEckpunkte(0).ListeEckpunkteVonLinksUnten_m(0).Y
      For Each eckpunkt As Item In m_listeDachEckpunkte
        If value > eckpunkt.ListeEckpunkteVonLinksUnten_m(0).Y Then
          value = eckpunkt.ListeEckpunkteVonLinksUnten_m(0).Y
        End If
      Next

      Return value
    End Function

    ''' <summary>
    ''' Kleinster X-Wert der Eckpunkte in der Punkteliste des (Haupt-)Daches in m abzüglich der Hoffstatten
    ''' Wird zum translaten gebraucht, um die X-Y-Null-Achse zu finden.
    ''' </summary>
    Public Function getKleinstenXWertInListeDachEckpuntke() As Single
      Dim value As Single

      ' Same preconditions as the Y variant. Only the first point of each corner is compared.
      value = m_listeDachEckpunkte(0).ListeEckpunkteVonLinksUnten_m(0).X
      For Each eckpunkt As Item In m_listeDachEckpunkte
        If value > eckpunkt.ListeEckpunkteVonLinksUnten_m(0).X Then
          value = eckpunkt.ListeEckpunkteVonLinksUnten_m(0).X
        End If
      Next

      Return value
    End Function

    ''' <summary>
    ''' Gibt die Nummer des freien Dachobjekt Index zurück, an welchem ein neues
    ''' Dachobjekt angehängt weden kann.
    ''' </summary>
    Public Function getNaechsteFreieStoerobjektID() As Integer
      ' Starting at -1 makes an empty list yield 0. IDs 0, 3 and 7 yield 8, so gaps are never
      ' reused. ListeDachobjekte must not be Nothing here.
      getNaechsteFreieStoerobjektID = -1

      For Each stoerobjekt As Dachobjekt In ListeDachobjekte

        If stoerobjekt.ID > getNaechsteFreieStoerobjektID Then
          getNaechsteFreieStoerobjektID = stoerobjekt.ID

        End If
      Next

      getNaechsteFreieStoerobjektID += 1
    End Function

    ''' <summary>
    ''' Gibt eine Liste der Namen aller Störobjekte welche der
    ''' Dachzeichnung zugeordnet sind zurück.
    ''' </summary>
    Public Function getStoerobjekteNamen() As List(Of String)
      ' Callers get Nothing rather than an empty list when no obstacle list exists.
      If ListeDachobjekte Is Nothing Then Return Nothing

      getStoerobjekteNamen = New List(Of String)
      For Each stoerobjekt As Dachobjekt In ListeDachobjekte
        getStoerobjekteNamen.Add(stoerobjekt.Name)
      Next
    End Function

    ''' <summary>
    ''' Obsolete! Gibt eine Liste der zu zeichnenden Formen zurück, welche durch 
    ''' die einzelnen Störobjekte den Dachumriss verändern.
    ''' </summary>
    <System.Obsolete("Die Form des Dachausschnittes wird nicht mehr von Dachobjekt unterstützt! Die Funktion gibt nix mehr zurück.")> _
    Public Function getStoerobjekteFormDesDachausschnittes() As List(Of enumFormenStoerobjekt)
      Return Nothing

    End Function

    ''' <summary>
    ''' Gibt eine Liste der Bilder aller Störobjekte welche der
    ''' Dachzeichnung zugeordnet sind zurück.
    ''' </summary>
    Public Function getStoerobjekteBilder() As List(Of System.Drawing.Image)
      If ListeDachobjekte Is Nothing Then Return Nothing

      getStoerobjekteBilder = New List(Of Image)
      For Each stoerobjekt As Dachobjekt In ListeDachobjekte
        ' Nothing is added for hidden images so index i stays aligned with the name at index i
        ' from getStoerobjekteNamen, since both walk ListeDachobjekte in the same order.
        If stoerobjekt.BildAnzeigen Then
          getStoerobjekteBilder.Add(stoerobjekt.Bild)
        Else
          getStoerobjekteBilder.Add(Nothing)
        End If
      Next
    End Function

    ''' <summary>
    ''' Gibt die Bügel-Profil-Listen zurück, welche für die Bemaßung des Daches von Interesse sind.
    ''' </summary>
    Private Function getFuerBemassungRelevanteBuegel() As List(Of Buegel)

      getFuerBemassungRelevanteBuegel = New List(Of Buegel)
      ' The outer key is the top edge Y of a bracket's bounds and the inner key is its left edge
      ' X, both sorted ascending. Each level groups the brackets lying at that Y.
      Dim buegelprofilliste As New SortedList(Of Single, SortedList(Of Single, Buegel))

      'speichert alle bis jetzt existierenden Bügel mit Profilkorrekturen der Objekt-y-Werte in die Liste
      For Each einzelBuegel As Buegel In Me.BuegelProfil
        Dim bounds As RectangleF = einzelBuegel.GetGraphicsPath_mm().GetBounds
        'jeden y-Wert nur einmal in die Liste schreiben
        If Not buegelprofilliste.ContainsKey(bounds.Y) Then
          buegelprofilliste.Add(bounds.Y, New SortedList(Of Single, Buegel))
        End If

        'Hier wird der Bügel angehängt, welcher für die Abmessungen des Daches relevant ist.
        If Not buegelprofilliste(bounds.Y).ContainsKey(bounds.X) Then
          buegelprofilliste(bounds.Y).Add(bounds.X, einzelBuegel)
        End If
      Next

      'Zuerst wird eine Liste der größten Bügel erstellt.
      If buegelprofilliste.Count > 0 Then

        'wird erstellt um die größte Bügelliste zu finden
        Dim buegelindexliste As New List(Of Single)

        'Ebene des Bügels von oben(+y) ermitteln, die für das Dachprofil interessant ist.
        If buegelprofilliste.Count = 1 Then
          'hier sind bügel mit minimaler höhe gemeint
          For buegelprofilindex As Integer = 0 To buegelprofilliste.Keys.Count - 1
            buegelindexliste.Add(buegelprofilliste.Keys(buegelprofilindex))
          Next
        Else
          'hier sind bügel gemeint, welche höher als ihr minimale Dummyhöhe angegeben haben
          For buegelprofilindex As Integer = 0 To buegelprofilliste.Keys.Count - 2
            buegelindexliste.Add(buegelprofilliste.Keys(buegelprofilindex))
          Next
        End If

        If buegelindexliste.Count >= 1 Then
          buegelindexliste.Sort()

          Dim maxBuegelProfileintrag As Single = buegelindexliste(0)
          For Each buegelprofilindex As Single In buegelindexliste
            ' Strict greater-than means that on a tie in bracket count the level with the smaller
            ' Y is kept.
            If buegelprofilliste(buegelprofilindex).Count > buegelprofilliste(maxBuegelProfileintrag).Count Then
              maxBuegelProfileintrag = buegelprofilindex
            End If
          Next

          'Nach ermittlung des höchsten Bügel auf dem Dach, werden seine Kanten abgespeichert.
          For Each entry As System.Collections.Generic.KeyValuePair(Of Single, Buegel) In buegelprofilliste(maxBuegelProfileintrag)
            getFuerBemassungRelevanteBuegel.Add(entry.Value)
          Next
        End If
      End If
    End Function

    ''' <summary>
    ''' Überprüft ob Schienen vorhanden sind.
    ''' </summary>
    Public Function sindSchienenVorhanden() As Boolean
      ' Both a missing list and an empty list count as no rails.
      If ListeSchienen Is Nothing Then Return False
      If ListeSchienen.Count <= 0 Then Return False

      Return True
    End Function
#End Region

#Region "Initialisierung"
    ''' <summary>
    ''' Überschreibt das Modul. Die Listen der Module, der aufgehängten Module (Modulfeld),
    ''' der Schienen, der zusammengefassten Modulfelder und der Dachhaken (Rafter)
    ''' werden geleert.
    ''' </summary>
    ''' <param name="gPVModul">Das neue Modul welches auf das Dach gelegt werden soll.</param>
    ''' <param name="reset">Optional: Ob die Module alle auf Reset gesetzt werden sollen (Online oder Offline des PV-Modules). Standartmäßig auf True.</param>
    Public Sub UpdateModul(ByRef gPVModul As Galnelio.Interface.Zeichnung.IPVModul, Optional ByVal reset As Boolean = True)
      ' The module is replaced even when reset is False. In that case all placed modules, fields,
      ' rails and hooks are kept.
      m_PVModul = gPVModul

      If Not reset Then Exit Sub

      m_listePVModule.Clear()
      m_listeModulfelder.Clear()
      m_listeSchienen.Clear()
      ListeZusammengefassteModulfelder.Clear()
      m_listeDachhaken.Clear()

    End Sub

    ''' <summary>
    ''' Clears hooks, module fields, combined module fields and rails. The placed modules are
    ''' cleared only when p_ModuleMitZuruecksetzen is True.
    ''' </summary>
    Public Sub setzeGestellsystemZurueck(ByVal p_ModuleMitZuruecksetzen As Boolean)

      With Me

        If p_ModuleMitZuruecksetzen Then
          .ListePVModule.Clear()
        End If

        .ListeDachhaken.Clear()

        .ListeModulfelder.Clear()

        .ListeZusammengefassteModulfelder.Clear()

        .ListeSchienen.Clear()

      End With

    End Sub

    ''' <summary>
    ''' Gibt die Eckpunkte des Dachpolygons zurück bzw. schreibt diese in die Eckpunkteliste, welche von links unten nach rechtes oben geht.
    ''' </summary>
    ''' <returns>Gibt die Eckpunkte des Polygons innerhalb einer Liste zurück die von links unten nach rechts oben zeigt.</returns>
    Public Function getDachEckpunkteVonLinksUnten_m() As PointF()
      Dim Punktliste As List(Of PointF)
      Dim p As PointF

      ' Returns Nothing when no corner list exists, and an empty array when it has no entries.
      If ListeDachEckpunkte Is Nothing Then Return Nothing

      Punktliste = New List(Of PointF)

      ' Flattens the points of every corner in list order, so one corner can contribute several
      ' points.
      For Each eckpunkt As RoofPoint In ListeDachEckpunkte
        For Each p In eckpunkt.ListeEckpunkteVonLinksUnten_m
          Punktliste.Add(p)
        Next
      Next

      Return Punktliste.ToArray
    End Function

#End Region
  End Class

End Namespace
