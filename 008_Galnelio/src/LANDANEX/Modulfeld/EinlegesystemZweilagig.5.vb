' Sorts PV modules by orientation, links each module to its left, right, upper and lower
' neighbours when the gap between them is small enough, and turns each connected group into a new
' EinlegesystemZweilagig field. The public override splits the modules by the Hochkant flag and
' passes each part to the private shared overload. That overload first clears and rebuilds the
' neighbour lists, then takes connected groups off the pending list until none are left. A helper
' finds which rails of EinlegeSchienen lie under a module. A shared check returns True only for a
' SPARRENDACH roof construction, and never when HochsickenAnzeigen and
' istBefestiungAufDachEindeckung both hold.
Option Strict On

Imports PVscout
Imports LANDANEX.Gestellsystem

Namespace LANDANEX.Modulfeld


    Partial Public Class EinlegesystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Returns the rails of EinlegeSchienen that cross the module. A rail counts when it lies
        ''' strictly inside the module across its own direction and the module stays within the
        ''' rail's length along it. Coordinates here are in cm, while the grouping code below works
        ''' in mm. An empty list means no rail passes under the module.
        ''' </summary>
        Private Function getModultraegerUnterModul(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Dim Ergebnis As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

            For Each Schiene As Galnelio.Dachzeichnung.Controls.Rail In EinlegeSchienen
                If Schiene.istHorizontal() Then
                    ' Horizontal rail: the rail's top and bottom must fall strictly between the
                    ' module's top and bottom, while the module's left and right may touch the
                    ' rail ends but not pass them. Example: a module spanning 100 to 200 cm
                    ' vertically takes a rail at 150 to 154 cm.
                    If p_pvm.Top_cm < Schiene.Top_cm AndAlso
                       p_pvm.Bottom_cm > Schiene.Bottom_cm AndAlso
                       p_pvm.Left_cm >= Schiene.Left_cm AndAlso
                       p_pvm.Right_cm <= Schiene.Right_cm Then
                        Ergebnis.Add(Schiene)
                    End If
                Else
                    ' Vertical rail: the same test with the axes swapped, so the rail's width lies
                    ' strictly inside the module and the module's height lies within the rail.
                    If p_pvm.Left_cm < Schiene.Left_cm AndAlso
                       p_pvm.Right_cm > Schiene.Right_cm AndAlso
                       p_pvm.Top_cm >= Schiene.Top_cm AndAlso
                       p_pvm.Bottom_cm <= Schiene.Bottom_cm Then
                        Ergebnis.Add(Schiene)
                    End If
                End If
            Next

            Return Ergebnis
        End Function

        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean
            ' The roof-covering case is checked first, so it returns False even on a SPARRENDACH
            ' roof.
            If DatenZeichnung.HochsickenAnzeigen AndAlso
               DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                Return False
            End If

            If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return True

            Return False
        End Function

        ''' <summary>
        ''' Groups one set of modules that share an orientation into fields. Returns Nothing, not an
        ''' empty collection, when the set is empty, which is why the caller checks each result.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                   ByVal p_AbstandHorizontal_mm As Double, _
                                                                   ByVal p_AbstandVertikal_mm As Double, _
                                                                   ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            Dim ModuleNachRangfolgeSortiert As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim AlleModulFelder As List(Of IModulFeld)
            Dim AbstandToleranz_percent As Double = 0.01
            'Toleranz addieren für die Berechnung (-> größerer Abstand) um Rundungsfehler aufgrund geringfügig abweichender Modulgrößen zu vermeiden.
            p_AbstandHorizontal_mm = Math.Round(p_AbstandHorizontal_mm * (1 + AbstandToleranz_percent), 0)
            p_AbstandVertikal_mm = Math.Round(p_AbstandVertikal_mm * (1 + AbstandToleranz_percent), 0)

            'Modulstati auf relevante Standardwerte zurücksetzen.
            For Each pvmdl As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Fresh lists replace links left from earlier runs, which could otherwise merge
                ' fields. Only modules inside this set get linked, so portrait and landscape
                ' modules never become neighbours.
                pvmdl.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pvmdl.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pvmdl.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pvmdl.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            'Module werden prinzipbedingt aufgrund ihrer Vorgeschichte (unterschiedliche Maßeinheiten etc) nicht auf die 1000stel-Mm genau platziert. Wird daher Überdeckung genau geprüft, werden ggfls. nicht genügend Überdeckungen erkannt
            'Nachfolgende Module müssen daher so erweitert werden, daß ihre Verdehnung rechnerisch bis knapp an das vorherig platzierte geht.

            'Module nach Überdeckung berechnen
            'Nachbarn bestimmen
            Dim obereBegrenzungModul, linkeBegrenzungModul, rechteBegrenzungModul, untereBegrenzungModul As Double        'Begrenzungen vom Kern-Modul 
            Dim obereBegrenzungTestModul, linkeBegrenzungTestModul, rechteBegrenzungTestModul, untereBegrenzungTestModul As Double       'Begrenzungen vom Test-Modul 
            ' Compares every ordered pair, so the work grows with the square of the module count
            ' and each unordered pair is seen twice; the Contains checks keep the repeat visit
            ' from adding a link twice. Edges are in mm, with bottom = Y + height, so Y grows
            ' downward.
            For Each CoreModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                linkeBegrenzungModul = CoreModul.PositionInMM.X
                rechteBegrenzungModul = CoreModul.PositionInMM.X + CoreModul.sizeInMM.Width
                obereBegrenzungModul = CoreModul.PositionInMM.Y
                untereBegrenzungModul = CoreModul.PositionInMM.Y + CoreModul.sizeInMM.Height

                'Prüfen, welche Module sich überdecken
                For Each TestModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    ' Skipping the module itself keeps it out of its own neighbour lists.
                    If CoreModul Is TestModul Then Continue For
                    linkeBegrenzungTestModul = TestModul.PositionInMM.X
                    rechteBegrenzungTestModul = TestModul.PositionInMM.X + TestModul.sizeInMM.Width
                    obereBegrenzungTestModul = TestModul.PositionInMM.Y
                    untereBegrenzungTestModul = TestModul.PositionInMM.Y + TestModul.sizeInMM.Height

                    'Linker Nachbar
                    If rechteBegrenzungTestModul + p_AbstandHorizontal_mm >= linkeBegrenzungModul AndAlso
                       rechteBegrenzungTestModul < linkeBegrenzungModul Then
                        ' The rows must overlap, meaning the test module's top or bottom edge
                        ' falls within the core's vertical span, ends included.
                        If (obereBegrenzungTestModul >= obereBegrenzungModul AndAlso obereBegrenzungTestModul <= untereBegrenzungModul) OrElse _
                           (untereBegrenzungTestModul >= obereBegrenzungModul AndAlso untereBegrenzungTestModul <= untereBegrenzungModul) Then
                            ' Each link is written in both directions so that the left/right lists
                            ' and the upper/lower lists stay mirror images of each other.
                            If Not CoreModul.LinkeNachbarn.Contains(TestModul) Then
                                CoreModul.LinkeNachbarn.Add(TestModul)
                            End If
                            If Not TestModul.RechteNachbarn.Contains(CoreModul) Then
                                TestModul.RechteNachbarn.Add(CoreModul)
                            End If
                        End If
                    End If
                    'Rechter Nachbar
                    If linkeBegrenzungTestModul - p_AbstandHorizontal_mm <= rechteBegrenzungModul AndAlso
                       linkeBegrenzungTestModul > rechteBegrenzungModul Then
                        If (obereBegrenzungTestModul >= obereBegrenzungModul AndAlso obereBegrenzungTestModul <= untereBegrenzungModul) OrElse _
                           (untereBegrenzungTestModul >= obereBegrenzungModul AndAlso untereBegrenzungTestModul <= untereBegrenzungModul) Then
                            If Not CoreModul.RechteNachbarn.Contains(TestModul) Then
                                CoreModul.RechteNachbarn.Add(TestModul)
                            End If
                            If Not TestModul.LinkeNachbarn.Contains(CoreModul) Then
                                TestModul.LinkeNachbarn.Add(CoreModul)
                            End If
                        End If
                    End If
                    'Oberer Nachbar
                    If untereBegrenzungTestModul + p_AbstandVertikal_mm >= obereBegrenzungModul AndAlso
                       untereBegrenzungTestModul < obereBegrenzungModul Then
                        If (linkeBegrenzungTestModul >= linkeBegrenzungModul AndAlso linkeBegrenzungTestModul <= rechteBegrenzungModul) OrElse _
                           (rechteBegrenzungTestModul >= linkeBegrenzungModul AndAlso rechteBegrenzungTestModul <= rechteBegrenzungModul) Then
                            If Not CoreModul.ObereNachbarn.Contains(TestModul) Then
                                CoreModul.ObereNachbarn.Add(TestModul)
                            End If
                            If Not TestModul.UntereNachbarn.Contains(CoreModul) Then
                                TestModul.UntereNachbarn.Add(CoreModul)
                            End If
                        End If
                    End If
                    'Unterer Nachbar
                    If obereBegrenzungTestModul - p_AbstandVertikal_mm <= untereBegrenzungModul AndAlso
                       obereBegrenzungTestModul >= untereBegrenzungModul Then
                        If (linkeBegrenzungTestModul >= linkeBegrenzungModul AndAlso linkeBegrenzungTestModul <= rechteBegrenzungModul) OrElse _
                           (rechteBegrenzungTestModul >= linkeBegrenzungModul AndAlso rechteBegrenzungTestModul <= rechteBegrenzungModul) Then
                            If Not CoreModul.UntereNachbarn.Contains(TestModul) Then
                                CoreModul.UntereNachbarn.Add(TestModul)
                            End If
                            If Not TestModul.ObereNachbarn.Contains(CoreModul) Then
                                TestModul.ObereNachbarn.Add(CoreModul)
                            End If
                        End If
                    End If
                Next
            Next

            'Module aufgrund der Überdeckung zu Blöcken kombinieren.
            ModuleNachRangfolgeSortiert = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' A working copy lets the removals below leave the caller's collection unchanged.
            ModuleNachRangfolgeSortiert.AddRange(p_ListeModule)
            AlleModulFelder = Nothing
            Dim ZusammenhaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim NeuesFeld As IModulFeld
            Do While ModuleNachRangfolgeSortiert.Count > 0
                ZusammenhaengendeModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                ' Each round starts from the first remaining module, passing an empty list in. The
                ' returned group becomes one field, and all its modules are removed before the
                ' next round. If that group did not contain the starting module, the same module
                ' would be picked again.
                ZusammenhaengendeModule = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(ModuleNachRangfolgeSortiert(0), ZusammenhaengendeModule)
                If AlleModulFelder Is Nothing Then AlleModulFelder = New List(Of IModulFeld)
                ' DirectCast throws InvalidCastException unless r_dach.DatenZeichnung is a PVscout
                ' DatenDachzeichnung. Every field of one call gets the same roof elements and
                ' drawing data.
                NeuesFeld = New EinlegesystemZweilagig(ZusammenhaengendeModule, r_dach.RoofElemente1, DirectCast(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung))
                AlleModulFelder.Add(NeuesFeld)

                For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In ZusammenhaengendeModule
                    ModuleNachRangfolgeSortiert.Remove(pvm)
                Next
            Loop

            Return AlleModulFelder
        End Function

        ''' <summary>
        ''' Public entry point: splits the modules by orientation, groups each part with its own
        ''' gaps, and concatenates the fields with portrait fields first. It always returns a list,
        ''' empty when there are no modules, because a Nothing result from either part is skipped.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                     ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                     ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                     ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                     ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                     ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, _
                                                                     ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            'Module nach Maße zusammenfassen
            Dim ModuleQuerMontiert As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ModuleHochkantMontiert As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Splitting before grouping keeps portrait and landscape modules out of one field,
                ' since neighbours are only searched within the list handed to the overload.
                If PvModul.Hochkant Then
                    ModuleHochkantMontiert.Add(PvModul)
                Else
                    ModuleQuerMontiert.Add(PvModul)
                End If
            Next

            'Module nach Überdeckung in p_AbstandHorizontal_mm Breite und p_AbstandVertikal_mm Höhe berechnen
            Dim ModulFelderHoch As ICollection(Of IModulFeld)
            Dim ModulFelderQuer As ICollection(Of IModulFeld)

            Dim ModulFelder As New List(Of IModulFeld)

            'Hochkant
            ModulFelderHoch = erzeugeZusammenGefassteModulFelder(ModuleHochkantMontiert, _
                                                                 p_HochkantAbstandHorizontal_mm, _
                                                                 p_HochkantAbstandVertikal_mm, _
                                                                 r_Dach)
            If ModulFelderHoch IsNot Nothing Then ModulFelder.AddRange(ModulFelderHoch)

            'Quer
            ModulFelderQuer = erzeugeZusammenGefassteModulFelder(ModuleQuerMontiert, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If ModulFelderQuer IsNot Nothing Then ModulFelder.AddRange(ModulFelderQuer)

            Return ModulFelder
        End Function
    End Class

End Namespace
