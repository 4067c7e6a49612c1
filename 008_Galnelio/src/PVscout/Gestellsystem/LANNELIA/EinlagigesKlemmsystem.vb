' Describes a single-layer clamp mounting system for PV modules that builds on
' BasisGestellLANNELIA's shared inputs and adds a rail type, a roof construction, a clamp system
' and a trapezoidal flag. Clamp spacings and the allowed module orientations are derived from the
' clamps found in the LANNELIA clamp database for the module's thickness and anodized setting.
' getStueckliste reads the roof drawing's demand list and appends rails, U8 substructure pieces,
' clamps and screws to the base bill of materials. The end clamp's maximum module thickness
' decides which screw goes with both clamp kinds. ReadXmlSelect and WriteXml round-trip the four
' extra members, and Copy and Equals cover them alongside the base state.
Imports System.Xml
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports LANNELIA.Typ
Imports LANNELIA.Artikel

Namespace PVscout.Gestellsystem.LANNELIA

    Partial Public Class EinlagigesKlemmsystem
        Inherits BasisGestellLANNELIA
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the shared load, module and fastening inputs to the base class and keeps only the
        ''' four members specific to this system.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.LANNELIA.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.LANNELIA.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.LANNELIA.Typ.Klemmsystem, ByVal p_Holzschraube As Global.LANNELIA.Artikel.Schraube, ByVal p_TrapezAktiv As Boolean)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            m_Klemmsystem = p_Klemmsystem
            m_TrapezAktiv = p_TrapezAktiv
        End Sub

        ''' <summary>
        ''' Used by Copy; the rail type, roof construction and clamp system are object references,
        ''' so the copy shares those objects with the template instead of holding its own.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As EinlagigesKlemmsystem)
            MyBase.New(p_Vorlage)
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_Klemmsystem = p_Vorlage.m_Klemmsystem
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        End Sub


        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03D

        Private m_Schienentyp As Schienentyp
        Private m_Dachkonstruktion As Dachkonstruktion
        Private m_Klemmsystem As Klemmsystem
        Private m_TrapezAktiv As Boolean

        Public Property Schienentyp() As Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion() As Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(ByVal value As Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        Public Property Klemmsystem() As Klemmsystem
            Get
                Return m_Klemmsystem
            End Get
            Set(ByVal value As Klemmsystem)
                m_Klemmsystem = value
            End Set
        End Property


        Public Property TrapezAktiv() As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property


        ''' <summary>
        ''' With TrapezAktiv set and a fastening that sits directly on the roof covering, portrait
        ''' mounting is allowed on any roof; otherwise it is allowed only on a rafter roof.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get

                If Me.TrapezAktiv Then
                    If Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung Then Return True
                End If

                Return p_Dachkonstruktion = Dachkonstruktion.SPARRENDACH
            End Get
        End Property

        ''' <summary>
        ''' Falls back to 0.03 m when no middle clamp fits the module; on a rafter roof the middle
        ''' clamp's module gap is converted from mm to m (e.g. 20 mm gives 0.02 m), on any other
        ''' roof 0.01 m is used.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03D
                If Me.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then

                    Dim Hakenabstand As Decimal = Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
                    Return Hakenabstand

                End If

                Return 0.01D
            End Get

        End Property

        ''' <summary>
        ''' Both sides of the largest field equal the maximum rail length, so a field may be up to
        ''' 20 m by 20 m.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New Drawing.SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            End Get
        End Property

        ''' <summary>
        ''' A zero size places no lower limit on the field.
        ''' </summary>
        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New Drawing.SizeF(0, 0)
            End Get
        End Property

        ''' <summary>
        ''' Mirrors HochkantmontageMoeglich: trapezoidal mounting directly on the roof covering
        ''' rules out landscape mounting, and otherwise only a purlin roof allows it.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                If Me.TrapezAktiv Then
                    If Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung Then Return False
                End If

                Return p_Dachkonstruktion = Dachkonstruktion.PFETTENDACH
            End Get
        End Property

        ''' <summary>
        ''' Here the roof cases swap roles compared with HorizontalAbstand_m: a rafter roof gives
        ''' 0.01 m, while other roofs add 2 mm to the middle clamp's gap before converting (e.g. 18
        ''' mm becomes 20 mm, returned as 0.02 m).
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get

                If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03D
                If Me.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then
                    Return 0.01D
                End If

                Dim Hakenabstand As Decimal = Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm + 2
                Return CDec(Hakenabstand * 0.001)

            End Get
        End Property

        ''' <summary>
        ''' Uses the end clamp's module gap in metres, or 0.03 m when no end clamp fits the module.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                If Me.getEndKlemme(Me.Modul) Is Nothing Then Return 0.03D
                Dim Hakenabstand As Decimal = Me.getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
                Return Hakenabstand

            End Get
        End Property

        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Me.getHakenProQm()
            End Get
        End Property

        ''' <summary>
        ''' Only a purlin roof passes False to getAuskragung_m; rafter roofs and every other
        ''' construction pass True, so the result is 30 % of the module width that getModulBreite_m
        ''' gives for that flag.
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Dim AuskragungEinhalten As Boolean
                Dim Dachkonstruktionstyp As Dachkonstruktion = CType(Dachkonstruktion, Dachkonstruktion)

                AuskragungEinhalten = True

                If Dachkonstruktionstyp = Dachkonstruktion.SPARRENDACH Then
                    AuskragungEinhalten = True
                Else
                    If Dachkonstruktionstyp = Dachkonstruktion.PFETTENDACH Then
                        AuskragungEinhalten = False
                    Else
                        AuskragungEinhalten = True
                    End If
                End If

                Return getAuskragung_m(AuskragungEinhalten)
            End Get
        End Property

        ''' <summary>
        ''' Looks up the allowed fastening distance in the rail type's statics table by roof pitch,
        ''' module height for the orientation, wind pressure and snow load; a negative table value
        ''' is raised to 0.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m( _
                                                            ByVal p_Hochkant As Boolean _
                                                            ) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Dim MBA As Decimal = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

                MBA = Math.Max(MBA, 0)
                Return MBA

            End Get
        End Property

        ''' <summary>
        ''' The extra distance and direction arguments do not change the result; this overload
        ''' returns the same value as the one-argument form.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property


        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 20
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property

        ''' <summary>
        ''' Each access creates a new module field object, so callers do not share one instance.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New Global.LANNELIA.Modulfeld.KlemmsystemEinlagig()
            End Get
        End Property

        ''' <summary>
        ''' True only when both an end clamp and a middle clamp fit the current module with the
        ''' configured anodized setting.
        ''' </summary>
        Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
            If Me.getEndKlemme(Me.Modul) Is Nothing Then Return False

            'Mittelklemme
            If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Scans the clamp database in its own order and returns the first end clamp whose
        ''' inclusive thickness range holds the module thickness and whose anodized flag matches the
        ''' setting (e.g. a 35 mm module fits a 30–40 mm clamp); returns Nothing when none matches.
        ''' </summary>
        Public Overrides Function getEndKlemme(ByVal p_PVModul As PVModul) As Klemme
            Dim Klemme As Klemme

            For Each Klemme In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()
                If KlemmenArt.Equals(Klemme.KlemmenArt, KlemmenArt.ENDKLEMME) Then

                    If p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm Then
                        If p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm Then

                            'Eventuell eloxiert prüfen
                            If Me.EloxierteKlemmenVerwenden <> Klemme.Eloxiert Then
                                ' Skipping instead of returning lets a later clamp with the same
                                ' thickness range but the matching finish still be found.
                                Continue For
                            End If

                            Return Klemme
                        End If
                    End If

                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Same search as getEndKlemme, restricted to middle clamps.
        ''' </summary>
        Public Overrides Function getMittelKlemme(ByVal p_PVModul As PVModul) As Klemme
            Dim Klemme As Klemme
            For Each Klemme In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()
                If KlemmenArt.Equals(Klemme.KlemmenArt, KlemmenArt.MITTELKLEMME) Then

                    If p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm Then
                        If p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm Then

                            'Eventuell eloxiert prüfen
                            If Me.EloxierteKlemmenVerwenden <> Klemme.Eloxiert Then
                                Continue For
                            End If

                            Return Klemme
                        End If
                    End If

                End If

            Next

            Return Nothing
        End Function


        ''' <summary>
        ''' Starts from the base class's items and appends this system's rails, substructure, clamps
        ''' and screws, all tagged with the drawing's ID.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

            Dim Stueckliste As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            ' The parameter is treated as a roof drawing; anything that cannot be cast to
            ' Dachzeichnung makes the cast throw.
            Dim Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Dachzeichnung.BedarfsListe

            ' Without a demand list only the base items are returned: no rails, clamps or screws
            ' are added.
            If bl Is Nothing Then Return Stueckliste

            'Schienen, die wirklich gebraucht werden
            Dim Schienen As List(Of Schiene) = ModDatenbankLANNELIA.ber(Me.Schienentyp)
            ' Counts rail joints over all rows, which is also the number of U8 substructure pieces
            ' added further down.
            Dim SchienenUebrig As Integer = 0

            Dim AnzahlSchienen As Integer
            ' Only the first rail returned for the rail type supplies the stock length; with no
            ' rail, both the rail count and SchienenUebrig stay 0, so neither rails nor U8 pieces
            ' are listed.
            If Schienen.Count > 0 Then
                Dim Schiene As Schiene = Schienen(0)
                ' Only whole stock rails are counted in the row loop; the cut-off remainders are
                ' collected and converted into rails after the loop.
                AnzahlSchienen = 0 'Reststücke werden oben nicht gezählt

                Dim ReststueckListe As New List(Of Decimal)
                Dim Schienenlaenge_m As Double = Schiene.SchienenLaenge_mm / 1000

                ' Each item is one row length for cross rails: Verpackungseinheit holds the length
                ' in mm and Anzahl the number of rows with that length.
                For Each l_Querschiene As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In bl.ListeQuerMontageSchienen
                    Dim Anzahl_Reihen As Integer = l_Querschiene.Anzahl
                    Dim Anzahl_Pro_Reihe As Integer = 0

                    ' Every row of the item has the same length, so the calculation is repeated
                    ' once per row to collect one remainder per row.
                    While Anzahl_Reihen > 0
                        Dim FlaecheReihe As Double = Convert.ToDouble(l_Querschiene.Verpackungseinheit / 1000)
                        ' Example with a 6 m stock rail: a 14.5 m row gives Floor(2.42) = 2 whole
                        ' rails with a 2.5 m remainder and 2 joints, while a 12 m row gives 2
                        ' rails, no remainder and 1 joint.
                        Dim AnzahlSchieneProReihe As Integer = Math.Floor(FlaecheReihe / Schienenlaenge_m)

                        Dim Reststueck As Decimal = CDec(FlaecheReihe - (AnzahlSchieneProReihe * Schienenlaenge_m))
                        If Reststueck > 0 Then
                            'aufsammeln für die spätere Auswertung
                            ReststueckListe.Add(Reststueck)
                            SchienenUebrig = SchienenUebrig + AnzahlSchieneProReihe
                        Else
                            'Das letzte Stück kapppen wir nicht
                            SchienenUebrig = SchienenUebrig + AnzahlSchieneProReihe - 1
                        End If

                        Anzahl_Pro_Reihe += AnzahlSchieneProReihe
                        Anzahl_Reihen -= 1
                    End While

                    AnzahlSchienen += Anzahl_Pro_Reihe
                Next

                ' getAnzahlSchienenAusReststuecken turns the collected remainders into a number of
                ' extra stock rails, which is added to the whole-rail count.
                Dim SchienenInReststuecken As Integer = getAnzahlSchienenAusReststuecken(Schienenlaenge_m, ReststueckListe)
                AnzahlSchienen += SchienenInReststuecken

                ' A single line covers all rails of the first rail article.
                Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlSchienen, 1, Schiene, Dachzeichnung.ID))
            End If

            'Unterkonstruktion
            Dim U As Unterkonstruktion = getDatabaseUnterkonstruktionLANNELIA("U8")
            ' U8 pieces are listed only when there is at least one joint and the article exists in
            ' the database.
            If SchienenUebrig > 0 AndAlso Not U Is Nothing Then
                Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, SchienenUebrig, 1, U, Dachzeichnung.ID))
            End If


            ' Clamp counts are taken directly from the demand list; a count of zero leaves out
            ' both that clamp and its screw.
            Dim AnzahlEndklemmen As Integer = bl.AnzahlEndklemmen_St
            Dim AnzahlMittelklemmen As Integer = bl.AnzahlMittelklemmen_St

            ' Stays 0 unless an end clamp is found; that 0 makes getSchraubeFuerKlemme fall
            ' through to its Case Else screw.
            Dim ErsteKlemmeMaxModulhoeheMM As Integer
            'Klemmen und Schraube
            Dim Klemme As Klemme

            Dim Schraube As Schraube
            If AnzahlEndklemmen > 0 Then
                Klemme = Me.getEndKlemme(Me.Modul)

                If Not Klemme Is Nothing Then
                    ErsteKlemmeMaxModulhoeheMM = Klemme.MaxModulDicke_mm
                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEndklemmen, 1, Klemme, Dachzeichnung.ID))
                End If

                'Schraube
                Schraube = Me.getSchraubeFuerEndklemme(ErsteKlemmeMaxModulhoeheMM)
                ' The screw is chosen and listed even when no end clamp was found, in which case
                ' the thickness is still 0 and the Case Else screw is used.
                If Not Schraube Is Nothing Then
                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEndklemmen, 1, Schraube, Dachzeichnung.ID))
                End If
            End If

            If AnzahlMittelklemmen > 0 Then
                Klemme = Me.getMittelKlemme(Me.Modul)
                ' The middle clamp fits every module thickness, so its screw is sized from the end
                ' clamp for the module, also when no end clamps are listed.
                If ErsteKlemmeMaxModulhoeheMM = 0 AndAlso Not Me.getEndKlemme(Me.Modul) Is Nothing Then ErsteKlemmeMaxModulhoeheMM = Me.getEndKlemme(Me.Modul).MaxModulDicke_mm

                If Not Klemme Is Nothing Then
                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemmen, 1, Klemme, Dachzeichnung.ID))
                End If

                'Schraube
                Schraube = Me.getSchraubeFuerMittelklemme(ErsteKlemmeMaxModulhoeheMM)
                If Not Schraube Is Nothing Then
                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemmen, 1, Schraube, Dachzeichnung.ID))
                End If
            End If

            ' One hex screw is added per clamp of either kind, e.g. 10 end clamps and 30 middle
            ' clamps give 40 screws.
            If AnzahlMittelklemmen + AnzahlEndklemmen > 0 Then
                Dim SechskantSchraube_SCRAU10230 As Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("SCRAU10230")
                If Not SechskantSchraube_SCRAU10230 Is Nothing Then
                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemmen + AnzahlEndklemmen, 1, SechskantSchraube_SCRAU10230, Dachzeichnung.ID))
                End If

            End If

            Return Stueckliste

        End Function

#Region " Schrauben für dieses Gestellsystem "

        ''' <summary>
        ''' End and middle clamps use the same thickness table in getSchraubeFuerKlemme.
        ''' </summary>
        Private Function getSchraubeFuerEndklemme(ByVal p_MaxModulhoehe_mm As Integer) As Schraube
            Return Me.getSchraubeFuerKlemme(p_MaxModulhoehe_mm)
        End Function

        Private Function getSchraubeFuerMittelklemme(ByVal p_MaxModulhoehe_mm As Integer) As Schraube
            Return Me.getSchraubeFuerKlemme(p_MaxModulhoehe_mm)
        End Function

        ''' <summary>
        ''' The ranges are inclusive and checked in order: 35–39, 40–44, 45–49 and exactly 50 each
        ''' select their own screw (e.g. 42 mm falls in 40–44), while 0, values below 35 and values
        ''' above 50 take the Case Else screw.
        ''' </summary>
        Private Function getSchraubeFuerKlemme(ByVal p_MaxModulhoehe_mm As Integer) As Schraube
            Select Case p_MaxModulhoehe_mm
                Case 35 To 39
                    Return getDatabaseSchraubenLANNELIA("SCRAU7035_11") 'Maximale Modulhöhe 35mm bis 39mm
                Case 40 To 44
                    Return getDatabaseSchraubenLANNELIA("SCRAU7042_11")
                Case 45 To 49
                    Return getDatabaseSchraubenLANNELIA("SCRAU7052_11")
                Case 50
                    Return getDatabaseSchraubenLANNELIA("SCRAU7065_11")
                Case Else
                    Return getDatabaseSchraubenLANNELIA("SCRAU7013_10985")
            End Select
        End Function

#End Region

        ''' <summary>
        ''' Returns 30 % of the module width for the given flag as a Double, e.g. a 1.0 m width
        ''' gives 0.3 m.
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double

            Return Convert.ToDouble(Me.getModulBreite_m(p_Hochkant)) * 0.3

        End Function

#Region " Daten kopieren "
        ''' <summary>
        ''' Goes through the copy constructor, so the copy carries both the base state and the four
        ''' members of this class.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New EinlagigesKlemmsystem(Me)
        End Function
#End Region

#Region " Daten serialisieren "

#Region " Deserialize "

        ''' <summary>
        ''' Handles the four elements this class writes and passes every other element to the base
        ''' class; True means the element was consumed.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim SchienentypType As Type
            Dim SchienentypObjekt As Schienentyp

            Dim SchienentypTypName As String
            Dim localName As String = p_reader.LocalName

            Select Case localName

                Case "Schienentyp"
                    ' The attribute holds the assembly-qualified name written by WriteXml, which
                    ' lets Type.GetType resolve the rail type across assemblies.
                    SchienentypTypName = p_reader.GetAttribute("Type")
                    SchienentypType = Type.GetType(SchienentypTypName)
                    ' An unknown type is traced and its whole element skipped, so loading
                    ' continues and the previous rail type is kept.
                    If SchienentypType Is Nothing Then
                        Trace.TraceError("Schienentyp " & SchienentypTypName & " konnte nicht geladen werden.")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Schienentyp).IsAssignableFrom(SchienentypType) Then
                        Throw New InvalidCastException("Ungültiger Schienentyp " & SchienentypTypName)
                    End If
                    ' Creating the instance this way calls a parameterless constructor; the new
                    ' object then reads the rest of the element itself.
                    SchienentypObjekt = CType(SchienentypType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
                    Me.Schienentyp = SchienentypObjekt
                    CType(Me.Schienentyp, Galnelio.BasisKlasse).ReadXml(p_reader)

                Case "Dachkonstruktion"
                    ' A fresh object is created before reading, so the loaded values replace the
                    ' previous roof construction instead of being merged into it.
                    Me.Dachkonstruktion = New Dachkonstruktion()
                    CType(Me.Dachkonstruktion, Base).ReadXml(p_reader)

                Case "Klemmsystem"
                    Me.Klemmsystem = New Klemmsystem()
                    Me.Klemmsystem.ReadXml(p_reader)

                Case "TrapezAktiv"
                    ' ReadElementString consumes the whole element; XmlConvert.ToBoolean accepts
                    ' only the XML forms true, false, 1 and 0.
                    m_TrapezAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function
#End Region

        ''' <summary>
        ''' Writes the base state first and then this class's elements; members that are Nothing are
        ''' left out, so reading keeps their current values, while TrapezAktiv is always written.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

            If Not Me.Schienentyp Is Nothing Then
                'Der implementierende Typ steht in .net im Assemblyname

                writer.WriteStartElement("Schienentyp")
                writer.WriteAttributeString("Type", Me.Schienentyp.GetType().AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Not Me.Dachkonstruktion Is Nothing Then
                writer.WriteStartElement("Dachkonstruktion")
                CType(Me.Dachkonstruktion, Base).WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Not Me.Klemmsystem Is Nothing Then
                writer.WriteStartElement("Klemmsystem")
                Me.Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' XmlConvert.ToString writes lowercase true or false, which ReadXmlSelect reads back
            ' with XmlConvert.ToBoolean.
            writer.WriteElementString("TrapezAktiv", Xml.XmlConvert.ToString(m_TrapezAktiv))

        End Sub
#End Region

#Region " Equals "

        ''' <summary>
        ''' Compares the base state first; the rail type, roof construction, clamp system and
        ''' trapezoidal flag are compared only when p1 is an EinlagigesKlemmsystem, each by its own
        ''' type's shared Equals.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If BasisGestellLANNELIA.Equals(p1, p2) Then
                If TypeOf p1 Is EinlagigesKlemmsystem Then
                    Dim EKS1 As EinlagigesKlemmsystem = CType(p1, EinlagigesKlemmsystem)

                    Dim EKS2 As EinlagigesKlemmsystem = CType(p2, EinlagigesKlemmsystem)

                    If Schienentyp.Equals(EKS1.Schienentyp, EKS2.Schienentyp) = False Then Return False

                    If Base.Equals(EKS1.Dachkonstruktion, EKS2.Dachkonstruktion) = False Then Return False

                    If Klemmsystem.Equals(EKS1.Klemmsystem, EKS2.Klemmsystem) = False Then Return False

                    If EKS1.TrapezAktiv <> EKS2.TrapezAktiv Then Return False

                End If

                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Routes instance comparison through the shared Equals, so both ways of comparing give the
        ''' same result.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function
#End Region

    End Class
End Namespace
