' Part of the Dachzeichnung class that sets up a drawing and exposes its basic settings. The
' constructor clears the state flags, picks a gable roof with tile covering, and then calls
' SetDefaultRoof. SetDefaultRoof and SetDefaultFassade each replace every component list with an
' empty one and reset the margins, spacings, slope, orientation, cable length and tile grid before
' generating the corner points through erzeugeDachEckpunkte. ModulAusrichtungen, the default
' indexer PvModule and istOstWestDach are all computed from ListePVModule each time they are read.
Imports System.ComponentModel
Imports Galnelio.Dachzeichnung.Data.Constant
Imports Galnelio.Dachzeichnung.Rules
Imports PVModul = Galnelio.Dachzeichnung.Database.Komponente.PVModul
Imports Galnelio.Dachzeichnung.Svg
Imports Galnelio.Dachzeichnung.Tool
Imports Galnelio.Dachzeichnung.Tool.Geo

Namespace Data

    Partial Public Class Dachzeichnung
        Implements Xml.Serialization.IXmlSerializable

#Region "Eigenschaften"
        Public Sub New()
            m_dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            m_Dachparallel = True
            m_Bedarfsliste = Nothing
            ' These flags and m_Bedarfsliste are set only here and not in either default method,
            ' so calling SetDefaultRoof or SetDefaultFassade later leaves them as they were.
            m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen = False
            m_DachMussNeugezeichnetWerden = False
            m_StatikUngueltig_WegenStandortAenderung = False
            m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung = False
            m_StatikUngueltig_GeneratorDatenAenderung = False
            m_Dachart = Galnelio.Typ.Dachart.SATTELDACH
            ' The database ID starts at -1 rather than 0; neither default method changes it.
            m_ID = -1
            ' SetDefaultRoof does not assign Dachart or Dacheindeckung. It relies on the
            ' SATTELDACH and ZIEGEL_DACHPFANNE values set just above.
            SetDefaultRoof()
            SichtbareBreiteZiegel_cm = 33
            SichtbareLaengeZiegel_cm = 33
        End Sub

        Public Sub SetDefaultRoof()

            ' Each list gets a new empty instance instead of being cleared. Code that still holds
            ' a reference to an old list keeps seeing that list's previous contents.
            ListeDachEckpunkte = New List(Of RoofPoint)
            ListeDachEckpunkteOhneAusrichtungFuerFlachdach = New List(Of RoofPoint)
            ListeDachhaken = New List(Of RafterPoint)
            ListeDachkonstruktion = New List(Of Dachkonstruktion)

            ListeDachobjekte = New List(Of Dachobjekt)

            ListeModulfelder = New List(Of Modulfield)
            ListePVModule = New List(Of PVModul)
            ListeSchatten = New List(Of Shadow)
            ListeSchienen = New List(Of Rail)
            ListeZusammengefassteModulfelder = New List(Of ZusammengefasstesModulfeld)

            ListeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            ListeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)

            'Position, Menge Kk, Art Kk, Neigung Kk, m_BemaßungDachlatte, m_BemaßungDachlattenEntfernung, Dachlattendurchmesser
            Querlattung = New List(Of Dachkonstruktion)

            Me.Buegel = New List(Of Buegel)
            Me.Verblechung = New List(Of Verblechung)

            ListeDachabmessungen = New List(Of Item)

            ' The four margins are in metres: 0.15 m is 15 cm on each side.
            m_RandLinks_m = 0.15
            m_RandRechts_m = 0.15
            m_RandOben_m = 0.15
            m_RandUnten_m = 0.15

            ' Spacing values are in centimetres. Construction members start at 30 cm, then repeat
            ' every 80 cm, and each is 10 cm wide. The Hochsicken use 30, 30 and 6 cm in the same
            ' roles.
            AbstandErsteDachkonstruktion_cm = 30
            AbstandDachkonstruktion_cm = 80
            BreiteDachkonstruktion_cm = 10
            AbstandErsteHochSicke_cm = 30
            AbstandHochSicken_cm = 30
            BreiteHochSicke_cm = 6

            ' Slope and orientation are set before the corner points are generated, and
            ' orientation is written straight to its field. The facade variant uses 90 instead of
            ' 25 and the same 180.
            DachNeigung_grad = 25
            m_Ausrichtung_grad = 180

            ' The roof type is passed as an argument rather than read from Dachart. This call only
            ' runs after every list above has been recreated. The dimensions are 10000 by 10000
            ' here, against 12000 by 8000 for the facade.
            erzeugeDachEckpunkte(Galnelio.Typ.Dachart.SATTELDACH, False, 10000, 10000, 0, 0, 0)

            ' Height is in millimetres, so 5000 is 5 m. The facade default uses 0.
            m_Hoehe_mm = 5000

            DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            HochsickenAnzeigen = False

            ' Cable length at the module is in centimetres, so 100.0 is 1 m.
            m_LaengeKabelAmModul_cm = 100.0

            ' Druckereinstellungen
            m_DruckDatenDachNotizen = String.Empty

            ' Tile grid: each visible tile is 33 by 33 cm, with no offset, and the grid is
            ' anchored at the top left.
            SichtbareBreiteZiegel_cm = 33
            SichtbareLaengeZiegel_cm = 33
            AbstandVertikalStartpunkt_cm = 0
            AbstandHorizontalStartpunkt_cm = 0
            StartPositionZiegelRaster = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN

        End Sub

        ' die notwendigen Eigenschaften werden anschließend in allen partial-Dateien verteilt implementiert
        Public Sub SetDefaultFassade()

            ' Performs the same list resets as SetDefaultRoof. Unlike SetDefaultRoof, it also sets
            ' Dachart, DachKonstruktion and Dacheindeckung itself, so the result does not depend
            ' on what the constructor chose.
            ListeDachEckpunkte = New List(Of RoofPoint)
            ListeDachEckpunkteOhneAusrichtungFuerFlachdach = New List(Of RoofPoint)
            ListeDachhaken = New List(Of RafterPoint)
            ListeDachkonstruktion = New List(Of Dachkonstruktion)

            ListeDachobjekte = New List(Of Dachobjekt)

            ListeModulfelder = New List(Of Modulfield)
            ListePVModule = New List(Of PVModul)
            ListeSchatten = New List(Of Shadow)
            ListeSchienen = New List(Of Rail)
            ListeZusammengefassteModulfelder = New List(Of ZusammengefasstesModulfeld)

            ListeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            ListeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)

            'Position, Menge Kk, Art Kk, Neigung Kk, m_BemaßungDachlatte, m_BemaßungDachlattenEntfernung, Dachlattendurchmesser
            Querlattung = New List(Of Dachkonstruktion)

            Me.Buegel = New List(Of Buegel)
            Me.Verblechung = New List(Of Verblechung)

            ListeDachabmessungen = New List(Of Item)

            m_RandLinks_m = 0.15
            m_RandRechts_m = 0.15
            m_RandOben_m = 0.15
            m_RandUnten_m = 0.15

            AbstandErsteDachkonstruktion_cm = 30
            AbstandDachkonstruktion_cm = 80
            BreiteDachkonstruktion_cm = 10
            AbstandErsteHochSicke_cm = 30
            AbstandHochSicken_cm = 30
            BreiteHochSicke_cm = 6

            ' A slope of 90 degrees makes the surface vertical.
            DachNeigung_grad = 90
            m_Ausrichtung_grad = 180

            ' FASSADE goes to erzeugeDachEckpunkte as an argument here, while the Dachart property
            ' is only changed a few steps later.
            erzeugeDachEckpunkte(Galnelio.Typ.Dachart.FASSADE, False, 12000, 8000, 0, 0, 0)

            m_Hoehe_mm = 0

            Dachart = Galnelio.Typ.Dachart.FASSADE
            DachKonstruktion = Galnelio.Typ.Dachkonstruktion.UNBEKANNT
            ' NICHTBERUECKSICHTIGT replaces the constructor's tile covering, and UNBEKANNT
            ' replaces SPARRENDACH.
            Dacheindeckung = Galnelio.Typ.Dacheindeckung.NICHTBERUECKSICHTIGT
            HochsickenAnzeigen = False

            m_LaengeKabelAmModul_cm = 100.0

            ' Druckereinstellungen
            m_DruckDatenDachNotizen = String.Empty

            SichtbareBreiteZiegel_cm = 33
            SichtbareLaengeZiegel_cm = 33
            AbstandVertikalStartpunkt_cm = 0
            AbstandHorizontalStartpunkt_cm = 0
            StartPositionZiegelRaster = Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN

        End Sub

        Public Property IstNeu() As Boolean
            Get
                Return m_IstNeu
            End Get
            Set(ByVal Value As Boolean)
                m_IstNeu = Value
            End Set
        End Property
        ''' <summary>
        ''' Die ID im Sinne der Datenbank
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ID() As System.Int32
            Get
                Return m_ID
            End Get
            Set(ByVal Value As System.Int32)
                m_ID = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Overridable Property DachKonstruktion() As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_DachKonstruktion
            End Get
            Set(ByVal Value As Galnelio.Typ.Dachkonstruktion)
                m_DachKonstruktion = Value
            End Set
        End Property

        ''' <summary>
        ''' Millimetres, stored as a whole number; the defaults are 5000 for a roof and 0 for a
        ''' facade.
        ''' </summary>
        Public Overridable Property Hoehe_mm() As System.Int32
            Get
                Return m_Hoehe_mm
            End Get
            Set(ByVal Value As System.Int32)
                m_Hoehe_mm = Value
            End Set
        End Property
        ''' <summary>
        ''' Whole degrees; the defaults are 25 for a roof and 90 for a facade.
        ''' </summary>
        Public Overridable Property DachNeigung_grad() As System.Int32
            Get
                Return m_DachNeigung_grad
            End Get
            Set(ByVal Value As System.Int32)
                m_DachNeigung_grad = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored unchanged as whole degrees. Both default methods set 180 by writing the backing
        ''' field directly.
        ''' </summary>
        Public Property Ausrichtung_grad() As Int32
            Get
                Return m_Ausrichtung_grad
            End Get
            Set(ByVal value As Int32)
                m_Ausrichtung_grad = value
            End Set
        End Property
        'Öffentliche Objekte - Schienenmontage
        Public Property AbstandErsteDachkonstruktion_cm() As Decimal
            Get
                Return m_AbstandErsteDachkonstruktion_cm
            End Get
            Set(ByVal value As Decimal)
                m_AbstandErsteDachkonstruktion_cm = value
            End Set
        End Property

        Public Property BreiteDachkonstruktion_cm() As Decimal
            Get
                Return m_BreiteDachkonstruktion_cm
            End Get
            Set(ByVal value As Decimal)
                m_BreiteDachkonstruktion_cm = value
            End Set
        End Property
        Public Property AbstandDachkonstruktion_cm() As Decimal
            Get
                Return m_AbstandDachkonstruktion_cm
            End Get
            Set(ByVal value As Decimal)
                m_AbstandDachkonstruktion_cm = value
            End Set
        End Property


        Public Property AbstandErsteHochSicke_cm() As Decimal
            Get
                Return m_AbstandErsteHochSicke_cm
            End Get
            Set(ByVal value As Decimal)
                m_AbstandErsteHochSicke_cm = value
            End Set
        End Property
        ''' <summary>
        ''' Backed by m_BreiteHochSicken_cm, a field whose name is plural unlike this property's.
        ''' </summary>
        Public Property BreiteHochSicke_cm() As Decimal
            Get
                Return m_BreiteHochSicken_cm
            End Get
            Set(ByVal value As Decimal)
                m_BreiteHochSicken_cm = value
            End Set
        End Property
        Public Property AbstandHochSicken_cm() As Decimal
            Get
                Return m_AbstandHochSicken_cm
            End Get
            Set(ByVal value As Decimal)
                m_AbstandHochSicken_cm = value
            End Set
        End Property

        Public Overridable Property Dacheindeckung() As Galnelio.Typ.Dacheindeckung
            Get
                Return m_dacheindeckung
            End Get
            Set(ByVal Value As Galnelio.Typ.Dacheindeckung)
                m_dacheindeckung = Value
            End Set
        End Property

        ''' <summary>
        ''' DEPRECATED - keine klare Aussage möglich, ob mehrere Ausrichtungen mit den Modulen auf dem Dach
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Obsolete("Diese Property kann hier nicht aussagen, da auf einem Dach Module in verschiedenen Ausrichtungen montiert werden können")> _
        Public Property ModulAusrichtungHochkant() As Boolean
            Get
                Return m_ModulAusrichtungHochkant
            End Get
            Set(ByVal Value As Boolean)
                m_ModulAusrichtungHochkant = Value
            End Set
        End Property

        Public Property EinflussFlaeche_m2() As Double
            Get
                Return m_EinflussFlaeche_m2
            End Get
            Set(ByVal value As Double)
                m_EinflussFlaeche_m2 = value
            End Set
        End Property

        Public Property AttikaHoehe_m() As Double
            Get
                Return m_AttikaHoehe_m
            End Get
            Set(ByVal value As Double)
                m_AttikaHoehe_m = value
            End Set
        End Property

        Public Property GradzahlAbschraegung_Grad() As Double
            Get
                Return m_GradzahlAbschraegung_Grad
            End Get
            Set(ByVal Value As Double)
                m_GradzahlAbschraegung_Grad = Value
            End Set
        End Property
        Public Property Dachparallel() As Boolean
            'öffentliche Eigenschaft für Wiedergabe, ob Kk parallel zur Neigung ist, 
            '                                            def. wenn eine Kk eine vertikale hat
            Get
                Return m_Dachparallel
            End Get
            Set(ByVal Value As Boolean)
                m_Dachparallel = Value
            End Set
        End Property

        Public Property HochsickenAnzeigen() As Boolean
            Get
                Return m_HochsickenAnzeigen
            End Get
            Set(ByVal value As Boolean)
                m_HochsickenAnzeigen = value
            End Set
        End Property


        ''' <summary>
        ''' Stays Nothing from the constructor until a caller assigns a list. Neither default method
        ''' touches it, so readers must handle Nothing.
        ''' </summary>
        Public Property BedarfsListe() As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Get
                Return m_Bedarfsliste
            End Get
            Set(ByVal Value As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
                m_Bedarfsliste = Value
            End Set
        End Property
        Public Property LaengeKabelAmModul_cm() As Double
            Get
                Return m_LaengeKabelAmModul_cm
            End Get
            Set(ByVal value As Double)
                m_LaengeKabelAmModul_cm = value
            End Set
        End Property

        Public Property DruckDatenDachNotizen() As String
            Get
                Return m_DruckDatenDachNotizen
            End Get
            Set(ByVal value As String)
                m_DruckDatenDachNotizen = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list on every read, so changes to the returned list do not reach the
        ''' drawing.
        ''' </summary>
        Public ReadOnly Property ModulAusrichtungen As IList(Of Integer)
            Get
                Dim ausrichtungen As New List(Of Integer)
                ' Each orientation is kept once, in order of first appearance. For example,
                ' modules at 90, 270 and 90 give [90, 270]. An empty ListePVModule gives an empty
                ' list.
                For Each modul As PVModul In ListePVModule
                    ' Contains checks the whole result for every module. The cost therefore grows
                    ' with the number of modules times the number of distinct orientations.
                    If Not ausrichtungen.Contains(modul.Ausrichtung_Grad) Then
                        ausrichtungen.Add(modul.Ausrichtung_Grad)
                    End If
                Next
                Return ausrichtungen

            End Get
        End Property

        ''' <summary>
        ''' This is the default indexer, so drawing(90) returns the modules whose Ausrichtung_Grad
        ''' is exactly 90.
        ''' </summary>
        Default Public ReadOnly Property PvModule(p_Ausrichtung As Integer) As IList(Of PVModul)
            Get
                ' A new list is returned on every call. For an orientation that no module has, the
                ' result is an empty list rather than Nothing.
                Dim result As New List(Of PVModul)
                For Each modul2 As PVModul In ListePVModule
                    If modul2.Ausrichtung_Grad = p_Ausrichtung Then
                        result.Add(modul2)
                    End If
                Next
                Return result
            End Get
        End Property

        Public Property SichtbareBreiteZiegel_cm() As Double
            Get
                Return m_SichtbareBreiteZiegel_cm
            End Get
            Set(ByVal value As Double)
                m_SichtbareBreiteZiegel_cm = value
            End Set
        End Property
        Public Property SichtbareLaengeZiegel_cm() As Double
            Get
                Return m_SichtbareLaengeZiegel_cm
            End Get
            Set(ByVal value As Double)
                m_SichtbareLaengeZiegel_cm = value
            End Set
        End Property
        Public Property AbstandVertikalStartpunkt_cm() As Double
            Get
                Return m_AbstandVertikalStartpunkt_cm
            End Get
            Set(ByVal value As Double)
                m_AbstandVertikalStartpunkt_cm = value
            End Set
        End Property
        Public Property AbstandHorizontalStartpunkt_cm() As Double
            Get
                Return m_AbstandHorizontalStartpunkt_cm
            End Get
            Set(ByVal value As Double)
                m_AbstandHorizontalStartpunkt_cm = value
            End Set
        End Property

        Public Property StartPositionZiegelRaster() As Galnelio.Dachzeichnung.Typ.StartPosition
            Get
                Return m_StartPositionZiegelRaster
            End Get
            Set(ByVal value As Galnelio.Dachzeichnung.Typ.StartPosition)
                m_StartPositionZiegelRaster = value
            End Set
        End Property

        ''' <summary>
        ''' Reads ModulAusrichtungen, which rebuilds the orientation list on every access.
        ''' </summary>
        Public Overridable ReadOnly Property istOstWestDach() As Boolean
            Get
                ' True as soon as there are two or more distinct module orientations. Modules at
                ' 90 and 270 give True, but so do 0 and 180, because any two different values
                ' count. A drawing with one orientation, or with no modules at all, gives False.
                If ModulAusrichtungen.Count >= 2 Then Return True
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Neither the constructor nor the default methods assign Dehnungsfuge or Wartungsgang, so
        ''' both keep whatever value their fields already hold.
        ''' </summary>
        Public Property Dehnungsfuge() As Dehnungsfuge
            Get
                Return m_Dehnungsfuge
            End Get
            Set(ByVal value As Dehnungsfuge)
                m_Dehnungsfuge = value
            End Set
        End Property

        Public Property Wartungsgang() As Wartungsgang
            Get
                Return m_Wartungsgang
            End Get
            Set(value As Wartungsgang)
                m_Wartungsgang = value
            End Set
        End Property
#End Region

    End Class

End Namespace
