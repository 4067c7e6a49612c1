' Models one module field of a south-facing raised mounting system: it groups the field's PV
' modules into rows and partial rows, derives clamp, back-wall and support counts from them, and
' writes these into the shared roof elements and requirements list. setzeGestellsystem rebuilds
' the rail and support lists from scratch. setzeGestellsystemInRoofelemente then copies the rails
' and counts into the drawing-wide structures. The row layout from getModulReihenVonOben drives
' every per-row count, so the count properties change whenever the module positions or their
' right-spacing status change. Operations that the base class offers for rafter-hook mounting
' throw NotSupportedException here.
Imports PVscout.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Druck.MePV32
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.ExtensionsWPF
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Statik
Imports Zenlalio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data.PointConstraints
Imports PVscout.Dachzeichnung.MountingSystems
Imports PVscout.Gestellsystem

Namespace Zenlalio.Modulfeld
    ''' <summary>
    ''' Beschreibung des Teilfeldes
    ''' </summary>
    Partial Public Class TRICFboxSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Public Sub New()
            MyBase.New()
        End Sub

        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#Region "Eigenschaften"

        ''' <summary>
        ''' Liste der Schienen, die in dem Teilfeld montiert werden.
        ''' </summary>
        Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                ' The list is created on first read, so callers never get Nothing unless the
                ' setter stored Nothing, and even then the next read replaces it with an empty
                ' list.
                If m_Schienen Is Nothing Then m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property
        Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        ''' <summary>
        ''' Liste der Stuetzen, die in dem Teilfeld montiert werden.
        ''' </summary>
        Public Property Stuetzen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_Stuetzen Is Nothing Then m_Stuetzen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                Return m_Stuetzen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Stuetzen = value
            End Set
        End Property
        Private m_Stuetzen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

        Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung
            Get
                ' CType throws InvalidCastException if the drawing's mounting system is of another
                ' type, so this property is only usable while the drawing is set to this system.
                Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)
            End Get
        End Property
        Private ReadOnly Property Randbereiche As ZoneEinteilungFlachdach
            Get
                ' A new zone division is built on every access from the current module size and
                ' module spacings, so the edge widths follow later changes to the drawing without
                ' any caching.
                Dim sizeF = Me.DatenZeichnung.modulAusrichtungRaw
                Return New ZoneEinteilungFlachdach(sizeF.Width, Me.DatenZeichnung.modulAusrichtungRaw.Height, Me.DatenZeichnung.AbstandModuleSenkrecht_mm, Me.DatenZeichnung.AbstandModuleWaagerecht_mm)

            End Get
        End Property
        Private ReadOnly Property RandbereichObenUnten As Double
            Get
                Return Me.Randbereiche.RandbreiteObenUnten
            End Get
        End Property
        Private ReadOnly Property RandbereichLinksRechts As Double
            Get
                Return Me.Randbereiche.RandbreiteLinksRechts
            End Get
        End Property

        Public ReadOnly Property AnzahlModuleInRandbereich As Integer
            Get
                Dim count = 0
                For Each modul In Me.PvModule
                    If Not modul.IstInRandbereich Then Continue For
                    count += 1
                Next
                Return count
            End Get
        End Property
        ''' <summary>
        ''' Each partial row counts 4 end clamps regardless of its length: three partial rows give
        ''' 12.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Dim anzahl As Integer = 0
                For Each reihe In Me.ModulReihenVonOben.Values
                    For Each teilReihe In reihe
                        anzahl += 4
                    Next
                Next
                Return anzahl
            End Get
        End Property
        ''' <summary>
        ''' Adjacent modules in a partial row share 2 middle clamps per gap: a partial row of 5
        ''' modules has 4 gaps and needs 8. A single-module partial row adds 0.
        ''' </summary>
        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim anzahl As Integer = 0
                For Each reihe In Me.ModulReihenVonOben.Values
                    For Each teilReihe In reihe
                        anzahl += (teilReihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
                Return anzahl
            End Get
        End Property
        Public ReadOnly Property anzahlRueckwand As Integer
            Get
                Dim _anzahlRueckwand = 0
                For Each reihe In Me.ModulReihenVonOben.Values
                    For Each teilReihe In reihe
                        ' The partial row length in metres is divided by 1.65 and rounded up: 4000
                        ' mm gives 4 / 1.65 ≈ 2.42, so 3 back walls.
                        _anzahlRueckwand += CInt(Math.Ceiling(teilReihe.Laenge_mm / 1000.0 / 1.65))
                    Next
                Next
                Return _anzahlRueckwand
            End Get
        End Property
        Private ReadOnly Property anzahlStuetzen As Integer
            Get
                Dim anzahl As Integer = 0
                anzahl = Me.Stuetzen.Count
                Return anzahl
            End Get
        End Property
        Public ReadOnly Property PvModuleTRICF As List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            Get
                Return convert(Me.PvModule)
            End Get
        End Property

        Private ReadOnly Property IstModulfeldGroesser10Mal10 As Boolean
            Get
                ' True when either front or back wall length reaches 10 or more; otherwise False.
                If Me.getrueckwandLaengeVorne >= 10 OrElse Me.getrueckwandLaengeHinten >= 10 Then Return True
                Return False
            End Get
        End Property

        Private Property UebersichtBereiche As Dictionary(Of System.Drawing.Point, Tuple(Of PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich, Int32))

        ''' <summary>
        ''' Builds rows keyed by their top edge in mm, where one key can hold several partial rows
        ''' when a physical row is split.
        ''' </summary>
        Protected Overrides Function getModulReihenVonOben() As SortedDictionary(Of Double, List(Of ModulReihe))

            Dim _return As New SortedDictionary(Of Double, List(Of ModulReihe))

            ' Groups all modules by top edge (Top_cm × 10, i.e. mm), so only modules with exactly
            ' equal Top_cm share a row; the groups come out in ascending top-edge order.
            Dim grp = (From mod1 In Me.PvModule
                       Order By mod1.Top_cm * 10
                       Group By euX_Oben_mm = mod1.Top_cm * 10 Into GroupM = Group
                       Order By euX_Oben_mm).ToDictionary(Function(gg) gg.euX_Oben_mm, Function(gg) gg.GroupM.ToList)

            Dim countModuleInReihe As Int32
            Dim tempList As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each modulListe In grp.Values
                ' Only modules outside the edge zone decide whether a row is split; with at most
                ' one such module the whole group stays one row, including any module that is not
                ' a PVModulTRICF.
                countModuleInReihe = modulListe.Where(Function(aa) Not (aa.IstInRandbereich)).Count
                If countModuleInReihe <= 1 Then
                    Dim neueReihe As New ModulReihe(modulListe)
                    If Not _return.ContainsKey(neueReihe.Y_Oben_mm) Then _return.Add(neueReihe.Y_Oben_mm, New List(Of ModulReihe))
                    _return(neueReihe.Y_Oben_mm).Add(neueReihe)
                Else
                    'Modulreihen splitten 
                    tempList = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                    ' In the splitting branch only PVModulTRICF modules are placed in rows, and
                    ' the list order decides which neighbours share a partial row.
                    For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In modulListe
                        Dim pvTRICF = TryCast(pv, PVModulTRICF)
                        If pvTRICF IsNot Nothing Then

                            ' A non-Normal right spacing ends the current partial row after this
                            ' module: for A, B, C, D with B marked, the result is [A, B] and [C,
                            ' D].
                            If pvTRICF.StatusAbstandRechts = EnumStatusAbstaende.Normal Then
                                tempList.Add(pv)
                            Else
                                tempList.Add(pv)
                                Dim teilReihe As New ModulReihe(tempList)
                                If Not _return.ContainsKey(teilReihe.Y_Oben_mm) Then _return.Add(teilReihe.Y_Oben_mm, New List(Of ModulReihe))
                                _return(teilReihe.Y_Oben_mm).Add(teilReihe)
                                tempList = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                            End If
                        End If
                    Next
                    ' Modules after the last break form the final partial row; if the last module
                    ' itself closed a row, the list is empty and nothing is added.
                    If tempList.Count > 0 Then
                        Dim restReihe As New ModulReihe(tempList)
                        If Not _return.ContainsKey(restReihe.Y_Oben_mm) Then _return.Add(restReihe.Y_Oben_mm, New List(Of ModulReihe))
                        _return(restReihe.Y_Oben_mm).Add(restReihe)
                        tempList.Clear()
                    End If

                End If

            Next
            Return _return
        End Function

#End Region

#Region "Funktionen"

        ''' <summary>
        ''' Hook density per square metre does not apply to this system, so asking for it throws.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Rails cannot be lengthened module by module for this system; any call throws.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
            Throw New NotSupportedException()
        End Sub

        Public Overrides Sub setzeGestellsystem()
            ' Both lists are cleared first, so repeated calls rebuild the layout rather than
            ' appending to the previous one.
            Me.Schienen.Clear()
            Me.Stuetzen.Clear()
            ' Supplies default expansion joint settings only when none are set, keeping any values
            ' the user already chose.
            If Me.Gestellsystem IsNot Nothing AndAlso Me.Gestellsystem.Dehnungsfuge Is Nothing Then
                Me.Gestellsystem.Dehnungsfuge = New Dehnungsfuge(True, True, 100D, 100D, 18000D, 18000D)
            End If
            For Each modul In Me.PvModule
                Dim modulTRICF = TryCast(modul, PVModulTRICF)
                If modulTRICF IsNot Nothing Then
                    ' The front and back spacings from the mounting system are divided by 100
                    ' before being passed on, and only PVModulTRICF modules get supports.
                    Me.setzeStuetzen(modulTRICF, CDbl(Me.Gestellsystem.getAbstandVorne(Me.Modultyp) / 100D), CDbl(Me.Gestellsystem.getAbstandHinten(Me.Modultyp) / 100D))
                End If
            Next
            Me.erzeugeSchienen()
            Me.erzeugeStuetzen()
            Me.erzeugeRueckwaende()
            Me.berechneUebersichtBereiche()
        End Sub

        ''' <summary>
        ''' Adds this field's rails and counts to the totals already in the shared lists, so calling
        ''' it once per field sums all fields and calling it twice for one field counts it twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_bedarfsListe.AnzahlEndklemmen_St = Me.anzahlEndklemmen + r_bedarfsListe.AnzahlEndklemmen_St
            r_bedarfsListe.AnzahlMittelklemmen_St = Me.anzahlMittelklemmen + r_bedarfsListe.AnzahlMittelklemmen_St
            r_bedarfsListe.AnzahlRueckwaende = Me.anzahlRueckwand + r_bedarfsListe.AnzahlRueckwaende
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = Me.anzahlStuetzen + r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St
            ' Counts only modules outside the edge zone, unlike AnzahlModuleInRandbereich, which
            ' counts those inside it.
            r_bedarfsListe.AnzahlModuleOhneRandbereich = Me.PvModule.Where(Function(modul) Not modul.IstInRandbereich).Count + r_bedarfsListe.AnzahlModuleOhneRandbereich

            ' Only modules of type PVModulTRICF are transferred; any other module type in PvModule
            ' is skipped here.
            For Each pvModul In Me.PvModule
                Dim modul = TryCast(pvModul, PVModulTRICF)
                If modul Is Nothing Then Continue For
                For Each roofModul In r_roofElemente.ListePVModule
                    ' Modules are matched by ID; the first match receives this module's
                    ' substructure and the search for that module stops.
                    If modul.ID = roofModul.ID Then
                        roofModul.Unterkonstruktion = modul.Unterkonstruktion
                        roofModul = modul
                        Exit For
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' The base class's check for faulty modules is replaced with an empty body, so it does
        ''' nothing for this field.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        ''' <summary>
        ''' Appends the given rails to the current list without clearing it first, so rails already
        ''' present are kept.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.Schienen.AddRange(p_schienen)
        End Sub

#End Region

    End Class

End Namespace
