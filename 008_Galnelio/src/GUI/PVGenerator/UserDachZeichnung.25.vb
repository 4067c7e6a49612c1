' Declares the delegate signatures that this partial user control uses for its events and
' callbacks, covering roof and module selection, module spacing, the Statikberechnen callback,
' history state, waiting state and saving of roof data. Several delegates pass values ByRef, so a
' handler can hand results or replaced references back to the code that raises the event. The
' nested class ax pairs a rail held in lr with a predicate lt that decides whether a rafter point
' lines up with that rail. lr must be assigned before lt is called.
Option Explicit On

Imports Galnelio
Imports Galnelio.Szenario

Namespace GUI.PVGenerator
    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


        ''' <summary>
        ''' Handlers write the horizontal and vertical module gaps into the two ByRef Single
        ''' parameters, and the caller reads them back after raising the event. A handler that
        ''' leaves them untouched keeps whatever values the caller passed in.
        ''' </summary>
        Public Delegate Sub AbstandZwischenDenPVModulenBerechnenEventHandler(sender As Object, p_Dachneigung_grad As Integer, ByRef p_AbstandPVModuleHorizontal_mm As System.Single, ByRef p_AbstandPVModuleVertikal_mm As System.Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem)
        Public Delegate Sub OeffneModulAuswahl_UserDachEventHandler(sender As Object, e As EventArgs)
        Public Delegate Sub OeffnePlatzierung_UserDachEventHandler(sender As Object, e As EventArgs)
        Public Delegate Sub OeffneStoerobjekte_UserDachEventHandler(sender As Object, e As EventArgs)
        ''' <summary>
        ''' The roof elements are passed ByRef, so a handler can replace the caller's reference, not
        ''' only change the object it points to.
        ''' </summary>
        Public Delegate Sub RoofSelectedChangedEventHandler(ByRef p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)
        Public Delegate Sub RoofpointPositionChangedEventHandler(roofID As Integer, position As System.Drawing.PointF, neu As Boolean)
        Public Delegate Sub SchliesseModulAuswahl_UserDachEventHandler(sender As Object, e As EventArgs)
        Public Delegate Sub WartungsgangChangedEventHandler(sender As Object, e As EventArgs, ByRef r_wartungsang As Galnelio.Dachzeichnung.Data.Wartungsgang)

        Public Delegate Sub SelectedModulChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, p_AnzahlSelectedPVModule As Integer, ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)

        Public Delegate Sub ShowHideSubNavUserRoofPointPosition_UserDachEventHandler(sender As Object, e As EventArgs, p_show As Boolean)
        Public Delegate Sub Statikberechnen(aktuellesProjekt As Projekt, ByRef roof As Galnelio.Dachzeichnung.UserRoofComplete, ByRef modulfeld As Galnelio.Dachzeichnung.Controls.ModulField)
        Public Delegate Sub addModuleNichtVollEventHandler(sender As Object, e As EventArgs)
        Public Delegate Sub addModuleVollEventHandler(sender As Object, e As EventArgs)
        Public Delegate Sub eventDachdatenSpeichernEventHandler(sender As Object, e As EventArgs, p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Public Delegate Sub eventDachobjektAnzahlChangedEventHandler(p_AnzahlDachobjekte As Integer)
        ''' <summary>
        ''' Besides receiving the control ByRef, the handler gets a schreibeWerte callback that
        ''' takes a sender and a Projekt.
        ''' </summary>
        Public Delegate Sub eventGeneratorDatenHolenEventHandler(sender As Object, ByRef userDach As UserDachZeichnung, func As UserDachZeichnung.schreibeWerte)
        Public Delegate Sub eventGeneratorDatenSchreibenEventHandler(sender As Object, ByRef userDach As UserDachZeichnung)

        Public Delegate Sub eventIShadyAnzahlChangedEventHandler(p_AnzahlIShady As Integer)

        Public Delegate Sub eventModulAnzahlChangedEventHandler(p_anzModule As Integer, roofID As Integer, neuBerechnen As Boolean)
        Public Delegate Sub eventSelectedPVDisturbObjectChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt, p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)
        Public Delegate Sub eventUserDachzeichnungVerlaufHatSichGeaendertEventHandler(sender As Object, e As EventArgs, p_vor As Boolean, p_zurueck As Boolean)

        ''' <summary>
        ''' Wird ausgelöst, wenn der Status Waiting für Icons sich verändert hat.
        ''' </summary>
        ''' <param name="waiting"></param>
        ''' <remarks></remarks>
        Public Delegate Sub eventWaitingStatusChangedEventHandler(waiting As Boolean)


        Public Delegate Sub schreibeWerte(ByVal sender As Object, ByVal obj As Projekt)

        Public Delegate Sub verschiebenNichtMoeglichEventHandler()
        Public Delegate Sub zeigeStoerObjektEigenschaftenAnEventHandler(sender As Object, p_obj As Galnelio.Dachzeichnung.Controls.Dachobjekt)



        Partial Friend Class ax
            ''' <summary>
            ''' This is the rail that lt compares against. It is read on every call, so it must be
            ''' set first.
            ''' </summary>
            Public lr As Galnelio.Dachzeichnung.Controls.Rail

            Public Function lt(ByVal rafterPoint As Galnelio.Dachzeichnung.Controls.RafterPoint) As Boolean
                ' AndAlso short-circuits left to right, so an unselected point returns False
                ' without touching lr. The horizontal tolerance is strict: a rail at 100 cm
                ' accepts a point at 105 cm (5 < 10) but rejects one at 110 cm. Vertically, the
                ' point's span must overlap the rail's span, and edges that merely touch don't
                ' count.
                Return rafterPoint.Selected AndAlso Math.Abs(rafterPoint.Left_cm - lr.Left_cm) < 10.0! AndAlso rafterPoint.Bottom_cm > lr.Top_cm AndAlso rafterPoint.Top_cm < lr.Bottom_cm
            End Function

        End Class

    End Class
End Namespace
