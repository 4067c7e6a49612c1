' Keeps the roof drawing control and its data in step. On refresh, it hands the drawing's rails
' and rafter points to the module fields. If there are several fields, each StatischesModulfeld
' gets only the rails whose centre lies inside it. Adding a disturbing object first saves the
' current drawing for the undo history. It then rebuilds the drawing data with the new object,
' re-imports it while inWork is set, and compares obstacle counts before and after to build a
' status-monitor message. The inWork and IgnoriereAenderungen flags are set only for the duration
' of one call and cleared again afterwards.
#Region "Imports"


Imports System.Drawing
Imports System.Xml.Serialization
Imports System.Windows.Forms

Imports Galnelio
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Convert
Imports Galnelio.Dachzeichnung.Images
Imports Galnelio.Dachzeichnung.Rendering
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Verschattung
Imports Galnelio.Helper
Imports PVscout.Gestellsystem


#End Region

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "EVENTS"

#End Region
#Region "PROPERTIES"

#End Region


#Region "PUBLICS"


    ''' <summary>
    ''' Reloads the roof object list first. Rails are distributed only when drawing data, rafter
    ''' points, StatikModulfelder and a non-empty rail list all exist; otherwise the fields are left
    ''' as they were.
    ''' </summary>
    Public Sub schreibeWerteAufGui(sender As Object, p As Projekt)


        reloadListeDachobjekte()

        If Not Me.PDatenDachzeichnung Is Nothing Then

            If Not Me.Roof1.RoofElemente.RafterPoints Is Nothing Then

                If Not StatikModulfelder Is Nothing Then

                    If Not Me.Roof1.RoofElemente.ListeSchienen Is Nothing Then

                        If Me.Roof1.RoofElemente.ListeSchienen.Count > 0 Then

                            ' A single field gets every rail and rafter point unfiltered;
                            ' filtering by position happens only when there are several fields.
                            If StatikModulfelder.Count = 1 Then

                                For Each tmp In StatikModulfelder

                                    tmp.setzeGestellsystemInModulfeld(Me.Roof1.RoofElemente.ListeSchienen, Me.Roof1.RoofElemente.RafterPoints)

                                Next

                            Else

                                For Each tmp In StatikModulfelder

                                    If TypeOf tmp Is StatischesModulfeld Then

                                        Dim _tmp As StatischesModulfeld = DirectCast(tmp, StatischesModulfeld)

                                        Dim ListeRailsInFeld As List(Of Galnelio.Dachzeichnung.Controls.Rail) = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                                        Dim ListeRafterPointInFeld As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

                                        For Each rail In Me.Roof1.RoofElemente.ListeSchienen


                                            ' Field bounds are stored in metres and scaled to
                                            ' centimetres, and the rail centre is positionInCM
                                            ' plus half its size. Example: Links_m 2 and
                                            ' MaximaleBreite_m 3 span 200 to 500 cm; a rail at X
                                            ' 180 with width 60 has centre 210, so it qualifies.
                                            ' Edges count as inside.
                                            If _tmp.Links_m * 100 <= rail.positionInCM.X + rail.Width / 2 AndAlso _tmp.Links_m * 100 + _tmp.MaximaleBreite_m * 100 >= rail.positionInCM.X + rail.Width / 2 Then

                                                ' The lower bound works out to Unten_m * 100, so the
                                                ' field spans Oben_m to Unten_m vertically.
                                                If _tmp.Oben_m * 100 <= rail.positionInCM.Y + rail.Height / 2 AndAlso _tmp.Oben_m * 100 + (_tmp.Unten_m - _tmp.Oben_m) * 100 >= rail.positionInCM.Y + rail.Height / 2 Then

                                                    ListeRailsInFeld.Add(rail)

                                                    ' Rafter points inside the rail's rectangle, edges
                                                    ' included, belong to this field. A point covered by
                                                    ' two rails of the field is added once per rail.
                                                    For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In Me.Roof1.RoofElemente.RafterPoints

                                                        If rp.positionInCM.Y >= rail.Top_cm AndAlso rp.positionInCM.Y <= rail.Bottom_cm Then

                                                            If rp.positionInCM.X >= rail.Left_cm AndAlso rp.positionInCM.X <= rail.Right_cm Then

                                                                ListeRafterPointInFeld.Add(rp)

                                                            End If


                                                        End If


                                                    Next


                                                End If


                                            End If


                                        Next

                                        tmp.setzeGestellsystemInModulfeld(ListeRailsInFeld, ListeRafterPointInFeld)

                                    Else

                                        ' Entries that are not StatischesModulfeld receive the
                                        ' complete, unfiltered lists.
                                        tmp.setzeGestellsystemInModulfeld(Me.Roof1.RoofElemente.ListeSchienen, Me.Roof1.RoofElemente.RafterPoints)
                                    End If


                                Next
                            End If


                        End If
                    End If


                End If

            End If

            ' Runs whenever drawing data exists, even when the rail distribution above was
            ' skipped.
            reloadListeisEditable(ListeUserControlDachzeichnung)


        End If



    End Sub

#End Region

#Region "PRIVATES"

#Region "GUI"
    Private Sub faerbeUndStelleDachEin(ByVal p_DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)

        ' The flag is raised around the image update so the current history list is told to ignore
        ' changes made by it, and it is lowered again straight afterwards.
        Me.PDachzeichnungChangingListHistorieAktuell.IgnoriereAenderungen = True
        Me.setImageBoxImageSourceAndUpdate(ModPVscout.g_FarbeinstellungenDachzeichnung.Defines(p_DatenDachzeichnung.Berechnungsgrundlage))
        Me.PDachzeichnungChangingListHistorieAktuell.IgnoriereAenderungen = False

        ' The new-roof context menu is available only for drawing data that counts as a static
        ' module.
        If IsStatischesModul(p_DatenDachzeichnung) Then
            Me.contextMenu_NeuesDach.Enabled = True
        Else
            Me.contextMenu_NeuesDach.Enabled = False
        End If

    End Sub

    Private Sub doRaiseEventIShadyAnzahlChanged()

        ' Without rafter points the count is reported as 0 without asking the roof; a null list
        ' from getAllIShady also gives 0.
        If Me.Roof1.RoofElemente.RafterPoints Is Nothing Then

            RaiseEvent eventIShadyAnzahlChanged(0)


        Else

            Dim _listISHAdy As List(Of Verschattung.IShady) = Me.Roof1.RoofElemente.getAllIShady(Me.inWork)

            Dim anzahlISHADY As Integer = 0

            If Not _listISHAdy Is Nothing Then
                anzahlISHADY = _listISHAdy.Count
            End If

            RaiseEvent eventIShadyAnzahlChanged(anzahlISHADY)
        End If
    End Sub
#End Region

#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' Returns a StatusMonitor.Objekt that says whether the object was placed; pvo itself is only
    ''' appended, never reassigned.
    ''' </summary>
    Public Function AddPVDisturbObject(ByRef pvo As Galnelio.Dachzeichnung.Data.Dachobjekt) As Object

        Dim anzahlStörObjektpositionMarker As Integer

        Dim _ImgFarbe As Galnelio.Controls.StatusMonitor.Farbe
        Dim _message As Galnelio.Controls.StatusMonitor.Message
        Dim _FarbepositionMarker As Galnelio.Controls.StatusMonitor.Objekt
        Dim _datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung

        ' The drawing is stored under STOEROBJEKT_PLATZIEREN before anything changes, so this step
        ' can be undone.
        Me.DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.STOEROBJEKT_PLATZIEREN, Me.Roof1.Zeichnung.toDatenDachzeichnung(Me.Roof1.DachDaten, False, True), False)

        ' The obstacle count before the import is the baseline for deciding whether the object
        ' fit.
        anzahlStörObjektpositionMarker = 0

        If Not Me.Roof1.RoofElemente.ListeStoerObjekte Is Nothing Then
            anzahlStörObjektpositionMarker = Me.Roof1.RoofElemente.ListeStoerObjekte.Count
        End If

        ' The new object is appended to freshly exported data, and the event reports the new total
        ' of roof objects.
        _datenDachzeichnung = DirectCast(Me.Roof1.getDatenDachzeichnung(Me.Roof1.DachDaten, False, True), PVscout.Dachzeichnung.DatenDachzeichnung)

        If _datenDachzeichnung.ListeDachobjekte Is Nothing Then
            _datenDachzeichnung.ListeDachobjekte = New List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)
        End If

        _datenDachzeichnung.ListeDachobjekte.Add(pvo)
        RaiseEvent eventDachobjektAnzahlChanged(_datenDachzeichnung.ListeDachobjekte.Count())

        ' read with inWork set, as an opened roof is (DatenDachzeichnung)
        Me.inWork = True
        Me.Roof1.importDatenAusDatenDachzeichnung(_datenDachzeichnung)
        Me.inWork = False

        Me.doRaiseEventIShadyAnzahlChanged()

        _FarbepositionMarker = Nothing

        ' An unchanged count means the import placed no new obstacle. Example: 3 before and 3
        ' after gives PASSTNICHT with NOTOK; 4 after gives PASST with OK.
        If anzahlStörObjektpositionMarker = Me.Roof1.RoofElemente.ListeStoerObjekte.Count Then
            _message = Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_STOEROBJEKT_PASSTNICHT
            _ImgFarbe = Galnelio.Controls.StatusMonitor.Farbe.NOTOK
        Else
            _message = Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_STOEOBJEKT_PASST
            _ImgFarbe = Galnelio.Controls.StatusMonitor.Farbe.OK
        End If

        ' NOTALWAYS is passed as the display mode of the returned status object.
        _FarbepositionMarker = New Galnelio.Controls.StatusMonitor.Objekt(_message, _ImgFarbe, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        Return _FarbepositionMarker

    End Function

#End Region


End Class
End Namespace
