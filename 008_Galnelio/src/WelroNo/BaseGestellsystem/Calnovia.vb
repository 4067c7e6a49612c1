' Keeps the clamp, screw, hook, support and option settings for this rack type as properties over
' backing fields, works out the rail type from the chosen carrier profile, and copies a rail
' article into a new rail article. Most properties just read and write their field. Setting
' Klemmsystem also sets both module gaps. Both rail-type getters rewrite TraegerProfilArt each
' time they run, so reading them before a profile is chosen fixes the profile to PROFI_05. The
' rail conversion is a property-by-property transfer into a freshly created object.
Imports WelroNo.Typ.Geometrie
Imports OQ = Calnovia.Auflast
Imports OL = Calnovia.Typ
Imports OS = Calnovia.Artikelbeschreibungen
Imports OV = Calnovia.Verbinder
Imports WelroNo.Galnelio
Imports OA = Calnovia.Artikel
Imports WelroNo.Galnelio.Extensions
Imports Galnelio.Sqm
Imports Velterex.dto
Imports WelroNo.Dachzeichnung

Namespace PVscout.BaseGestellsystem

    Partial Public Class Calnovia
        Inherits WelroNo.Dachzeichnung.BaseGestellsystem


#Region "Variablen"
        ' Die Felder stehen in PVscout/BaseGestellsystem/Calnovia.vb (Region "Eigenschaften").

#End Region

#Region "Eigenschaften"

        ''' <summary>
        ''' The getter returns whatever was stored, Nothing included; only the setter has side
        ''' effects on other fields.
        ''' </summary>
        Public Property Klemmsystem() As OL.Klemmsystem
            Get
                Return Me.m_Klemmsystem
            End Get
            Set(ByVal value As OL.Klemmsystem)
                Me.m_Klemmsystem = value

                ' Assigning Nothing leaves the previously set gaps untouched rather than resetting
                ' them to zero.
                If Me.m_Klemmsystem IsNot Nothing Then
                    ' Both directions take the same single gap value, so right after a non-Nothing
                    ' assignment the horizontal and vertical spacing are equal; a clamp gap of 20
                    ' mm sets both to 20 mm. Later direct writes to either field can make them
                    ' differ again.
                    m_AbstandPVModuleHorizontal_mm = m_Klemmsystem.SpaltZwischenDenModulen_mm
                    m_AbstandPVModuleVertikal_mm = m_Klemmsystem.SpaltZwischenDenModulen_mm
                End If

            End Set
        End Property

        Public Property Holzschraube As OA.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(ByVal value As OA.Schraube)
                m_Holzschraube = value
            End Set
        End Property

        Public Property KlickTop As Boolean
            Get
                Return m_KlickTop
            End Get
            Set(ByVal value As Boolean)
                m_KlickTop = value
            End Set
        End Property

        Public Property Schiene6MeterVerwenden As Boolean
            Get
                Return m_Schiene6MeterVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_Schiene6MeterVerwenden = value
            End Set
        End Property

        Public Property Stuetze As OA.Stuetze
            Get
                Return m_Stuetze
            End Get
            Set(ByVal value As OA.Stuetze)
                m_Stuetze = value
            End Set
        End Property

        Public Property UnterstuetzterModultyp As ModulTyp  'Wird nur bei Auswahl der Modulorientierung benötigt
            Get
                Return m_UnterstuetzterModultyp
            End Get
            Set(ByVal value As ModulTyp)
                m_UnterstuetzterModultyp = value
            End Set
        End Property



        Public Property RapidKlemmeVerwenden As Boolean
            Get
                Return m_RapidKlemmeVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_RapidKlemmeVerwenden = value
            End Set
        End Property

        Public Property KralleKlemmeVerwenden As Boolean
            Get
                Return m_KralleKlemmeVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_KralleKlemmeVerwenden = value
            End Set
        End Property

        Public Property EloxierteKlemmenVerwenden As Boolean
            Get
                Return m_EloxierteKlemmenVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_EloxierteKlemmenVerwenden = value
            End Set
        End Property

        Public Property UnterlegplatteVerwenden As Boolean
            Get
                Return m_UnterlegplatteVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_UnterlegplatteVerwenden = value
            End Set
        End Property

        Public Property AltenKabelClipVerwenden As Boolean
            Get
                Return m_AltenKabelClipVerwenden
            End Get
            Set(ByVal value As Boolean)
                m_AltenKabelClipVerwenden = value
            End Set
        End Property

        Public Property Erdungsmittelklemme As Boolean
            Get
                Return m_Erdungsmittelklemme
            End Get
            Set(ByVal value As Boolean)
                m_Erdungsmittelklemme = value
            End Set
        End Property

        'Bei Calnovia wird beispielsweise eine max. Schienenlänge beim 15-er Dach benötigt.
        Public Property GewuenschteStangenLaengeFuerStuecklistenBerechnung_m As Decimal
            Get
                Return m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m
            End Get
            Set(ByVal value As Decimal)
                m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m = value
            End Set
        End Property

        Public Property CalnoviaDacheindeckung As OL.Befestigungsmittel
            Get
                Return m_CalnoviaDacheindeckung
            End Get
            Set(ByVal value As OL.Befestigungsmittel)
                m_CalnoviaDacheindeckung = value
            End Set
        End Property

        Public Property HakenVariante As OA.Haken.Variante
            Get
                Return m_HakenVariante
            End Get
            Set(ByVal value As OA.Haken.Variante)
                m_HakenVariante = value
            End Set
        End Property

        ''' <summary>
        ''' Has no field of its own; each read goes through HakenVerteilung, so it always reflects
        ''' the current hook distribution.
        ''' </summary>
        Public ReadOnly Property jedeXteDk As Integer
            Get
                Return Me.HakenVerteilung.JedeXteDk
            End Get
        End Property

        'Sparring
        ''' <summary>
        ''' Alphanummerische Belegung der Module
        ''' </summary>
        ''' <remarks>A1, Ab4, ..</remarks>
        Public Property GestellBelegung As Global.Galnelio.Typ.GestellBelegung
            Get
                Return m_gestellBelegung
            End Get
            Set(value As Global.Galnelio.Typ.GestellBelegung)
                m_gestellBelegung = value
            End Set
        End Property


        ''' <summary>
        ''' Berücksichtigt alle Sonderfälle und gibt den Schienentyp zurück.
        ''' </summary>
        Public ReadOnly Property SchienenTyp() As OL.Schienentyp
            Get
                ' Reading this property is not free of side effects, because the branches below
                ' assign TraegerProfilArt.
                Dim schiene As OL.Schienentyp = Nothing

                ' A special-case rail on the profile takes priority, and its Schienentyp is taken
                ' as it is, even when Nothing. The fallback after the If covers that Nothing case.
                If Me.TraegerProfilArt IsNot Nothing AndAlso Me.TraegerProfilArt.Sonderfall.Schiene IsNot Nothing Then
                    schiene = DirectCast(Me.TraegerProfilArt.Sonderfall.Schiene.Schienentyp, OL.Schienentyp)
                Else
                    ' This branch runs when no profile is set or the profile has no special-case
                    ' rail. A missing profile is replaced by PROFI_05 before the rail is looked
                    ' up.
                    If Me.TraegerProfilArt Is Nothing OrElse Me.TraegerProfilArt.Sonderfall.Schiene IsNot Nothing Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.ECO_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.ECO_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.PROFI_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.PROFIPLUS.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFIPLUS
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_LIGHT.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_LIGHT
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_PLUS.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_PLUS
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.FIXZ7_OBEN.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.FIXZ7_OBEN
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.FIXZ15_OBEN.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.FIXZ15_OBEN
                    Else
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    End If

                    ' The rail comes from the normalised profile, so an unknown profile yields the
                    ' PROFI_05 rail.
                    schiene = DirectCast(Me.TraegerProfilArt.getSchienentyp(), OL.Schienentyp)
                End If

                ' Only reached when a special-case rail exists but carries no Schienentyp; the
                ' profile's standard rail then fills in. The result is Nothing only if
                ' getSchienentyp itself returns Nothing.
                If schiene Is Nothing AndAlso Me.TraegerProfilArt IsNot Nothing Then
                    schiene = DirectCast(Me.TraegerProfilArt.getSchienentyp(), OL.Schienentyp)
                End If

                Return schiene

            End Get
        End Property

        ''' <summary>
        ''' Berücksichtigt den Eigenaben dem Manager von einer Schienenauswahl
        ''' </summary>
        Public ReadOnly Property SchienenTypGt() As OL.Schienentyp
            Get
                ' Same selection as SchienenTyp with one difference: a special-case rail whose
                ' Schienentyp is Nothing gets no fallback to the standard rail. This getter also
                ' writes TraegerProfilArt.
                Dim schiene As OL.Schienentyp = Nothing

                ' Callers must be ready for a Nothing result, because this branch hands back the
                ' special-case rail type unchecked.
                If Me.TraegerProfilArt IsNot Nothing AndAlso Me.TraegerProfilArt.Sonderfall.Schiene IsNot Nothing Then
                    schiene = DirectCast(Me.TraegerProfilArt.Sonderfall.Schiene.Schienentyp, OL.Schienentyp)
                Else
                    ' This is the same normalisation chain as in SchienenTyp. A profile added to
                    ' one chain has to be added to the other, or the two getters will give
                    ' different rails for it.
                    If Me.TraegerProfilArt Is Nothing OrElse Me.TraegerProfilArt.Sonderfall.Schiene IsNot Nothing Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.ECO_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.ECO_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.PROFI_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.PROFIPLUS.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFIPLUS
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_05.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_05
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_LIGHT.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_LIGHT
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.SOLO_PLUS.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.SOLO_PLUS
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.FIXZ7_OBEN.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.FIXZ7_OBEN
                    ElseIf Me.TraegerProfilArt.ToString() = OL.TraegerProfilArt.FIXZ15_OBEN.ToString() Then
                        Me.TraegerProfilArt = OL.TraegerProfilArt.FIXZ15_OBEN
                    Else
                        Me.TraegerProfilArt = OL.TraegerProfilArt.PROFI_05
                    End If

                    ' There is no fallback step after this, so the value returned here is final.
                    schiene = DirectCast(Me.TraegerProfilArt.getSchienentyp(), OL.Schienentyp)
                End If

                Return schiene
            End Get
        End Property


#End Region

#Region "Methoden"

        ''' <summary>
        ''' Erstellt eine neue Galnelio-Schiene (APX) aus einer Calnovia-Schiene
        ''' </summary>
        Private Function konvertiereCalnoviaSchieneZuGalnelioSchiene(ByVal p As OA.Schiene) As WelroNo.Artikel.Schiene
            ' A new target object is built on every call and filled from p one property at a time.
            ' p must not be Nothing, since the first read from it would raise a
            ' NullReferenceException.
            Dim vsSchiene As New WelroNo.Artikel.Schiene

            vsSchiene.ArtikelNr = p.ArtikelNr
            vsSchiene.Groesse = p.Groesse
            vsSchiene.Preis = p.Preis
            vsSchiene.Bezeichnung = p.Bezeichnung
            ' A missing rail type becomes an empty string, so Typ is never Nothing after
            ' conversion; otherwise the type's ToString text is stored.
            vsSchiene.Typ = If(p.Schienentyp Is Nothing, "", p.Schienentyp.ToString)
            vsSchiene.Hersteller = p.Hersteller
            vsSchiene.Beschreibung = p.Beschreibung
            vsSchiene.Gewicht_kg = p.Gewicht_kg
            ' Length, width, height and weight are assigned directly with no conversion, so the
            ' values stay in the millimetre and kilogram units of the source.
            vsSchiene.Laenge_mm = p.Laenge_mm
            vsSchiene.Breite_mm = p.Breite_mm
            vsSchiene.Hoehe_mm = p.Hoehe_mm
            vsSchiene.Material = p.Material
            vsSchiene.Einheit = p.Einheit
            ' Any property of the target not assigned above keeps the default it had after New.
            vsSchiene.Verpackungseinheit = p.Verpackungseinheit

            Return vsSchiene

        End Function

#End Region

    End Class

End Namespace
