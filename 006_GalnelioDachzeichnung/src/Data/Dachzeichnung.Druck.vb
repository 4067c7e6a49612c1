Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Data

    ' Werte der Dachzeichnung und ihrer Teile, die der Ausdruck der Dachzeichnung liest, von seinen
    ' Aufrufern her geschrieben: aus den Punkten und Feldern, die die Zeichnung hält; was keine
    ' Quelle in ihr hat, ist ein gehaltener Wert (leer, bis die Eingabe ihn setzt).

    Partial Public Class Dachzeichnung

        ''' <summary>Die Form des Dachs, wie der Ausdruck sie prüft: Flachdach oder nicht.</summary>
        Public Class DachformDaten
            Private ReadOnly m_Dachart As Galnelio.Typ.Dachart
            Public Sub New(ByVal p_Dachart As Galnelio.Typ.Dachart)
                m_Dachart = p_Dachart
            End Sub
            Public ReadOnly Property IstFlachdach As Boolean
                Get
                    Return m_Dachart IsNot Nothing AndAlso m_Dachart = Galnelio.Typ.Dachart.FLACHDACH
                End Get
            End Property
            Public ReadOnly Property IstFassade As Boolean
                Get
                    Return m_Dachart IsNot Nothing AndAlso m_Dachart = Galnelio.Typ.Dachart.FASSADE
                End Get
            End Property
            ''' <summary>Ein Flachdach mit eigener Neigung: die Dacharten kennen keines.</summary>
            Public ReadOnly Property IstFlachdachMitNeigung As Boolean
                Get
                    Return False
                End Get
            End Property
        End Class

        ''' <summary>Die Form des Dachs nach seiner Dachart.</summary>
        Public ReadOnly Property Dachform As DachformDaten
            Get
                Return New DachformDaten(Me.Dachart)
            End Get
        End Property

        ''' <summary>Die Bezeichnung des Projekts, zu dem das Dach gehört (für die Überschrift).</summary>
        Public Property Projektbezeichnung As String = String.Empty

        ''' <summary>Der freie Text zum Dach, den die Legende druckt.</summary>
        Public Property Freitext As String = String.Empty

        ''' <summary>Ob die Module doppelseitig (Ost/West, Rücken an Rücken) stehen.</summary>
        Public Property isDoppelseitig As Boolean

        ''' <summary>Ob die Module aufgeständert stehen.</summary>
        Public Property IstAufgestaendert As Boolean

        ''' <summary>Die Punkte der Dachkontur: die Eckpunkte des Dachs von links unten.</summary>
        Public Function getDachkonturPunkte() As PointF()
            Return Me.getDachEckpunkteVonLinksUnten_m()
        End Function

        ''' <summary>Die Pfade des Modulfelds p_Index.</summary>
        Public Function getModulfeldPfade(ByVal p_Index As Integer) As GraphicsPath()
            Return Me.getPVModulfelderEckpunkteVonLinksUnten_m(p_Index)
        End Function

        ''' <summary>Die Pfade des Dachobjekts p_Index (die Störobjekte sind die Dachobjekte).</summary>
        Public Function getDachobjektPfade(ByVal p_Index As Integer) As GraphicsPath()
            Return Me.getStoerobjekteEckpunkteVonLinksUnten_m(p_Index)
        End Function

        ''' <summary>Die Pfade, die an der Seite bemaßt werden: die Modulfelder.</summary>
        Public ReadOnly Property PfadeSeite As GraphicsPath()
            Get
                Return Me.getPVModulfelderEckpunkteVonLinksUnten_m(-1)
            End Get
        End Property

    End Class

    Partial Public Class Modulfield

        ''' <summary>Die Neigung des Felds in Grad (gehalten, 0, bis die Eingabe sie setzt).</summary>
        Public Property Neigung As Single

        ''' <summary>Der Abstand der Modulreihen in m: der senkrechte Modulabstand.</summary>
        Public ReadOnly Property ReihenAbstand As Single
            Get
                Return Me.AbstandDerModule_mm.Height / 1000.0F
            End Get
        End Property

        ''' <summary>Der Abstand der Module in der Reihe in m: der waagerechte Modulabstand.</summary>
        Public ReadOnly Property ModulAbstand As Single
            Get
                Return Me.AbstandDerModule_mm.Width / 1000.0F
            End Get
        End Property

        Public ReadOnly Property ModulAbstandHorizontal As Single
            Get
                Return Me.AbstandDerModule_mm.Width / 1000.0F
            End Get
        End Property

        Public ReadOnly Property ModulAbstandVertikal As Single
            Get
                Return Me.AbstandDerModule_mm.Height / 1000.0F
            End Get
        End Property

    End Class

    Partial Public Class Dachobjekt

        ''' <summary>Die Größe des Objekts in mm: die Ausdehnung seiner Eckpunkte.</summary>
        Public ReadOnly Property Groesse As SizeF
            Get
                If Me.ListeEckpunkteVonLinksUnten_m Is Nothing OrElse Me.ListeEckpunkteVonLinksUnten_m.Count = 0 Then Return SizeF.Empty
                Dim minX As Single = Single.MaxValue, maxX As Single = Single.MinValue
                Dim minY As Single = Single.MaxValue, maxY As Single = Single.MinValue
                For Each p As PointF In Me.ListeEckpunkteVonLinksUnten_m
                    minX = Math.Min(minX, p.X) : maxX = Math.Max(maxX, p.X)
                    minY = Math.Min(minY, p.Y) : maxY = Math.Max(maxY, p.Y)
                Next
                Return New SizeF((maxX - minX) * 1000.0F, (maxY - minY) * 1000.0F)
            End Get
        End Property

    End Class

    Partial Public Class PVModul

        ''' <summary>Die Breite eines Segments des Moduls in mm (0: nicht segmentiert; gehalten, bis die Moduldaten sie setzen).</summary>
        Public Property Segmentbreite As Double

    End Class

End Namespace
