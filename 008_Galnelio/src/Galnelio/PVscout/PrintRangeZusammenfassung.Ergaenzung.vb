Namespace Galnelio.PVscout
    Partial Public Class PrintRangeZusammenfassung

        ''' <summary>
        ''' Die Farbe der Warnhinweise der Auslastung: rot, wie die Hinweise im Ausdruck der Auslegung.
        ''' </summary>
        Private Function getWarnfarbe() As Color
            Return Color.Red
        End Function

        ''' <summary>
        ''' Das Muster des Pinsels der Warnhinweise; beide Farben des Pinsels sind die Warnfarbe, der Text
        ''' erscheint daher in ihr voll.
        ''' </summary>
        Private Function getSchraffur() As Drawing2D.HatchStyle
            Return Drawing2D.HatchStyle.Percent50
        End Function

        ''' <summary>Die Kontaktdaten des Anwenders, wie doPrintUserdata.</summary>
        Private Function druckeAnwender(ByVal p_printingArea As RectangleF, ByVal p_kontakt As Galnelio.Kontakt.Anwenderdaten) As RectangleF
            Return Me.doPrintUserdata(p_printingArea, p_kontakt)
        End Function

        ''' <summary>
        ''' Der Blitzschutz steht kompakt auf einer Seite, wenn er nicht je Dach (mit den Dachparametern,
        ''' ModStyleVerwaltung.BlitzschutzDachparameterAktiv) gedruckt wird.
        ''' </summary>
        Private ReadOnly Property BlitzschutzKompakt As Boolean
            Get
                Return Not ModStyleVerwaltung.BlitzschutzDachparameterAktiv()
            End Get
        End Property

        ''' <summary>Die Daten des Lastprofils werden gedruckt, wenn der Verbrauch freigeschaltet ist (ModStyleVerwaltung.VerbrauchAktiv).</summary>
        Private ReadOnly Property LastprofilDruckenAktiv As Boolean
            Get
                Return ModStyleVerwaltung.VerbrauchAktiv()
            End Get
        End Property

    End Class
End Namespace
