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

        ''' <summary>Der Katalogeintrag des Systems (GestellsystemManager.getGestellsystemTyp), mit dem die Warnungen (UserDachZeichnung.12) es vergleichen.</summary>
        Public ReadOnly Property Gestellsystemtyp As PVscout.Gestellsystem.Gestellsystemtyp
            Get
                Return PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(Me)
            End Get
        End Property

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

        ''' <summary>Der Abstand der Teleskoprohre in m (ab 2,4 m braucht es eine zusätzliche Dachlatte); gehaltener Wert, 0 bis gesetzt.</summary>
        Public Property Teleskoprohrabstand As Double

        ''' <summary>
        ''' Ob das System zum Dach passt (UserDachZeichnung.12): die Neigung liegt zwischen 5 und 75 Grad und die Eindeckung ist
        ''' ein Ziegel des Schrägdachs, wie GestellsystemBerechnenenMoeglich es für die Verblechung verlangt; der Lattenabstand
        ''' geht in keine Regel des Codes ein.
        ''' </summary>
        Public Function PasstZuDach(ByVal p_Dachneigung As Single, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Lattenabstand As Single) As Boolean
            Return Galnelio.Dachzeichnung.modDachzeichnung.between(5, 75, p_Dachneigung) AndAlso Global.PVscout.Typ.Dacheindeckung.alleZiegelDacheindeckungenSchraegdach.Contains(p_Dacheindeckung)
        End Function

    End Class
End Namespace

Namespace PVscout.BaseGestellsystem
    Partial Public Class Welvotia

        ''' <summary>Ob das Garleren-System mit Dachhaken montiert wird (UserDachZeichnung.12 warnt dann vor asymmetrischen Feldern); gehaltener Wert, nein bis gesetzt.</summary>
        Public Property Dachhakenmontage As Boolean

    End Class
End Namespace

Namespace PVscout.Gestellsystem.Calnovia
    Partial Public Class BasisGestellsystem

        ''' <summary>Die Spannweite in m, über 2,4 m warnt die Dachzeichnung (UserDachZeichnung.12); gehaltener Wert, 0 bis gesetzt.</summary>
        Public Property Spannweite As Decimal

    End Class
End Namespace
