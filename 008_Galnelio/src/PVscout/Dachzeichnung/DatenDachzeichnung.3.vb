' Extends the shared roof-drawing data with PVscout behaviour. Changing the roof type can replace
' the mounting system. Roof-covering and east-west checks are derived from the current covering
' and mounting system, and the arrow-position lists are created on first use. SetDefaultFlachdach
' resets the drawing to a flat-roof default. It assigns Dachart last, so the overridden setter may
' then pick a default mounting system for this object. getModulNeigung_grad scales the base module
' tilt by the mounting system's factor whenever a system is set.
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung

Namespace PVscout.Dachzeichnung

    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung

#Region "Properties"

        Public Overrides Property Dachart As Galnelio.Typ.Dachart
            Set(value As Galnelio.Typ.Dachart)
                ' The flag is worked out before the base value is replaced, because the comparison
                ' needs the old roof type.
                Dim neuesGestellsystem As Boolean = False
                If Not Me.Dachart = value Then
                    ' A new system is chosen only when the value really changes and either no
                    ' system exists or the change crosses between a type istFlachDach accepts and
                    ' one istSchraegdach accepts. Switching between two pitched types keeps the
                    ' current system.
                    If Me.Gestellsystem Is Nothing OrElse (Me.istFlachDach(value) AndAlso Me.istSchraegdach(Me.Dachart)) OrElse (Me.istSchraegdach(value) AndAlso Me.istFlachDach(Me.Dachart)) Then
                        neuesGestellsystem = True
                    End If
                End If
                ' The new roof type is stored before the default system is requested, so anything
                ' the manager reads from this object already reflects it.
                MyBase.Dachart = value
                ' The default system is built for the new roof type.
                If neuesGestellsystem Then
                    Me.BaseGestellsystem = PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(Me)
                End If
            End Set
            Get
                Return DirectCast(MyBase.Dachart, Galnelio.Typ.Dachart)
            End Get
        End Property

        Public ReadOnly Property istTrapez As Boolean
            Get
                ' True only for trapezoidal sheet covering; every other covering gives False.
                Return If(Me.Dacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH), True, False)
            End Get
        End Property

        Public ReadOnly Property istZiegel As Boolean
            Get
                ' Seven coverings count as tiled, taken from both the Galnelio and the PVscout
                ' covering enums; any other covering gives False.
                Return If(Me.Dacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ) OrElse Me.Dacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE) OrElse Me.Dacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.SCHIEFER) OrElse Me.Dacheindeckung.Equals(PVscout.Typ.Dacheindeckung.TEGALIT) OrElse Me.Dacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE) OrElse Me.Dacheindeckung.Equals(PVscout.Typ.Dacheindeckung.MARSIGLIESE) OrElse Me.Dacheindeckung.Equals(PVscout.Typ.Dacheindeckung.PORTOGHESE), True, False)
            End Get
        End Property

        Public Overrides ReadOnly Property istOstWestDach As Boolean
            Get
                ' Without a mounting system the roof is never treated as east-west.
                If Me.Gestellsystem Is Nothing Then
                    Return False
                End If

                ' The answer depends only on the runtime class of the mounting system, checked
                ' against eight listed classes. A system class not in this list counts as not
                ' east-west.
                If TypeOf (Me.Gestellsystem) Is Renvotro.Gestellsystem.TritonOstWestAufstaenderung OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100 OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest OrElse TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest Then
                    Return True
                Else
                    Return False
                End If


            End Get
        End Property

        Public Property PosVertikalePfeile As List(Of Item)
            Get
                ' Created on first read, so the getter never returns Nothing, even after the
                ' setter stored Nothing. Callers get the stored list itself, so adding to it
                ' changes this drawing.
                If m_PosVertikalePfeile Is Nothing Then
                    m_PosVertikalePfeile = New List(Of Item)
                End If
                Return m_PosVertikalePfeile
            End Get
            Set(value As List(Of Item))
                m_PosVertikalePfeile = value
            End Set
        End Property


        Public Property PosHorizontalePfeile As List(Of Item)
            Get
                ' Same lazy creation as the vertical arrow list.
                If m_PosHorizontalePfeile Is Nothing Then
                    m_PosHorizontalePfeile = New List(Of Item)
                End If
                Return m_PosHorizontalePfeile
            End Get
            Set(value As List(Of Item))
                m_PosHorizontalePfeile = value
            End Set
        End Property

        Public Property HoeheLattung_mm As Double
            Get
                Return m_HoeheLattung_mm
            End Get
            Set(value As Double)
                m_HoeheLattung_mm = value
            End Set
        End Property

        Public Property BlitzschutzVorhanden As Boolean
            Get
                Return m_BlitzschutzVorhanden
            End Get
            Set(value As Boolean)
                m_BlitzschutzVorhanden = value
            End Set
        End Property

        Public Property UessTyp2 As Boolean
            Get
                Return m_UessTyp2
            End Get
            Set(value As Boolean)
                m_UessTyp2 = value
            End Set
        End Property

        Public ReadOnly Property AnzahlSonderKabelStrangverschaltung As Integer
            Get
                ' Keys are module-area numbers (RefAnlBereichNummer), so the count is the number
                ' of areas with at least one over-long cable. Example with a 33 m threshold: area
                ' 1 has 3500 cm and 4000 cm, area 2 has 1000 cm; 35 > 33 adds area 1, its second
                ' cable is skipped, 10 fails the test, so the result is 1.
                Dim d As New Dictionary(Of Integer, Integer)

                For Each aktKabel In Me.ListeKabelZwischenAnschlussDosenPVModul
                    ' Once an area is counted, its later cables are skipped, so each area is
                    ' counted at most once.
                    If d.ContainsKey(aktKabel.RefAnlBereichNummer) Then Continue For
                    ' Centimetres divided by 100 give metres; the test is strictly greater, so a
                    ' cable exactly at the threshold does not count.
                    If aktKabel.laengeKabel_cm / 100 > Me.MeterAnschlusskabelNotwendigFuerStrangverschaltung Then
                        d.Add(aktKabel.RefAnlBereichNummer, CInt(aktKabel.laengeKabel_cm / 100))
                    End If
                Next

                Return d.Count

            End Get
        End Property

        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                ' On flat roofs the mounting system decides, so Gestellsystem must be set whenever
                ' the roof is flat, because it is dereferenced here.
                If Me.istFlachDach(Me.Dachart) AndAlso Me.Gestellsystem.DachKonstruktionenAusrichtungVertikal Then Return True
                ' Rafter construction is vertical regardless of the roof type.
                If Me.DachKonstruktionsArt.Equals(Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then Return True
                Return False
            End Get
        End Property


#End Region

#Region "Funktionen"
        Public Sub SetDefaultFlachdach()
            'Basis-DachDaten anlegen ...
            Me.ListeDachEckpunkte = New List(Of RoofPoint)
            ' Every drawing list is replaced by a new empty list, so objects from a previous
            ' drawing are dropped rather than kept.
            Me.ListeDachEckpunkteOhneAusrichtungFuerFlachdach = New List(Of RoofPoint)
            Me.ListeDachhaken = New List(Of RafterPoint)
            Me.ListeDachkonstruktion = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)
            Me.ListeDachobjekte = New List(Of Dachobjekt)
            Me.ListeModulfelder = New List(Of Modulfield)
            Me.ListePVModule = New List(Of PVModul)
            Me.ListeSchatten = New List(Of Shadow)
            Me.ListeSchienen = New List(Of Rail)
            Me.ListeZusammengefassteModulfelder = New List(Of ZusammengefasstesModulfeld)
            Me.ListeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            Me.ListeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)
            Me.Querlattung = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)
            Me.Buegel = New List(Of Galnelio.Dachzeichnung.Data.Buegel)
            Me.Verblechung = New List(Of Galnelio.Dachzeichnung.Data.Verblechung)
            Me.ListeDachabmessungen = New List(Of Item)

            Me.BreiteAttika = 0.15
            Me.HoeheOberkanteAttika = 0.15
            Me.SchienenauskragunglinksInmm = 0.15
            Me.SchienenauskragungrechtsInmm = 0.15
            Me.RandabstandOben = 30
            Me.RandabstandUnten = 80
            Me.Aufstaenderungswinkel_grad = 10
            Me.RandabstandLinks = 30
            Me.RandabstandRechts = 30
            Me.Gebaeudehoehe_m = 6
            Me.Azimut_grad = 0
            Me.DrehungDerZeichnungUmGrad = 180
            Me.DachLaenge_mm = 15000
            Me.DachAbmessung_b_mm = 15000
            ' The buffers are set for a flat roof before Dachart itself is assigned below, passing
            ' the current manual buffer values back in.
            Me.SetManuellePufferZwischenUNDHoeheInMMAndArtDesDaches(Galnelio.Typ.Dachart.FLACHDACH, False, Me.ManuellePufferZwischenUndHoeheHorizontaleAusr, Me.ManuellePufferZwischenUndHoeheVertikaleAusr, 0, 0, 0)
            Me.Rasterweite_mm = 5000
            ' Assigned after the dimensions and through the overridden setter, so a default
            ' mounting system is built if none exists or the previous type was pitched.
            Me.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            Me.DachKonstruktionsArt = Galnelio.Typ.Dachkonstruktion.BETONDACH
            Me.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
            Me.KeineModulbelegungMoeglich = False
            Me.SetDefaultHorizModuloberkante_mm(100)
            Me.StandsortAdresse = String.Empty
            ' This is the threshold AnzahlSonderKabelStrangverschaltung compares cable lengths
            ' against.
            Me.MeterAnschlusskabelNotwendigFuerStrangverschaltung = 33 'Meter
            Me.StandardKabelLaengeAusLantetixCloud_m = 33
            Me.MinAbstandModulreihe = 0 'Meter
            Me.MinAbstandModulfeldKeepOut = 0
            Me.StartPosition = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN

        End Sub


        ''' <summary>
        ''' Bestimmung der Modulneigung in Grad
        ''' Wenn ausschliesslich die Modulneigung zurückgegeben werden soll, kann auch korrigiert durch das Gestell über p_NurModulNeigungZurueckGeben gesteuert werden.
        ''' Dieses Feature sind dann genutzt wenn mehrere Dachzeichnungen (z.B Querlattung) ausgerichtet werden.
        ''' </summary>
        Public Overrides Function getModulNeigung_grad(p_NurModulNeigungZurueckGeben As Boolean) As Integer

            ' Without a mounting system the base tilt is returned unchanged.
            If Me.Gestellsystem Is Nothing Then Return MyBase.getModulNeigung_grad(p_NurModulNeigungZurueckGeben)
            ' When the tilt depends on the system and only the module tilt is wanted, the system
            ' factor itself is returned as the tilt, converted by CInt, without using the base
            ' value.
            If Me.NeigungSystemAbhaengig AndAlso p_NurModulNeigungZurueckGeben Then Return CInt(Me.Gestellsystem.ModulNeigungGestellFaktor)

            ' Otherwise the base tilt is multiplied by the factor and converted by CInt, which
            ' rounds halves to even. For example, a base of 10 with factor 1.5 gives 15, and a
            ' base of 5 with factor 0.5 gives 2.5, which becomes 2.
            Return CInt(CDec(MyBase.getModulNeigung_grad(p_NurModulNeigungZurueckGeben)) * Me.Gestellsystem.ModulNeigungGestellFaktor)

        End Function


#End Region

    End Class
End Namespace
