' Models a mounted module field whose rack is built from rails, clamps and supports.
' setzeGestellsystem rebuilds the rail list: it clears it, places base rails through the inherited
' overload, then applies equidistant spacing. setzeGestellsystemInRoofelemente then copies those
' rails into the roof elements and records clamp and support counts, all derived from the module
' rows at call time. Wind load calculators for six national standards are created on first read
' and cached per instance. Theoretical hooks per square metre and rail extension are not supported
' and throw.
#Region "Imports"

Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports PVscout.Dachzeichnung
Imports Galnelio.Lastberechnung
Imports Renvotro.Gestellsystem.WindlastBerechnungen
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem

#End Region 'Imports

Namespace Renvotro.Modulfeld
    ''' <summary>
    ''' TritonSuedAufstaenderung mit nach Süden ausgerichteten Modulen
    ''' </summary>
    Partial Public Class TritonSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Member"

        ''' <summary>
        ''' Backing list for Schienen; it stays Nothing until the property is first read or set.
        ''' </summary>
        Private m_Schienen As List(Of Rail)
        ''' <summary>
        ''' Backing list for Luecken, created empty on first read of that property.
        ''' </summary>
        Private m_luecken As List(Of System.Drawing.RectangleF)

        ''' <summary>
        ''' Cache fields for the wind load calculators: each stays Nothing until its property is
        ''' first read and is then reused, so later changes to project or field data do not reach an
        ''' object already built.
        ''' </summary>
        Private m_DIN_EN1991_1_4_DE As Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE = Nothing
        Private m_OENORM_EN_1991_1_4_A As Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A = Nothing
        Private m_SIA_261_CH As Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH = Nothing
        Private m_PN_EN_1991_1_4_PL As Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL = Nothing
        Private m_DS_EN_1991_1_4_DK As Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK = Nothing
        Private m_BS_EN_1991_1_4_GB As Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB = Nothing
        Private MatrixDerModule As Dictionary(Of KeyMatrix, List(Of Galnelio.Dachzeichnung.Controls.PVModul))

        ''' <summary>
        ''' Filled only by the private constructor; an instance made through the parameterless
        ''' constructor keeps Nothing here.
        ''' </summary>
        Private SchluesselSpalteL As List(Of Integer)

#End Region 'Member

#Region "Methods"

        Protected Overrides Function getHakenProQmTheoretisch() As Double

            ' Any caller asking this field for a theoretical count must catch
            ' NotSupportedException.
            Throw New NotSupportedException()

        End Function ' getHakenProQmTheoretisch

        ''' <summary>
        ''' Ein Modul um eine Schiene verlängern
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

            ' Rails cannot be extended module by module here; the whole rack is rebuilt via
            ' setzeGestellsystem instead.
            Throw New NotSupportedException()

        End Sub ' schienenVerlaengern

        ''' <summary>
        ''' Setzen des Gestellsystems
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()

            ' Clearing first lets repeated calls rebuild the rails rather than append a second
            ' set; setzeGestellsystemInModulfeld, by contrast, appends without clearing.
            Me.Schienen.Clear()

            ' Base rails are placed from the module columns before any spacing is applied.
            Me.setzeBodenschienen()

            ' Runs last, after all rails for this call are in Schienen.
            Me.SetzeAbstaendeEquidistant()

        End Sub ' setzeGestellsystem

        ''' <summary>
        ''' Zeichnen des Gestellsystems
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Rails are appended, not replaced, so calling this twice on the same roof elements
            ' lists the rails twice.
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            ' The three counts are recomputed from ModulReihenVonOben on each call, so they follow
            ' the rows as they are now.
            ZeichneEndklemmen(r_bedarfsListe, Me.anzahlEndklemmen)
            ZeichneMittelklemmen(r_bedarfsListe, Me.anzahlMittelklemmen)
            ZeichneStuetzen(r_bedarfsListe, Me.AnzahlStuetzen)
            ' Matches each module of this field with the roof list entry of equal ID and copies
            ' its row index onto that entry.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In r_roofElemente.ListePVModule
                    If modul.ID = pvm.ID Then
                        pvm.IndexReihe = modul.IndexReihe
                        pvm = modul
                        ' Stops at the first ID match, so if the roof list holds duplicate IDs
                        ' only the first entry gets the row index.
                        Exit For
                    End If
                Next pvm
            Next
        End Sub ' setzeGestellsystemInRoofelemente

#End Region 'Methods

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub



        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
            ' Appends the given rails to those already present; nothing is cleared first.
            Me.Schienen.AddRange(p_schienen)
        End Sub


#Region "Constructor"

        ''' <summary>
        ''' Leaves SchluesselSpalteL as Nothing, unlike the private constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

            ' A fixed list of eight integers, set once per instance.
            SchluesselSpalteL = New List(Of Integer)({1, 4, 9, 16, 24, 48, 96, 192})
        End Sub

#End Region 'Constructor

#Region "Properties"

        ''' <summary>
        ''' The getter never returns Nothing: after a setter stores Nothing, the next read replaces
        ''' it with a new empty list.
        ''' </summary>
        Public Property Schienen As List(Of Rail)
            Get
                If Me.m_Schienen Is Nothing Then
                    Me.m_Schienen = New List(Of Rail)
                End If
                Return Me.m_Schienen
            End Get
            Set(ByVal value As List(Of Rail))
                Me.m_Schienen = value
            End Set
        End Property

        Public Property Luecken As List(Of System.Drawing.RectangleF)
            Get
                If Me.m_luecken Is Nothing Then
                    Me.m_luecken = New List(Of System.Drawing.RectangleF)
                End If
                Return Me.m_luecken
            End Get
            Set(ByVal value As List(Of System.Drawing.RectangleF))
                Me.m_luecken = value
            End Set
        End Property

        ''' <summary>
        ''' DirectCast throws InvalidCastException if the drawing data holds a rack system of
        ''' another type; Nothing passes through as Nothing.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As Renvotro.Gestellsystem.TritonSuedAufstaenderung
            Get
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, Renvotro.Gestellsystem.TritonSuedAufstaenderung)
            End Get
        End Property

        ''' <summary>
        ''' A new zone division is built on every read, so RandbereichObenUnten and
        ''' RandbereichLinksRechts each construct their own from the current drawing width, height,
        ''' building height and parapet height.
        ''' </summary>
        Private ReadOnly Property Randbereiche() As ZoneEinteilungFlachdach
            Get
                Dim bfr As System.Drawing.SizeF = Me.DatenZeichnung.BereichFuerModuleNachNeigungswinkel
                Return New ZoneEinteilungFlachdach(bfr.Width, Me.DatenZeichnung.BereichFuerModuleNachNeigungswinkel.Height, Me.DatenZeichnung.Gebaeudehoehe, Me.DatenZeichnung.Attikahoehe)
            End Get
        End Property

        Private ReadOnly Property RandbereichObenUnten As Double
            Get
                Return Randbereiche.LaengeObenUnten
            End Get
        End Property

        Private ReadOnly Property RandbereichLinksRechts As Double
            Get
                Return Randbereiche.LaengeLinksRechts
            End Get
        End Property

        ''' <summary>
        ''' Walks the whole module list on each read, counting those for which
        ''' LiegtModulAufDerRandaußenbegrenzung returns True.
        ''' </summary>
        Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
            Get
                Dim Anzahl As Integer = 0
                For Each m As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                    If LiegtModulAufDerRandaußenbegrenzung(m) Then
                        Anzahl += 1
                    End If
                Next
                Return Anzahl
            End Get
        End Property

        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                Dim Anzahl As Integer
                Anzahl = 0
                For Each Reihe In Me.ModulReihenVonOben.Values
                    For Each mr In Reihe
                        ' Four per row regardless of its length: two rows of 3 and 5 modules give
                        ' 8.
                        Anzahl += 4
                    Next
                Next
                Return Anzahl
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim Anzahl As Integer
                Anzahl = 0
                For Each Reihe In Me.ModulReihenVonOben.Values
                    For Each mr As ModulReihe In Reihe
                        ' Two per joint between neighbours: rows of 3 and 5 give 2*2 + 4*2 = 12; a
                        ' single-module row gives 0, and a row with no elements would subtract 2.
                        Anzahl += (mr.AnzahlElemente - 1) * 2
                    Next
                Next
                Return Anzahl
            End Get
        End Property

        Private ReadOnly Property AnzahlStuetzen() As Integer
            Get
                Dim Anzahl As Integer
                Anzahl = 0
                For Each Reihe In Me.ModulReihenVonOben.Values
                    For Each mr As ModulReihe In Reihe
                        ' One more support than modules per row: rows of 3 and 5 give 4 + 6 = 10.
                        Anzahl += (mr.AnzahlElemente + 1)
                    Next
                Next
                Return Anzahl
            End Get
        End Property

        Private ReadOnly Property Projekt As Projekt
            Get
                ' Reads the global project on every access, so all calculators built below see
                ' whichever project is current when they are first created.
                Return g_projekt
            End Get
        End Property

#Region "Windlastberechnungen"

        Private ReadOnly Property DIN_EN1991_1_4_DE() As Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE
            Get
                If Me.m_DIN_EN1991_1_4_DE Is Nothing Then
                    ' The height passed is Gebaeudehoehe divided by 1000 plus Gestellhoehe; the
                    ' five other calculators build it the same way.
                    Me.m_DIN_EN1991_1_4_DE = New Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(Me.Projekt.Normtabellen.getTabelleDE(Nothing), Me.Projekt.Schablone.getschablonenname, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG, Me.Projekt.Normen.GestaenderteNormen)
                End If
                Return Me.m_DIN_EN1991_1_4_DE
            End Get
        End Property

        Private ReadOnly Property OENORM_EN_1991_1_4_A() As Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A
            Get
                If Me.m_OENORM_EN_1991_1_4_A Is Nothing Then
                    ' DirectCast to String throws if the Austrian wind zone value is not a String.
                    Me.m_OENORM_EN_1991_1_4_A = New Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A(Me.Projekt.Normtabellen.getTabelleA(Nothing), Me.Projekt.Schablone.getschablonenname, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG, DirectCast(Me.Projekt.Windlastzone.WindlastzoneOEsterreich, String), Me.Projekt.Normen.GestaenderteNormen)
                End If
                Return Me.m_OENORM_EN_1991_1_4_A
            End Get
        End Property

        Private ReadOnly Property SIA_261_CH() As Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH
            Get

                If Me.m_SIA_261_CH Is Nothing Then
                    ' Unlike the other calculators, this one takes BG_CH instead of BG and
                    ' receives no GestaenderteNormen argument.
                    Me.m_SIA_261_CH = New Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH(Me.Projekt.Normtabellen.getTabelleCH(Nothing), Me.Projekt.Schablone.getschablonenname, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG_CH)
                End If
                Return Me.m_SIA_261_CH
            End Get
        End Property

        Private ReadOnly Property PN_EN_1991_1_4_PL() As Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL
            Get

                If Me.m_PN_EN_1991_1_4_PL Is Nothing Then
                    ' A literal 1 is passed where the other calculators pass the template name.
                    Me.m_PN_EN_1991_1_4_PL = New Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL(Me.Projekt.Normtabellen.getTabellePL(Nothing), 1, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG, Me.Projekt.Normen.GestaenderteNormen)
                End If
                Return Me.m_PN_EN_1991_1_4_PL
            End Get
        End Property

        Private ReadOnly Property DS_EN_1991_1_4_DK() As Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK
            Get

                If Me.m_DS_EN_1991_1_4_DK Is Nothing Then
                    ' Adds the field's Danish wind zone to the common argument set.
                    Me.m_DS_EN_1991_1_4_DK = New Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK(Me.Projekt.Normtabellen.getTabelleDK(Nothing), Me.Projekt.Schablone.getschablonenname, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG, Me.Modulfelddaten.WindlastZoneDK, Me.Projekt.Normen.GestaenderteNormen)
                End If
                Return Me.m_DS_EN_1991_1_4_DK
            End Get
        End Property

        Private ReadOnly Property BS_EN_1991_1_4_GB() As Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB
            Get

                If Me.m_BS_EN_1991_1_4_GB Is Nothing Then
                    ' Besides the common arguments, takes the field's UK site values: terrain and
                    ' coastal zone, height, terrain, grade, orientation, altitude and distance to
                    ' sea.
                    Me.m_BS_EN_1991_1_4_GB = New Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB(Me.Projekt.Normtabellen.getTabelleGB(Nothing), Me.Projekt.Schablone.getschablonenname, Me.Projekt.Windlastzone.Windzone, Me.DatenZeichnung.Gebaeudehoehe / 1000 + Me.DatenZeichnung.Gestellhoehe, Me.Modulfelddaten.LG, Me.Modulfelddaten.BG, Me.Modulfelddaten.WindLastZoneUKTerrain, Me.Modulfelddaten.WindLastZoneUKCoastal, Me.Modulfelddaten.Cheight, Me.Modulfelddaten.WindTerrainUK, Me.Modulfelddaten.WindgradeUK, Me.Modulfelddaten.UKorientation, Me.Modulfelddaten.UKAltitude, Me.Modulfelddaten.UKDistanceToSea, Me.Projekt.Normen.GestaenderteNormen)
                End If
                Return Me.m_BS_EN_1991_1_4_GB
            End Get
        End Property

#End Region 'Windlastberechnungen

#End Region 'Properties

#Region "Setz-Routine: Bodenschienen setzen"

        ''' <summary>
        ''' Delegates to the inherited overload, filling Me.Schienen, which setzeGestellsystem has
        ''' already cleared. Rail width and horizontal spacing are narrowed from Double to Single,
        ''' and the spacing depends on ModulausrichtungHochkant, so the module orientation must be
        ''' set before this runs.
        ''' </summary>
        Private Sub setzeBodenschienen()

            ' Roofelemente must be a RoofElemente, or DirectCast throws.
            Me.setzeBodenschienen(Me.Schienen, Me.ModulSpaltenVonLinks, CSng(Me.Gestellsystem.SchienenbreiteEindimensional_m), CSng(Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant)), DirectCast(Me.Roofelemente, RoofElemente), Me.Skalierungsfaktor)

        End Sub

#End Region '"Setz-Routine"

    End Class ' TritonSuedAufstaenderung

End Namespace
