' Defines predicates that decide whether another generator unit sits directly beside the reference
' unit anr, with no more than a configured gap between them. Each group of three functions checks
' one direction: anw, anx and any look along the row past anr's right edge. aoa, aob and aoc look
' past its top edge, and aod, aoe and aof look past its bottom edge. Alignment is tested in
' centimetres with a 1 cm tolerance. Gaps are compared after multiplying the centimetre values by
' 10, against the widths anp and anq read from ans.
Option Strict Off

Imports PVscout
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Forms
Imports Galnelio.Dachzeichnung.Controls
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld
    Partial Friend Class fg
        Partial Friend Class fh
            ''' <summary>
            ''' anr is the reference unit that every predicate compares against, and it must be set
            ''' before any of them is called.
            ''' </summary>
            Public anr As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            Public ans As fg
            Public Function anw( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' Comparing IDs excludes anr itself from its own neighbours.
                Return vgl_pvge.ID <> anr.ID
            End Function
            Public Function anx( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' Top edges within 1 cm of each other count as the same row.
                Return Math.Abs(vgl_pvge.Top_cm - anr.Top_cm) <= 1
            End Function
            Public Function any( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' With anr.Right_cm = 100 and anp = 20, the range is 1000 to 1020, so a unit with
                ' Left_cm = 101 (1010) passes.
                Return between( _
                    anr.Right_cm * 10, _
                    anr.Right_cm * 10 + ans.anp, _
                    vgl_pvge.Left_cm * 10 _
                  )
            End Function
            Public Function aoa( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                Return vgl_pvge.ID <> anr.ID
            End Function
            Public Function aob( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' Left edges within 1 cm of each other count as the same column.
                Return Math.Abs(vgl_pvge.Left_cm - anr.Left_cm) <= 1
            End Function
            Public Function aoc( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' The candidate's bottom edge must fall in the anq-wide band that ends at anr's
                ' top edge.
                Return between( _
                    anr.Top_cm * 10 - ans.anq, _
                    anr.Top_cm * 10, _
                    vgl_pvge.Bottom_cm * 10 _
                  )
            End Function
            Public Function aod( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                Return vgl_pvge.ID <> anr.ID
            End Function
            Public Function aoe( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                Return Math.Abs(vgl_pvge.Left_cm - anr.Left_cm) <= 1
            End Function
            Public Function aof( _
                    ByVal vgl_pvge As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl _
                  ) As Boolean
                ' The candidate's top edge must fall in the anq-wide band that starts at anr's
                ' bottom edge.
                Return between( _
                    anr.Bottom_cm * 10, _
                    anr.Bottom_cm * 10 + ans.anq, _
                    vgl_pvge.Top_cm * 10 _
                  )
            End Function
        End Class
    End Class
End Class
End Namespace
