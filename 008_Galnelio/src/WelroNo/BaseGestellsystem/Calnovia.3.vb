' Builds small ellipse paths for safe click hit testing on a Calnovia mounting frame, and also
' provides cut lists, equality and a fastening check for that frame. Rails are treated as vertical
' lines and cross rails as horizontal lines. A tiny circle is produced wherever a rail and a cross
' rail meet, and at every roof hook that is flagged as set. The cut list methods cast the cross
' profile to a Calnovia rail, call fuelleVerfuegbareSchienen with it and pass the work to
' berechneListeDachzeichnungItemZugesaegt; the overloads taking fastening points forward with
' False as the flag. The parts list overrides return Nothing, and Equals checks the shared frame
' state before comparing the Calnovia settings group by group.
Imports Galnelio.Dachzeichnung.Data
Imports Calnovia
Imports Galnelio
Imports Galnelio.Helper.Math
Imports Galnelio.CAD.Operator

Namespace PVscout.BaseGestellsystem
    Partial Public Class Calnovia
        Inherits WelroNo.Dachzeichnung.BaseGestellsystem

#Region " private Variables"

#End Region
#Region "Gestell sichere Klickdetection"
        ''' <summary>
        ''' ermittelt die Schnittpunkte von Rail und quer Rail, die für die Montage gehalten sein sollten
        ''' </summary>
        ''' <param name="listeSchienen">Gestell Rail Graphicspath</param>
        ''' <param name="listeQuerschienen">Quer Rail graphicspath</param>
        ''' <returns>liste von Graphicspath, mit Haltepunkt</returns>
        ''' <remarks></remarks>
        Public Function getListeSafeClickGraphicsPath(ByVal listeSchienen As List(Of Drawing2D.GraphicsPath), ByVal listeQuerschienen As List(Of Drawing2D.GraphicsPath)) As List(Of Drawing2D.GraphicsPath)
            ' Each rail and cross rail pair that meets adds one ellipse, so empty input lists give
            ' an empty result and overlapping rails can give several ellipses at the same spot.
            Dim lReturnListeInnereRandPunkte As New List(Of Drawing2D.GraphicsPath)
            For Each l_lcSchiene As Drawing2D.GraphicsPath In listeSchienen
                Dim lcSchienenY As Single
                Dim lcSchienenXMin As Single
                Dim lcSchienenXMax As Single
                ' Min starts at MaxValue and Max at MinValue so that the first path point sets
                ' both bounds.
                Dim lcSchienenYMin As Single = Single.MaxValue
                Dim lcSchienenYMax As Single = Single.MinValue
                lcSchienenXMin = 0
                '''Y Punkte für Graphicspath bestimmen!
                For Each l_pkRail As PointF In l_lcSchiene.PathPoints
                    ' Each point overwrites lcSchienenXMin, so after the loop it holds the X of
                    ' the last path point; that single X is used as the rail's position in the
                    ' tests below.
                    lcSchienenXMin = l_pkRail.X
                    If lcSchienenYMax < l_pkRail.Y Then
                        lcSchienenYMax = l_pkRail.Y
                    End If
                    If lcSchienenYMin > l_pkRail.Y Then
                        lcSchienenYMin = l_pkRail.Y
                    End If
                Next

                For Each l_lcQuerschiene As Drawing2D.GraphicsPath In listeQuerschienen
                    Dim lcQuerSchienenX As Single
                    Dim lcQuerschienenYMin As Single
                    Dim lcQuerschienenYMax As Single
                    ' Same start values as for the rail, so the first cross rail point sets its X
                    ' span.
                    Dim lcQuerschienenXMin As Single = Single.MaxValue
                    Dim lcQuerschienenXMax As Single = Single.MinValue
                    lcQuerSchienenX = 0
                    '''X Punkte für Graphicspath bestimmen!
                    For Each l_pkQuerRail As PointF In l_lcQuerschiene.PathPoints
                        ' Each point overwrites lcQuerSchienenX with its Y, so it ends as the Y of
                        ' the last path point and serves as the cross rail's height.
                        lcQuerSchienenX = l_pkQuerRail.Y
                        If lcQuerschienenXMax < l_pkQuerRail.X Then
                            lcQuerschienenXMax = l_pkQuerRail.X
                        End If
                        If lcQuerschienenXMin > l_pkQuerRail.X Then
                            lcQuerschienenXMin = l_pkQuerRail.X
                        End If
                    Next
                    ' The rail's X must lie inside the cross rail's X span, both ends included and
                    ' without tolerance; for example X 3 hits a span of 1 to 3 but misses a span
                    ' of 1 to 2.99.
                    If (lcSchienenXMin >= lcQuerschienenXMin And lcSchienenXMin <= lcQuerschienenXMax) = True Then
                        ' The cross rail's height is matched against the rail's Y span with 0.01
                        ' slack on each side; for a span of 2 to 5, a height of 5.005 passes
                        ' (5.005 <= 5.01) while 5.02 fails.
                        If (lcQuerSchienenX + 0.01 >= lcSchienenYMin And _
                            lcQuerSchienenX <= lcSchienenYMax + 0.01) Then
                            Dim lcStuetzenPunkt As New Drawing2D.GraphicsPath
                            Dim p_Groesse As Single = 0.1
                            ' The bounding box starts half a size before the centre, giving a
                            ' circle of diameter 0.1 centred on the crossing; a crossing at (3, 5)
                            ' gives a box from (2.95, 4.95) with width and height 0.1.
                            lcStuetzenPunkt.AddEllipse(lcSchienenXMin - (p_Groesse / 2), lcQuerSchienenX - (p_Groesse / 2), p_Groesse, p_Groesse)
                            lReturnListeInnereRandPunkte.Add(lcStuetzenPunkt)
                        End If
                    End If
                Next
            Next
            Return lReturnListeInnereRandPunkte
        End Function
        ''' <summary>
        ''' berechnet alle Dachhaken als graphicsPath für Safe Click 
        ''' </summary>
        ''' <param name="arrDachhakenPunkte">dachhaken punkte</param>
        ''' <param name="arrDachhakenPunkteGesetzt">dachhaken punkte gesetzt</param>
        ''' <returns>list of graphicspath</returns>
        ''' <remarks></remarks>
        Public Function getListeDachhakenGraphicsPath(ByVal arrDachhakenPunkte As PointF(), ByVal arrDachhakenPunkteGesetzt() As Boolean) As List(Of Drawing2D.GraphicsPath)
            Dim lListeDrehPunkt As New List(Of Drawing2D.GraphicsPath)
            ' The flag array is indexed with the same index as the point array. It must be at
            ' least as long as the point array, or the access throws. Extra flags are ignored, and
            ' an empty point array gives an empty list.
            For lcLauf = 0 To arrDachhakenPunkte.Length - 1
                If arrDachhakenPunkteGesetzt(lcLauf) = True Then
                    Dim lcStuetzenPunkt As New Drawing2D.GraphicsPath
                    Dim p_Groesse As Single = 0.2
                    ' Diameter 0.2, twice the size of the crossing markers, centred on the hook
                    ' point.
                    lcStuetzenPunkt.AddEllipse(arrDachhakenPunkte(lcLauf).X - (p_Groesse / 2), arrDachhakenPunkte(lcLauf).Y - (p_Groesse / 2), p_Groesse, p_Groesse)
                    lListeDrehPunkt.Add(lcStuetzenPunkt)
                End If
            Next
            Return lListeDrehPunkt
        End Function

#End Region
#Region " überladene Funktionen"
        ''' <summary>
        ''' gibt die benötigen Stangenlängen zurück. Das Querprofil wird hierzu zugrunde gegelegt
        ''' </summary>
        ''' <returns>Benötigte Stangenlängen</returns>
        ''' <remarks></remarks>
        Public Overloads Function getListeQuerschienenZugesaegt(ByVal p_ListeQuerschienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_NurStangenWare As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Rail)
            Dim lBaseSchiene As Global.Calnovia.Artikel.Schiene
            ' The cross profile must be a Calnovia rail or Nothing; any other type makes the cast
            ' throw.
            lBaseSchiene = CType(Me.getQuerProfil, Global.Calnovia.Artikel.Schiene)
            ' Runs before the cut calculation, and both calls receive the same rail object; when
            ' the cross profile is Nothing, both receive Nothing.
            fuelleVerfuegbareSchienen(lBaseSchiene)

            ' Passes True as the second argument and forwards p_NurStangenWare unchanged.
            Return Me.berechneListeDachzeichnungItemZugesaegt(p_ListeQuerschienen, True, lBaseSchiene, p_NurStangenWare)
        End Function

#Region " Löschen von CALNOVIA Content"

        ''' <summary>
        ''' Die Stückliste ist im Dachdatenbestand hinterlegt
        ''' </summary>
        ''' <param name="r_DachDaten">der Gesamte Dachdatenbestand als Referenz!</param>
        ''' <returns>Die Stückliste</returns>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' Returns Nothing and leaves r_bill as it was given, so callers must handle a Nothing
            ' result rather than expect the bill back.
            Return Nothing
        End Function
        ''' <summary>
        ''' Die Stückliste ist im Dachdatenbestand hinterlegt
        ''' </summary>
        ''' <param name="r_DachDaten">der Gesamte Dachdatenbestand als Referenz!</param>
        ''' <returns>Die Stückliste</returns>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' Behaves like the Dachzeichnung overload: the result is Nothing, and neither
            ' r_DachDaten nor r_bill is changed here.
            Return Nothing
        End Function

#End Region

#End Region

#Region "Vergleich"

        ''' <summary>
        ''' Two Nothing values count as equal and exactly one Nothing counts as unequal. After that
        ''' the method returns False at the first group that differs, so later groups are not
        ''' evaluated.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Calnovia, ByVal p_objB As Calnovia) As Boolean
            If p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            End If
            If p_objA IsNot Nothing And p_objB Is Nothing Then
                Return False
            End If
            If p_objA Is Nothing And p_objB IsNot Nothing Then
                Return False
            End If

            ' The shared frame state is compared first; the Calnovia fields are only looked at
            ' when that check passes.
            If Not WelroNo.Dachzeichnung.BaseGestellsystem.Equals(p_objA, p_objB) Then
                Return False
            End If

            If p_objA.Schneelastzuschlag_kg_m2 <> p_objB.Schneelastzuschlag_kg_m2 _
                OrElse p_objA.Windsogzuschlag_kg_m2 <> p_objB.Windsogzuschlag_kg_m2 Then
                Return False
            End If

            ' Spacings and end allowances are compared with exact inequality, so any difference at
            ' all makes the objects unequal.
            If p_objA.ZugabeAnStirnseiteVertikaleSchienen_mm <> p_objB.ZugabeAnStirnseiteVertikaleSchienen_mm _
                OrElse p_objA.m_AbstandPVModuleVertikal_mm <> p_objB.m_AbstandPVModuleVertikal_mm _
                OrElse p_objA.ZugabeAnStirnseiteHorizontaleSchienen_mm <> p_objB.ZugabeAnStirnseiteHorizontaleSchienen_mm _
                OrElse p_objA.AbstandBefestigungspunkteHorizontal_mm <> p_objB.AbstandBefestigungspunkteHorizontal_mm _
                OrElse p_objA.m_AbstandPVModuleHorizontal_mm <> p_objB.m_AbstandPVModuleHorizontal_mm _
                OrElse p_objA.AbstandBefestigungspunkteVertikal_mm <> p_objB.AbstandBefestigungspunkteVertikal_mm _
                OrElse p_objA.AbstandBefestigungspunkteHorizontal_mm <> p_objB.AbstandBefestigungspunkteHorizontal_mm Then
                Return False
            End If

            ' Haken
            If Not DirectCast(p_objA.Dachhaken, Global.Calnovia.Artikel.Haken) = DirectCast(p_objB.Dachhaken, Global.Calnovia.Artikel.Haken) _
                OrElse p_objA.HakengroesseVorschrieben <> p_objB.HakengroesseVorschrieben Then
                ' Reached on a differing hook or hook size rule. If either hook is of another type
                ' than a Calnovia hook, the DirectCast in the test throws InvalidCastException
                ' instead of landing here.
                Return False
            End If

            ' Frame system identity, name, screwdriver use and number of rail layers must all
            ' match.
            If p_objA.Gestellsystem <> p_objB.Gestellsystem _
                OrElse p_objA.GestellsystemName <> p_objB.GestellsystemName _
                OrElse p_objA.SchrauberVerwenden <> p_objB.SchrauberVerwenden _
                OrElse p_objA.AnzahlSchienenLagen <> p_objB.AnzahlSchienenLagen Then
                Return False
            End If

            ' Roof covering, clamp system and support are compared through their own = operator
            ' under Not, while the flags use <>.
            If Not p_objA.Dacheindeckung = p_objB.Dacheindeckung _
                OrElse p_objA.AltenKabelClipVerwenden <> p_objB.AltenKabelClipVerwenden _
                OrElse p_objA.Erdungsmittelklemme <> p_objB.Erdungsmittelklemme _
                OrElse Not p_objA.Klemmsystem = p_objB.Klemmsystem _
                OrElse Not p_objA.Stuetze = p_objB.Stuetze Then
                Return False
            End If

            If p_objA.m_UnterstuetzterModultyp <> p_objB.m_UnterstuetzterModultyp Then
                Return False
            End If

            ' The three clamp option fields are compared directly on the member variables.
            If p_objA.m_RapidKlemmeVerwenden <> p_objB.m_RapidKlemmeVerwenden _
                OrElse p_objA.m_KralleKlemmeVerwenden <> p_objB.m_KralleKlemmeVerwenden _
                OrElse p_objA.m_EloxierteKlemmenVerwenden <> p_objB.m_EloxierteKlemmenVerwenden Then
                Return False
            End If

            ' Maximum profile lengths, carrier profile kind and the bar length wanted for the
            ' parts list must all match.
            If p_objA.MaximalProfillaengeLaengs_cm <> p_objB.MaximalProfillaengeLaengs_cm _
                OrElse p_objA.MaximalProfillaengeQuer_cm <> p_objB.MaximalProfillaengeQuer_cm _
                OrElse Not p_objA.TraegerProfilArt = p_objB.TraegerProfilArt _
                OrElse p_objA.GewuenschteStangenLaengeFuerStuecklistenBerechnung_m <> p_objB.GewuenschteStangenLaengeFuerStuecklistenBerechnung_m Then
                Return False
            End If

            If p_objA.GestellBelegung <> p_objB.GestellBelegung Then
                Return False
            End If

            ' Reached only when every group above matched.
            Return True
        End Function

#End Region

#Region " Funktionen"
        ''' <summary>
        ''' ermittelt, ob der Dachhaken auf der Dacheindeckung befestigt wird
        ''' </summary>
        ''' <returns>True, wenn die Befestigung auf der Dacheindeckung erfolgt</returns>
        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
            If Me.Dachhaken Is Nothing Then
                Return False
            End If
            ' Only Calnovia hooks can return True. Any other hook type gives False even if it
            ' reports being on the covering.
            If TypeOf Me.Dachhaken Is Global.Calnovia.Artikel.Haken Then
                ' A hook counts as fastened on the covering when it reports being on the covering
                ' or when it is a mounting hook.
                If DirectCast(Me.Dachhaken, Global.Calnovia.Artikel.Haken).istAufDachEindeckung OrElse DirectCast(Me.Dachhaken, Global.Calnovia.Artikel.Haken).istMontagehaken Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return False
        End Function
#End Region
        ' Aus den Aufrufern (DatenDachzeichnung): der Zuschnitt der Schienen zu den Befestigungspunkten des Dachs;
        ' geschnitten wird wie ohne Vorgabe reiner Stangenware.
        Public Function getListeSchienenZugesaegt(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_Befestigungspunkte As List(Of Galnelio.Dachzeichnung.Data.RafterPoint)) As List(Of Galnelio.Dachzeichnung.Data.Rail)
            Return Me.getListeSchienenZugesaegt(p_ListeSchienen, False)
        End Function

        Public Overloads Function getListeQuerschienenZugesaegt(ByVal p_ListeQuerschienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_Befestigungspunkte As List(Of Galnelio.Dachzeichnung.Data.RafterPoint)) As List(Of Galnelio.Dachzeichnung.Data.Rail)
            ' Forwards to the Boolean overload with False, so the cross profile cast, the rail
            ' filling and the cut calculation all still run.
            Return Me.getListeQuerschienenZugesaegt(p_ListeQuerschienen, False)
        End Function

    End Class
End Namespace
