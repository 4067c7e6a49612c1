' Members of the mounting-system classes that the roof drawing (GUI/PVGenerator/UserDachZeichnung.10/.14/.24) reads and that
' exist nowhere, written from those callers (SESSION6 rule 2): product geometry and areas are held values, 0 / Nothing
' until the system's data sets them; no value is invented here.

Namespace PVscout.Dachzeichnung
    Partial Public MustInherit Class BaseGestellsystem

        ''' <summary>Der Platzbereich, den das System für die Zeichnung angibt (gehaltener Wert, Nothing bis gesetzt).</summary>
        Public Property Platzbereich As Object

        Public Function getPlatzbereich() As Object
            Return Me.Platzbereich
        End Function

    End Class
End Namespace

Namespace PVscout.Gestellsystem.Calnovia
    Partial Public Class FixZ

        ''' <summary>Die Höhe des Gestells (Vorderkante), die die Statik der Modulfelder übergibt (gehaltener Wert, 0 bis gesetzt).</summary>
        Public Property GestellsystemHoehe As New GestellsystemHoeheAngabe

        Public Class GestellsystemHoeheAngabe
            Public Property PositionVorderkante As Double
        End Class

    End Class
End Namespace

Namespace PVscout.Gestellsystem.Welvotia
    Partial Public Class Garleren

        ''' <summary>
        ''' Die Maße des Schienensatzes (links, rechts) und der Gitter (oben, Mitte, unten, Untergitter) in m, aus denen die
        ''' Dachzeichnung den Versatz der Verblechung rechnet; gehaltene Werte, 0 bis die Daten des Systems sie setzen.
        ''' </summary>
        Public Property RailsetLinks As System.Drawing.SizeF
        Public Property RailsetRechts As System.Drawing.SizeF
        Public Property UpperGrid As System.Drawing.SizeF
        Public Property MidGrid As System.Drawing.SizeF
        Public Property LowerGrid As System.Drawing.SizeF
        Public Property Heigh_Subgrid As Double

        Public Function Width_Railset(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Return Me.RailsetLinks
        End Function

        Public Function Width_RailsetRechts(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Return Me.RailsetRechts
        End Function

        Public Function Height_UpperGrid(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Return Me.UpperGrid
        End Function

        Public Function Height_midGrid(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Return Me.MidGrid
        End Function

        Public Function Heigh_LowerGrid(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Return Me.LowerGrid
        End Function

    End Class
End Namespace
