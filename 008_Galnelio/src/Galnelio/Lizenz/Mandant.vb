Namespace Galnelio.Lizenz

    ''' <summary>
    ''' Was der Mandant (die Lizenz des Anwenders) freischaltet, wie das Hauptfenster seine Menüs danach
    ''' ein- und ausblendet. Die Programmteile folgen dem Lizenzstand, den ModMelvaToLizenz hält: ohne
    ''' Lizenz ist nichts davon frei. Banner, Hilfe und Firmeninfo sind Einstellungen des Mandanten, die
    ''' keine Lizenz trägt: sie sind aus, bis sie gesetzt werden.
    ''' </summary>
    Public NotInheritable Class Mandant

        Private Sub New()
        End Sub

        Private Shared ReadOnly s_MandantInfo As New Info

        Public Shared ReadOnly Property MandantInfo As Info
            Get
                Return s_MandantInfo
            End Get
        End Property

        Public NotInheritable Class Info

            ''' <summary>Statik und Dachzeichnung: nur die Vollversion.</summary>
            Public ReadOnly Property Statik As Boolean
                Get
                    Return LizenzInfo.istVollversion()
                End Get
            End Property

            Public ReadOnly Property Dachzeichnung As Boolean
                Get
                    Return LizenzInfo.istVollversion()
                End Get
            End Property

            ''' <summary>Die Gestellsystem-Version (ohne Lizenz die reduzierte Version).</summary>
            Public ReadOnly Property Montagesystem As Boolean
                Get
                    Return ModMelvaToLizenz.isGestellversionVersion()
                End Get
            End Property

            ''' <summary>Die Basisversion: Lizenzstufe 0.</summary>
            Public ReadOnly Property Basisversion As Boolean
                Get
                    Return ModMelvaToLizenz.istBasicLL0()
                End Get
            End Property

            ''' <summary>Das automatische Solarangebot: die Angebotsversion.</summary>
            Public ReadOnly Property Solarangebot_Auto As Boolean
                Get
                    Return ModMelvaToLizenz.isAngebotVersion()
                End Get
            End Property

            ''' <summary>Der Hauptbenutzer, der Benutzer anlegen darf: die Angebotsversion für Administratoren.</summary>
            Public ReadOnly Property IsMaster As Boolean
                Get
                    Return ModMelvaToLizenz.isAngebotVersionAdmin()
                End Get
            End Property

            Public ReadOnly Property UpdateCheck As Boolean
                Get
                    Return ModMelvaToLizenz.isUpdatefaehig()
                End Get
            End Property

            Public Property Banner As Boolean
            Public Property Hilfe_FAQ As Boolean
            Public Property Hilfe_Online As Boolean
            Public Property Info_Firma As Boolean

        End Class

    End Class

End Namespace
