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

        ''' <summary>Ob die Zusammenfassung mehr als ein Dach hat (dann trägt jeder Dachabschnitt den Namen des Dachs).</summary>
        Private Function MehrereDaecher() As Boolean
            Return m_DDZ IsNot Nothing AndAlso m_DDZ.Count > 1
        End Function

        ''' <summary>Der Blitzschutz steht in den Projektdaten (einer für das Projekt), nicht je Dach: ModStyleVerwaltung.BlitzschutzProjektdatenAktiv.</summary>
        Private Function BlitzschutzFuerProjekt() As Boolean
            Return ModStyleVerwaltung.BlitzschutzProjektdatenAktiv()
        End Function

        ''' <summary>Die Namen der Dächer werden gedruckt, wenn es mehr als ein Dach gibt, wie MehrereDaecher.</summary>
        Private Function DachnamenDrucken() As Boolean
            Return Me.MehrereDaecher()
        End Function

        ''' <summary>
        ''' Die Textschlüssel der Zusammenfassung (PrintEngine.getText(Language.X)); jeder Schlüssel hält
        ''' seinen eigenen Namen, wie die Schlüssel von My.Resources.
        ''' </summary>
        Private NotInheritable Class Language
            Public Const CalculationVersionFieldName As String = "CalculationVersionFieldName"
            Public Const CustomerDataHeadline As String = "CustomerDataHeadline"
            Public Const DateFieldName As String = "DateFieldName"
            Public Const DateFormat As String = "DateFormat"
            Public Const ExternalLightningProtection As String = "ExternalLightningProtection"
            Public Const InternalLightningProtection As String = "InternalLightningProtection"
            Public Const LightningProtectionHeadline As String = "LightningProtectionHeadline"
            Public Const No As String = "No"
            Public Const NoLightningProtection As String = "NoLightningProtection"
            Public Const NotRequired As String = "NotRequired"
            Public Const OfferNumberFieldName As String = "OfferNumberFieldName"
            Public Const ProjectDataHeadline As String = "ProjectDataHeadline"
            Public Const ProjectNumberFieldName As String = "ProjectNumberFieldName"
            Public Const Required As String = "Required"
            Public Const Roof As String = "Roof"
            Public Const SeparationDistance As String = "SeparationDistance"
            Public Const UserDataHeadline As String = "UserDataHeadline"
            Public Const VersionPvScoutFieldName As String = "VersionPvScoutFieldName"
            Public Const Yes As String = "Yes"
        End Class

    End Class
End Namespace
