' Extends the roof drawing data with alternative names for values that the base or this class
' already keep, and adds plain held values for frame systems, dialogs, print and project code.
' Most aliases read and write the same storage, so setting one name changes every other name of
' that value. The auto-properties declared here are independent values that start at their type's
' default. The shared accessors fetch the project's current roof anew on each call, the copy
' constructor duplicates one roof, and the serialisation helpers write single values,
' IXmlSerializable objects and lists into XML that ReadXmlSelect reads back.
Imports System.Xml
Imports System.Drawing

Namespace PVscout.Dachzeichnung

    ''' <summary>
    ''' Die Werte der Dachzeichnung unter den Namen, unter denen Gestellsysteme, Masken, Druck und
    ''' Projekt sie lesen. Was die Basis (Galnelio.Dachzeichnung.Data.Dachzeichnung) oder diese Klasse
    ''' schon hält, wird dorthin weitergereicht; der Rest sind die Werte der Dachdaten selbst.
    ''' </summary>
    Partial Public Class DatenDachzeichnung

#Region "Das aktuelle Dach"

        ''' <summary>Das im Projekt gewählte Dach.</summary>
        Public Shared ReadOnly Property Aktuell As DatenDachzeichnung
            Get
                ' Aktuell, AktuelleDaten, Instanz, Instance, GetInstance, getInstanz and
                ' getAktuelleDaten all return whatever ModPVscout.getAktuellesDach() gives at the
                ' moment of the call. Nothing is cached, so a result taken before the current roof
                ' changes still points to the old roof.
                Return ModPVscout.getAktuellesDach()
            End Get
        End Property

        Public Shared ReadOnly Property AktuelleDaten As DatenDachzeichnung
            Get
                Return ModPVscout.getAktuellesDach()
            End Get
        End Property

        Public Shared ReadOnly Property Instanz As DatenDachzeichnung
            Get
                Return ModPVscout.getAktuellesDach()
            End Get
        End Property

        Public Shared ReadOnly Property Instance As DatenDachzeichnung
            Get
                Return ModPVscout.getAktuellesDach()
            End Get
        End Property

        Public Shared Function GetInstance() As DatenDachzeichnung
            Return ModPVscout.getAktuellesDach()
        End Function

        Public Shared Function getInstanz() As DatenDachzeichnung
            Return ModPVscout.getAktuellesDach()
        End Function

        Public Shared Function getAktuelleDaten() As DatenDachzeichnung
            Return ModPVscout.getAktuellesDach()
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopie eines Dachs: die Basis kopiert die Zeichnung über ihr XML; die Daten dieser Klasse werden
        ''' übernommen wie im Konstruktor mit den Dachdaten (das Gestellsystem übergeben, die AluGrid-Modulfelder
        ''' als Clone), die Listen als neue Listen.
        ''' </summary>
        Public Sub New(ByVal p_Dach As DatenDachzeichnung)
            ' The base constructor copies its own part first, and the lines below then copy this
            ' class's fields. Property initializers of this class run before this body, so
            ' Dachflaechen and Pfette start as fresh empty objects. The auto-properties declared
            ' in this part keep their defaults rather than the source's values.
            MyBase.New(p_Dach)
            Me.m_WarInUserDachzeichnung = p_Dach.m_WarInUserDachzeichnung
            Me.m_DachAbmessung_a_mm = p_Dach.m_DachAbmessung_a_mm
            Me.m_DachAbmessung_b_mm = p_Dach.m_DachAbmessung_b_mm
            Me.m_DachAbmessung_c_mm = p_Dach.m_DachAbmessung_c_mm
            Me.m_DachAbmessung_d_mm = p_Dach.m_DachAbmessung_d_mm
            Me.m_DachAbmessung_e_mm = p_Dach.m_DachAbmessung_e_mm
            Me.m_HoeheLattung_mm = p_Dach.m_HoeheLattung_mm
            Me.m_SonnenEinfallwinkel_grad = p_Dach.m_SonnenEinfallwinkel_grad
            ' The frame system object is shared, not copied: changes made to it through the copy
            ' are also seen by the original.
            Me.m_BaseGestellsystem = p_Dach.m_BaseGestellsystem
            Me.m_Blechdicke_mm = p_Dach.m_Blechdicke_mm
            Me.m_Stahlqualitaet = p_Dach.m_Stahlqualitaet
            Me.m_Materialart = p_Dach.m_Materialart
            ' Module fields are cloned one by one, so the copy can move or edit them without
            ' touching the source. A list that is Nothing in the source stays unset in the copy.
            If p_Dach.m_ModulfeldInfoAluGrid IsNot Nothing Then
                Me.m_ModulfeldInfoAluGrid = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)
                For Each modulfeld As Galnelio.Dachzeichnung.Data.Modulfield In p_Dach.m_ModulfeldInfoAluGrid
                    Me.m_ModulfeldInfoAluGrid.Add(CType(modulfeld.Clone(), Galnelio.Dachzeichnung.Data.Modulfield))
                Next
            End If
            ' These are new lists that hold the same entries. PointF values are copies, while the
            ' Item entries of the arrow lists are the same objects as in the source.
            If p_Dach.m_AbmessungenStatikModulfelder_m IsNot Nothing Then Me.m_AbmessungenStatikModulfelder_m = New List(Of PointF)(p_Dach.m_AbmessungenStatikModulfelder_m)
            If p_Dach.m_PosVertikalePfeile IsNot Nothing Then Me.m_PosVertikalePfeile = New List(Of Galnelio.Dachzeichnung.Data.Item)(p_Dach.m_PosVertikalePfeile)
            If p_Dach.m_PosHorizontalePfeile IsNot Nothing Then Me.m_PosHorizontalePfeile = New List(Of Galnelio.Dachzeichnung.Data.Item)(p_Dach.m_PosHorizontalePfeile)
            Me.m_BlitzschutzVorhanden = p_Dach.m_BlitzschutzVorhanden
            Me.m_UessTyp2 = p_Dach.m_UessTyp2
            Me.m_FirstRafterInCM = p_Dach.m_FirstRafterInCM
            Me.m_RafterAbstandInCM = p_Dach.m_RafterAbstandInCM
            Me.m_FirstRoofbeamInCM = p_Dach.m_FirstRoofbeamInCM
            Me.m_PfettenAbstandInCM = p_Dach.m_PfettenAbstandInCM
        End Sub

#End Region

#Region "Gestellsystem"

        ''' <summary>Der Gestellsystem-Hersteller mit seinen Einstellungen (BaseGestellsystem).</summary>
        Public Property DatenDachzeichnung As BaseGestellsystem
            Get
                ' DatenDachzeichnung, BasisGestellsystem, BaseGestell, GestellsystemDefinition,
                ' Dachbefestiger and getOrigin all return BaseGestellsystem. Only the first two of
                ' them can set it.
                Return Me.BaseGestellsystem
            End Get
            Set(value As BaseGestellsystem)
                Me.BaseGestellsystem = value
            End Set
        End Property

        Public Property BasisGestellsystem As BaseGestellsystem
            Get
                Return Me.BaseGestellsystem
            End Get
            Set(value As BaseGestellsystem)
                Me.BaseGestellsystem = value
            End Set
        End Property

        Public ReadOnly Property BaseGestell As BaseGestellsystem
            Get
                Return Me.BaseGestellsystem
            End Get
        End Property

        Public ReadOnly Property GestellsystemDefinition As BaseGestellsystem
            Get
                Return Me.BaseGestellsystem
            End Get
        End Property

        Public ReadOnly Property Dachbefestiger As BaseGestellsystem
            Get
                Return Me.BaseGestellsystem
            End Get
        End Property

        Public Function getOrigin() As BaseGestellsystem
            Return Me.BaseGestellsystem
        End Function

        ''' <summary>Das gelegte Gestellsystem (IGestellsystem der Basis).</summary>
        Public Property Gestell As Galnelio.[Interface].Gestellsystem.IGestellsystem
            Get
                ' Gestell and Traeger read the placed frame, Gestellsystem, which is a different
                ' object from BaseGestellsystem above.
                Return Me.Gestellsystem
            End Get
            Set(value As Galnelio.[Interface].Gestellsystem.IGestellsystem)
                Me.Gestellsystem = value
            End Set
        End Property

        Public ReadOnly Property Traeger As Galnelio.[Interface].Gestellsystem.IGestellsystem
            Get
                Return Me.Gestellsystem
            End Get
        End Property

        ''' <summary>
        ''' From here on the auto-properties hold their own values and are not linked to base
        ''' fields. Aufstaenderungswinkel is the one that Aufstaenderungswinkel_grad and
        ''' Anstellwinkel below also read and write.
        ''' </summary>
        Public Property GestellsystemAbstand As Decimal
        Public Property VersatzbrettProzent As Decimal
        Public Property PVModulFolge As Integer
        Public Property Gestellhoehe As Double
        Public Property GestellTyp As Object
        Public Property Montagesystem As Object
        Public Property IstZweilagig As Boolean
        Public Property IstAufgestaendert As Boolean
        Public Property Aufstaenderungswinkel As Integer
        Public Property Generator As Object
        Public Property ListeBefestigungspunkte As List(Of Galnelio.Dachzeichnung.Data.RafterPoint)
        Public Property Unterkonstruktion As Object

        Public Function getUnterkonstruktion() As Object
            Return Me.Unterkonstruktion
        End Function

#End Region

#Region "Dach"

        Public Property Dachneigung As Integer
            Get
                ' Dachneigung, Neigung and DachneigungGrad are three names for DachNeigung_grad.
                Return Me.DachNeigung_grad
            End Get
            Set(value As Integer)
                Me.DachNeigung_grad = value
            End Set
        End Property

        Public Property Neigung As Integer
            Get
                Return Me.DachNeigung_grad
            End Get
            Set(value As Integer)
                Me.DachNeigung_grad = value
            End Set
        End Property

        Public Property DachneigungGrad As Integer
            Get
                Return Me.DachNeigung_grad
            End Get
            Set(value As Integer)
                Me.DachNeigung_grad = value
            End Set
        End Property

        Public Property DachartID As Galnelio.Typ.Dachart
            Get
                ' Reads and writes the base Dachart, which InitialisiereDach and
                ' DachzeichnungSetzen also set.
                Return Me.Dachart
            End Get
            Set(value As Galnelio.Typ.Dachart)
                Me.Dachart = value
            End Set
        End Property

        Public Property Typ As Galnelio.Typ.Dachkonstruktion
            Get
                ' Typ, DachkonstruktionTyp, Konstruktion and GetDachkonstruktion all reach
                ' DachKonstruktion, which DachzeichnungSetzen also sets.
                Return Me.DachKonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                Me.DachKonstruktion = value
            End Set
        End Property

        Public Property DachkonstruktionTyp As Galnelio.Typ.Dachkonstruktion
            Get
                Return Me.DachKonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                Me.DachKonstruktion = value
            End Set
        End Property

        Public Property Konstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return Me.DachKonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                Me.DachKonstruktion = value
            End Set
        End Property

        Public Function GetDachkonstruktion() As Galnelio.Typ.Dachkonstruktion
            Return Me.DachKonstruktion
        End Function

        Public Property Dachdeckung As Galnelio.Typ.Dacheindeckung
            Get
                ' Dachdeckung, Eindeckung and GetDacheindeckung share Dacheindeckung.
                Return Me.Dacheindeckung
            End Get
            Set(value As Galnelio.Typ.Dacheindeckung)
                Me.Dacheindeckung = value
            End Set
        End Property

        Public Property Eindeckung As Galnelio.Typ.Dacheindeckung
            Get
                Return Me.Dacheindeckung
            End Get
            Set(value As Galnelio.Typ.Dacheindeckung)
                Me.Dacheindeckung = value
            End Set
        End Property

        Public Function GetDacheindeckung() As Galnelio.Typ.Dacheindeckung
            Return Me.Dacheindeckung
        End Function

        Public ReadOnly Property IstTrapezblechdach As Boolean
            Get
                ' IstTrapezblechdach and ModulfelderSindTrapezblech give the same istTrapez value.
                Return Me.istTrapez
            End Get
        End Property

        ''' <summary>Ob die Modulfelder auf Trapezblech liegen (die Eindeckung des Dachs); aus dem Aufrufer (UserDachZeichnung.15) geschrieben.</summary>
        Public ReadOnly Property ModulfelderSindTrapezblech As Boolean
            Get
                Return Me.istTrapez
            End Get
        End Property

        ''' <summary>Der Katalogeintrag des Gestellsystems des Dachs (GestellsystemManager.getGestellsystemTyp); Nothing ohne Gestellsystem.</summary>
        Public ReadOnly Property GestellInfo As PVscout.Gestellsystem.Gestellsystemtyp
            Get
                ' Without a frame system the lookup is skipped and Nothing is returned. Otherwise
                ' each read asks GestellsystemManager again.
                If Me.BaseGestellsystem Is Nothing Then Return Nothing
                Return PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(Me.BaseGestellsystem)
            End Get
        End Property

        Public Property Material As Galnelio.Typ.Materialart
            Get
                ' Material and BasisMaterial share Materialart.
                Return Me.Materialart
            End Get
            Set(value As Galnelio.Typ.Materialart)
                Me.Materialart = value
            End Set
        End Property

        Public Property BasisMaterial As Galnelio.Typ.Materialart
            Get
                Return Me.Materialart
            End Get
            Set(value As Galnelio.Typ.Materialart)
                Me.Materialart = value
            End Set
        End Property

        Public Property Bezeichnung As String
            Get
                ' Bezeichnung and Dachname share Name.
                Return Me.Name
            End Get
            Set(value As String)
                Me.Name = value
            End Set
        End Property

        Public Property Dachname As String
            Get
                Return Me.Name
            End Get
            Set(value As String)
                Me.Name = value
            End Set
        End Property

        Public Property DachID As Integer
            Get
                Return Me.ID
            End Get
            Set(value As Integer)
                Me.ID = value
            End Set
        End Property

        ''' <summary>
        ''' DachNummer, Nummer and Index are held on their own; only DachID and NummerIntern change
        ''' ID.
        ''' </summary>
        Public Property DachNummer As Integer
        ''' <summary>The roof's number as ModPVscout.neuesDachErstellen/kopiereDach give and select it: its ID.</summary>
        Public Property NummerIntern As Integer
            Get
                Return Me.ID
            End Get
            Set(value As Integer)
                Me.ID = value
            End Set
        End Property
        Public Property Nummer As Integer
        Public Property Index As Integer
        ''' <summary>The roof's form, as the print of the drawing reads it (Dach.IstFlachdach, Dach.IstFassade).</summary>
        Public ReadOnly Property Dach As DachformDaten
            Get
                Return Me.Dachform
            End Get
        End Property

        Public Function getDach() As Object
            ' Returns the same Dachform object as Dach, typed as Object.
            Return Me.Dach
        End Function

        Public Property Dachlaenge As Decimal
            Get
                ' Dachlaenge, DachLaenge_mm and mw_length all store DachAbmessung_a_mm. Dachbreite
                ' and mw_height store DachAbmessung_b_mm.
                Return Me.DachAbmessung_a_mm
            End Get
            Set(value As Decimal)
                Me.DachAbmessung_a_mm = value
            End Set
        End Property

        Public Property DachLaenge_mm As Decimal
            Get
                Return Me.DachAbmessung_a_mm
            End Get
            Set(value As Decimal)
                Me.DachAbmessung_a_mm = value
            End Set
        End Property

        Public Property Dachbreite As Decimal
            Get
                Return Me.DachAbmessung_b_mm
            End Get
            Set(value As Decimal)
                Me.DachAbmessung_b_mm = value
            End Set
        End Property

        Public Property Attikahoehe As Double
            Get
                Return Me.AttikaHoehe_m
            End Get
            Set(value As Double)
                Me.AttikaHoehe_m = value
            End Set
        End Property

        ''' <summary>
        ''' Held on its own and returned unchanged by getDachhoehe_m.
        ''' </summary>
        Public Property Dachhoehe_in_m As Double
        Public Property HoeheUeberNN As Double
        ' Der Azimut der Seite Spitzenleistung (ModPVscout.2) ist die Ausrichtung des Dachs, mit der die Verschattung rechnet.
        Public Property Azimut As Integer
            Get
                ' Azimut reads and writes Ausrichtung_grad, as do Dachausrichtung_Grad,
                ' setWindrichtung_Grad and DatenAufstaenderung.setDachausrichtung_Grad.
                ' Azimut_grad just below is a separate value that does not follow it.
                Return Me.Ausrichtung_grad
            End Get
            Set(value As Integer)
                Me.Ausrichtung_grad = value
            End Set
        End Property
        Public Property Azimut_grad As Integer
        Public Property DrehungDerZeichnungUmGrad As Integer
        ''' <summary>
        ''' From here to MiniModul the values are held as set, with no link to the base or to each
        ''' other.
        ''' </summary>
        Public Property ManuelleDachausrichtung As Boolean
        Public Property Modulausrichtungswinkel As Integer
        Public Property ModuleDachkantenparallel As Boolean
        Public Property Schneelast As Double
        Public Property Windlast As Double
        Public Property Windgeschwindigkeit As Double
        Public Property Schneelastzone As Object
        Public Property Windzone As Object
        Public Property Gelaendekategorie As Object
        Public Property BreiteAttika As Double
        Public Property HoeheOberkanteAttika As Double
        Public Property StandsortAdresse As String
        Public Property Groesse As SizeF
        Public Property BuegelGroesse As SizeF
        Public Property Zoom As Single
        Public Property Skalierungfaktor As Double
        Public Property Querformat As Boolean
        Public Property MiniModul As Galnelio.Artikel.PVModul

        Public Function getDachhoehe_m() As Double
            Return Me.Dachhoehe_in_m
        End Function

#End Region

#Region "Ränder"

        ''' <summary>
        ''' The setzeRand methods write the base margins RandLinks_m, RandRechts_m, RandOben_m and
        ''' RandUnten_m, and the getMargin functions below read them back as Decimal. They are
        ''' separate from the Randabstand properties further down.
        ''' </summary>
        Public Sub setzeRandLinks_m(p_Rand_m As Double)
            Me.RandLinks_m = p_Rand_m
        End Sub

        Public Sub setzeRandRechts_m(p_Rand_m As Double)
            Me.RandRechts_m = p_Rand_m
        End Sub

        Public Sub setzeRandOben_m(p_Rand_m As Double)
            Me.RandOben_m = p_Rand_m
        End Sub

        Public Sub setzeRandUnten_m(p_Rand_m As Double)
            Me.RandUnten_m = p_Rand_m
        End Sub

        Public Function getMarginLinks_m() As Decimal
            ' CDec rounds the Double to at most 15 significant digits, so a stored
            ' 0.30000000000000004 comes back as 0.3.
            Return CDec(Me.RandLinks_m)
        End Function

        Public Function getMarginRechts_m() As Decimal
            Return CDec(Me.RandRechts_m)
        End Function

        Public Function getMarginOben_m() As Decimal
            Return CDec(Me.RandOben_m)
        End Function

        Public Function getMarginUnten_m() As Decimal
            Return CDec(Me.RandUnten_m)
        End Function

        ''' <summary>
        ''' These values are held here and are also reached through RandabstandFirst,
        ''' RandabstandTraufe and the two Ortgang properties. setzeRand and getMargin do not touch
        ''' them.
        ''' </summary>
        Public Property RandabstandOben As Double
        Public Property RandabstandUnten As Double
        Public Property RandabstandLinks As Double
        Public Property RandabstandRechts As Double
        Public Property RandabstandVertikal As Double
        Public Property RandabstandHorizontal As Double
        Public Property SchienenauskragunglinksInmm As Double
        Public Property SchienenauskragungrechtsInmm As Double

#End Region

#Region "Dachkonstruktion"

        Public Property AbstandDK_cm As Decimal
            Get
                ' AbstandDK_cm, AbstandInCM, AbstandSparren_cm and ausrichtung_laengs_mm all use
                ' AbstandDachkonstruktion_cm.
                Return Me.AbstandDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.AbstandDachkonstruktion_cm = value
            End Set
        End Property

        Public Property BreiteDK_cm As Decimal
            Get
                ' BreiteDK_cm, BreiteSparren_cm and Sparrenbreite share BreiteDachkonstruktion_cm.
                Return Me.BreiteDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.BreiteDachkonstruktion_cm = value
            End Set
        End Property

        Public Property AbstandInCM As Decimal
            Get
                Return Me.AbstandDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.AbstandDachkonstruktion_cm = value
            End Set
        End Property

        Public Property ErsterAbstandInCM As Decimal
            Get
                Return Me.AbstandErsteDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.AbstandErsteDachkonstruktion_cm = value
            End Set
        End Property

#End Region

#Region "Module und Belegung"

        Public Property Modul As Galnelio.[Interface].Zeichnung.IPVModul
            Get
                ' Modul accepts any IPVModul. getPVModul gives Nothing when the stored module is
                ' not a Galnelio.Artikel.PVModul.
                Return Me.PVModul
            End Get
            Set(value As Galnelio.[Interface].Zeichnung.IPVModul)
                Me.PVModul = value
            End Set
        End Property

        Public Function getPVModul() As Galnelio.Artikel.PVModul
            Return TryCast(Me.PVModul, Galnelio.Artikel.PVModul)
        End Function

        Public Function getPVModulAnzahl() As Integer
            ' getPVModulAnzahl, AnzahlModule and istLeer all count through getAnzahlModule, so
            ' they agree at every moment.
            Return Me.getAnzahlModule()
        End Function

        Public ReadOnly Property AnzahlModule As Integer
            Get
                Return Me.getAnzahlModule()
            End Get
        End Property

        ''' <summary>
        ''' A read-only property that returns the base's AnzahlSonderKabelStrangverschaltung.
        ''' </summary>
        Public ReadOnly Property getAnzahlSonderKabelStrangverschaltung As Integer
            Get
                Return Me.AnzahlSonderKabelStrangverschaltung
            End Get
        End Property

        ''' <summary>
        ''' Held values with no logic; SetManuellePufferZwischenUNDHoeheInMMAndArtDesDaches and
        ''' SetDefaultHorizModuloberkante_mm are the methods that set some of them.
        ''' </summary>
        Public Property MeterAnschlusskabelNotwendigFuerStrangverschaltung As Double
        Public Property StandardKabelLaengeAusLantetixCloud_m As Double
        Public Property MinAbstandModulreihe As Double
        Public Property MinAbstandModulfeldKeepOut As Double
        Public Property StartPosition As Galnelio.Dachzeichnung.Typ.StartPosition
        Public Property KeineModulbelegungMoeglich As Boolean
        Public Property Rasterweite_mm As Double
        Public Property NeigungSystemAbhaengig As Boolean
        Public Property ManuellePufferZwischenUndHoeheHorizontaleAusr As Double
        Public Property ManuellePufferZwischenUndHoeheVertikaleAusr As Double
        Public Property DefaultHorizModuloberkante_mm As Double

        Public Property Aufstaenderungswinkel_grad As Integer
            Get
                ' Uses the same storage as Anstellwinkel and the Aufstaenderungswinkel property
                ' above.
                Return Me.Aufstaenderungswinkel
            End Get
            Set(value As Integer)
                Me.Aufstaenderungswinkel = value
            End Set
        End Property

        ''' <summary>Die Breite der Dachfläche in mm, über die die Grundträger laufen.</summary>
        Public Function getBreiteGrundTraegerAbschnitt() As Decimal
            ' Returns dachBreite_mm as it stands; nothing is calculated here.
            Return Me.dachBreite_mm
        End Function

        ''' <summary>Die Tiefe der Dachfläche in mm, über die die Querträger laufen.</summary>
        Public Function getLaengeQuertraegerAbschnitt() As Decimal
            Return Me.dachTiefe_mm
        End Function

        ''' <summary>Setzt die Puffer zwischen den Modulen bei horizontaler und vertikaler Ausrichtung.</summary>
        Public Sub SetManuellePufferZwischenUNDHoeheInMMAndArtDesDaches(p_Dachart As Galnelio.Typ.Dachart, p_Manuell As Boolean, p_PufferHorizontaleAusr As Double, p_PufferVertikaleAusr As Double, p_Links As Double, p_Rechts As Double, p_Oben As Double)
            ' Stores the horizontal and vertical buffer arguments in the two properties of the
            ' same meaning; calling again overwrites both.
            Me.ManuellePufferZwischenUndHoeheHorizontaleAusr = p_PufferHorizontaleAusr
            Me.ManuellePufferZwischenUndHoeheVertikaleAusr = p_PufferVertikaleAusr
        End Sub

        Public Sub SetDefaultHorizModuloberkante_mm(p_Wert_mm As Double)
            Me.DefaultHorizModuloberkante_mm = p_Wert_mm
        End Sub

#End Region

#Region "Generatordaten"

        ''' <summary>
        ''' Generator values held as set. AnzahlFelder and AnzahlModulreihen are not derived from
        ''' the drawing here.
        ''' </summary>
        Public Property AbstandModuleHorizontal As Decimal
        Public Property AbstandModuleVertikal As Decimal
        Public Property AbstandModulreihen As Decimal
        Public Property AnzahlFelder As Integer
        Public Property AnzahlModulreihen As Integer
        Public Property Belegung As Object
        ' Set by the generator data screen (ModPVscout.2): metal roof, and whether the module layout is still current.
        Public Property IstMetalldach As Boolean
        Public Property BelegungAktuell As Boolean

        ''' <summary>
        ''' The drawing's module fields (ListeModulfelder) as an array, for the print pages; Nothing where the list is.
        ''' </summary>
        Public ReadOnly Property Modulfelder As Galnelio.Dachzeichnung.Data.Modulfield()
            Get
                ' Returns Nothing when ListeModulfelder is Nothing, and otherwise a new array.
                ' Changing the array leaves the list as it was, though the Modulfield objects are
                ' the same.
                If Me.ListeModulfelder Is Nothing Then Return Nothing
                Return Me.ListeModulfelder.ToArray()
            End Get
        End Property
        Public Property Berechnungsgrundlage As Object
        Public Property Danr3 As Integer
        Public Property LeistungGesamt As Double
        Public Property MaxModulreihenzahl As String
        Public Property Modulbreite As Decimal
        Public Property Modulhoehe As Decimal
        Public Property VerlustKabel As Double
        Public Property VerlustWechselrichter As Double
        Public Property VerlustVerschmutzung As Double
        Public Property VerlustMismatch As Double
        Public Property blechdickeSeite As Integer
        Public Property blechdickerinne As Integer
        Public Property blechdickeDachflaeche As Integer
        Public Property blechdickeGiebel As Integer
        Public Property blechdickeTraufe As Integer
        ''' <summary>Länge und Höhe der Zeichnung: die Dachmaße a und b (je 10 m, bis die Eingaben sie setzen).</summary>
        Public Property mw_length As Single
            Get
                ' The Decimal millimetres pass through Single, which keeps about seven significant
                ' digits. So 12000 round-trips exactly, while 12345.678 may come back rounded.
                Return CSng(Me.DachAbmessung_a_mm)
            End Get
            Set(value As Single)
                Me.DachAbmessung_a_mm = CDec(value)
            End Set
        End Property
        Public Property mw_height As Single
            Get
                Return CSng(Me.DachAbmessung_b_mm)
            End Get
            Set(value As Single)
                Me.DachAbmessung_b_mm = CDec(value)
            End Set
        End Property
        ''' <summary>
        ''' periode_x and rasterjustieren_x are set by DachzeichnungSetzen and otherwise held as
        ''' given.
        ''' </summary>
        Public Property periode_x As Integer
        Public Property rasterjustieren_x As Integer
        Public Property isDkAnzahlGesetzt As Boolean
        Public Property AbstandDKNachAnzahl_cm As Decimal
        Public Property BreiteDKNachAnzahl_cm As Decimal

        ''' <summary>
        ''' Übernimmt Dachart, Abmessungen, Ziegelraster und Dachkonstruktion; die Größe der
        ''' Zeichnung ist Länge mal Höhe.
        ''' </summary>
        ''' <summary>
        ''' Legt das Dach der Dachart über seiner Fläche an (aus ModPVscout.2 nach dem Erzeugen der Eckpunkte): die Dachart
        ''' und die Größe der Zeichnung (die Ausdehnung der Eckpunkte in mm).
        ''' </summary>
        Public Sub InitialisiereDach(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dachflaeche As SizeF)
            ' Sets only Dachart and Groesse; the a and b dimensions stay as they were.
            Me.Dachart = p_Dachart
            Me.Groesse = p_Dachflaeche
        End Sub

        Public Sub DachzeichnungSetzen(p_Dachart As Galnelio.Typ.Dachart, p_Laenge As Single, p_Hoehe As Single, p_Periode_x As Integer, p_Rasterjustieren_x As Integer, p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion)
            ' Writes through mw_length and mw_height, so DachAbmessung_a_mm and DachAbmessung_b_mm
            ' change too, and Groesse gets the same pair. Example: 12000 by 8000 gives a = 12000,
            ' b = 8000 and Groesse 12000 x 8000.
            Me.Dachart = p_Dachart
            Me.mw_length = p_Laenge
            Me.mw_height = p_Hoehe
            Me.periode_x = p_Periode_x
            Me.rasterjustieren_x = p_Rasterjustieren_x
            Me.DachKonstruktion = p_Dachkonstruktion
            Me.Groesse = New SizeF(p_Laenge, p_Hoehe)
        End Sub

        ''' <summary>Setzt die Auslegung (die Verschaltung der Module) zurück.</summary>
        Public Sub resetAuslegung(p_Verschaltung As Boolean)
            ' False leaves the wiring untouched; True resets the whole wiring in the base.
            If p_Verschaltung Then
                Me.SetzeGesamteVerschaltungZurueck()
            End If
        End Sub

        ''' <summary>Ein Dach ohne Module.</summary>
        Public Function istLeer() As Boolean
            Return Me.getAnzahlModule() = 0
        End Function

        ''' <summary>Die Maßpfeile der Dachzeichnung, senkrecht und waagerecht.</summary>
        Public ReadOnly Property PfadeVertikal As System.Drawing.Drawing2D.GraphicsPath()
            Get
                ' Each read calls the base function again, so the array reflects the arrows as
                ' they are now.
                Return Me.getPosVertikalePfeileEckpunkteVonLinksUnten_m()
            End Get
        End Property

        Public ReadOnly Property PfadeHorizontal As System.Drawing.Drawing2D.GraphicsPath()
            Get
                Return Me.getPosHoriPfeileEckpunkteVonLinksUnten_m()
            End Get
        End Property

#End Region

#Region "Werte der Gestellsysteme und Masken"

        Public Property Anstellwinkel As Integer
            Get
                ' Anstellwinkel is a third name for Aufstaenderungswinkel.
                Return Me.Aufstaenderungswinkel
            End Get
            Set(value As Integer)
                Me.Aufstaenderungswinkel = value
            End Set
        End Property

        Public Property AbstandSparren_cm As Decimal
            Get
                Return Me.AbstandDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.AbstandDachkonstruktion_cm = value
            End Set
        End Property

        Public Property BreiteSparren_cm As Decimal
            Get
                Return Me.BreiteDachkonstruktion_cm
            End Get
            Set(value As Decimal)
                Me.BreiteDachkonstruktion_cm = value
            End Set
        End Property

        ''' <summary>
        ''' Held values for the frame system dialogs; none of them is linked to base fields or to
        ''' each other.
        ''' </summary>
        Public Property DichtfahnenLaenge_mm As Decimal
        Public Property AnzahlBelegteMontageflaechen As Integer
        Public Property MitLattung As Boolean
        Public Property AbstandLattung_cm As Decimal
        Public Property BreiteLattung_cm As Decimal
        Public Property AbweichendeMasseVertikal As Boolean
        Public Property AbstandDKVertikal_cm As Decimal
        Public Property BreiteDKVertikal_cm As Decimal
        Public Property AbstandReiheVonOben_cm As Decimal
        Public Property AbstandModuleWaagerecht_mm As Double
        Public Property AbstandModuleSenkrecht_mm As Double
        Public Property Modulhoehe_mm As Double
        Public Property modulAusrichtungRaw As SizeF
        Public Property groesseTrapezform As SizeF
        Public Property BereichFuerModuleNachNeigungswinkel As SizeF
        Public Property breite_quer_mm As Double
        Public Property breite_laengs_mm As Double
        Public Property ausrichtung_quer_mm As Double
        ' The roof members' spacing along the field in mm: the roof's rafter spacing (elmenia's two-layer field
        ' takes its AbstandDK_cm from it, as the other fields take AbstandDachkonstruktion_cm).
        Public Property ausrichtung_laengs_mm As Double
            Get
                ' Converts centimetres to millimetres: 62.5 cm reads as 625 mm, and setting 700
                ' stores 70 cm.
                Return Me.AbstandDachkonstruktion_cm * 10
            End Get
            Set(value As Double)
                Me.AbstandDachkonstruktion_cm = CDec(value / 10)
            End Set
        End Property
        Public Property hoeheRand_m As Double
        Public Property breiteRand_m As Double
        Public Property Ueberstand As Double
        ' Written from its caller (LANDANEX EinlegesystemZweilagig.3 kragArmPruefen): whether the
        ' cantilever check is on and whether the roof's purlin is reinforced; held (False until set).
        Public Property KragarmPruefungAktiv As Boolean
        ' Written from its caller (elmenia UserGestellsystemAuslastung.8): the adjustment of the
        ' roof-member count in percent and the senders on the roof; held (0 until set).
        Public Property AnpassungDKAnzahl_prozent As Decimal
        ''' <summary>
        ''' A held Decimal; reading it calls nothing.
        ''' </summary>
        Public Property getVorhandeneSender As Decimal
        ''' <summary>
        ''' Pfette holds one instance from construction. PfettenDaten returns whatever Pfette holds,
        ''' so replacing Pfette changes what both return.
        ''' </summary>
        Public Class DatenPfetten
            Public Property IstVerstaerkt As Boolean
            Public Property KragarmInnenErlaubt As Boolean
        End Class
        Public Property Pfette As New DatenPfetten
        Public Property DachkonstruktionEingezeichnet As Boolean
        Public Property AusrichtungAutoAnpassen As Boolean
        Public Property contains_Eindeckung_ziegelsysteme_senkrecht As Boolean
        Public Property IstGrundschieneVorgegeben As Boolean
        Public Property Grundschiene As Object
        Public Property DachElementHauptfeld As Object
        Public Property DachAusrichtungModul As Object
        Public Property DachAusrichtungSchiene As Object
        ''' <summary>
        ''' Starts empty for each roof, copies included, because the copy constructor does not carry
        ''' the list over.
        ''' </summary>
        Public Property Dachflaechen As New Dachflaechenliste

        ''' <summary>Die Dachflächen der Zeichnung; leer, solange keine eingezeichnet ist (UserGestellsystemVelterex.3 fragt IsEmpty).</summary>
        Public Class Dachflaechenliste
            Inherits List(Of Object)
            Public ReadOnly Property IsEmpty As Boolean
                Get
                    Return Me.Count = 0
                End Get
            End Property
        End Class

        ''' <summary>Ob die Zeichnung Dachflächen hat (die Velterex-Oberfläche fragt es vor ihrem Bestellhinweis).</summary>
        Public ReadOnly Property istVorhanden As Boolean
            Get
                ' True exactly when Dachflaechen.IsEmpty is False.
                Return Me.Dachflaechen.Count > 0
            End Get
        End Property

        ''' <summary>Ein Hinweistext der Zeichnung; ein gehaltener Wert, leer bis er gesetzt wird.</summary>
        Public Property Hinweis As String = String.Empty

        ''' <summary>Ob für die Ausrichtung (hochkant/quer) alle Flächen des Daches konstruiert sind.</summary>
        Public Function AlleFlaechenKonstruiert(p_Hochkant As Boolean) As Boolean
            ' Returns the DachkonstruktionEingezeichnet flag as it was last set, which is False
            ' until then.
            Return Me.DachkonstruktionEingezeichnet
        End Function

        ''' <summary>
        ''' Ob die Grundschienen parallel zur Dachkonstruktion laufen. Hochkant liegen die Modulschienen
        ''' waagerecht und die Grundschienen senkrecht darunter, also parallel zu senkrechter Konstruktion.
        ''' </summary>
        Public Function GrundschienenParallelZurDk(p_Hochkant As Boolean) As Boolean
            ' True when both sides agree: vertical construction with portrait modules, or
            ' horizontal construction with landscape modules. For example, vertical construction
            ' with p_Hochkant False gives False.
            Return Me.DachKonstruktionenAusrichtungVertikal = p_Hochkant
        End Function

#End Region

#Region "Serialisieren"

        ''' <summary>Liest ein Element der Dachdaten; False, wenn es keines der Dachdaten ist.</summary>
        Protected Function LeseElemente(p_reader As XmlReader) As Boolean
            ' Passes the reader on to ReadXmlSelect and returns its answer.
            Return Me.ReadXmlSelect(p_reader)
        End Function

        Protected Sub writeXMLvalue(p_writer As XmlWriter, p_Name As String, p_Wert As Object)
            p_writer.WriteStartElement(p_Name)
            ' The type tests run in order. Boolean, Decimal, Double and Integer go through
            ' XmlConvert, which writes culture-independent text such as true or 2.5. Any other
            ' value that is not Nothing is written with its ToString(), and Nothing leaves an
            ' empty element.
            If TypeOf p_Wert Is Boolean Then
                p_writer.WriteString(XmlConvert.ToString(CBool(p_Wert)))
            ElseIf TypeOf p_Wert Is Decimal Then
                p_writer.WriteString(XmlConvert.ToString(CDec(p_Wert)))
            ElseIf TypeOf p_Wert Is Double Then
                p_writer.WriteString(XmlConvert.ToString(CDbl(p_Wert)))
            ElseIf TypeOf p_Wert Is Integer Then
                p_writer.WriteString(XmlConvert.ToString(CInt(p_Wert)))
            ElseIf p_Wert IsNot Nothing Then
                p_writer.WriteString(p_Wert.ToString())
            End If
            p_writer.WriteEndElement()
        End Sub

        Protected Overloads Sub writeXML(p_Objekt As Object, p_writer As XmlWriter)
            ' The cast throws InvalidCastException for an object that does not implement
            ' IXmlSerializable. The object writes its content into whatever element is open.
            CType(p_Objekt, System.Xml.Serialization.IXmlSerializable).WriteXml(p_writer)
        End Sub

        ''' <summary>Schreibt das Objekt in ein eigenes Element, mit seinem Typnamen im Attribut "Typ".</summary>
        Protected Overloads Sub writeXML(p_Objekt As Object, p_writer As XmlWriter, p_Name As String, p_Typ As String)
            ' The caller supplies p_Typ; this method does not derive it from the object.
            p_writer.WriteStartElement(p_Name)
            p_writer.WriteAttributeString("Typ", p_Typ)
            Me.writeXML(p_Objekt, p_writer)
            p_writer.WriteEndElement()
        End Sub

        ''' <summary>Schreibt die Einträge in ein Element p_Name, jeden mit dem XmlSerializer seines Typs.</summary>
        Protected Sub writeXMLarrayOfClass(p_Liste As IEnumerable, p_writer As XmlWriter, p_Name As String)
            p_writer.WriteStartElement(p_Name)
            For Each eintrag As Object In p_Liste
                ' A new serializer for each entry follows that entry's runtime type, so in a mixed
                ' list each entry is written under the root name of its own type. An entry that is
                ' Nothing throws at GetType.
                Dim serializer As New System.Xml.Serialization.XmlSerializer(eintrag.GetType())
                serializer.Serialize(p_writer, eintrag)
            Next
            p_writer.WriteEndElement()
        End Sub

#End Region

#Region "Aufständerung und Dachdaten der Generatormaske"

        ''' <summary>
        ''' Die Aufständerung des Dachs (ModPVscout.5): ihre Belegung trägt das gelegte Gestell; sie gibt
        ''' die Ausrichtung an das Dach und den Sonneneinfallswinkel an das Gestellsystem des Dachs weiter.
        ''' </summary>
        Public ReadOnly Property Aufstaenderung As DatenAufstaenderung
            Get
                ' A new wrapper on each call. It keeps only the roof reference, so every wrapper
                ' acts on the same roof data.
                Return New DatenAufstaenderung(Me)
            End Get
        End Property

        Public Function getAufstaenderung() As DatenAufstaenderung
            Return Me.Aufstaenderung
        End Function

        ''' <summary>
        ''' Nach geänderten Lasten (False) oder geänderter Ausrichtung (True): die Statik des gelegten Gestells
        ''' gilt nicht mehr und wird beim nächsten Gestellschritt neu gerechnet.
        ''' </summary>
        Public Sub CheckAufstaenderung(ByVal p_AusrichtungGeaendert As Boolean)
            ' True marks the statics invalid through a change of slope or orientation, and False
            ' through a change of location. Neither flag is cleared here.
            If p_AusrichtungGeaendert Then
                Me.StatikUngueltig_DurchAenderungNeigungOderAusrichtung = True
            Else
                Me.StatikUngueltig_WegenStandortAenderung = True
            End If
        End Sub

        Public Function Dachausrichtung_Grad() As Integer
            Return Me.Ausrichtung_grad
        End Function

        ''' <summary>Richtet das (Flach-)Dach nach der Windrichtung aus.</summary>
        Public Sub setWindrichtung_Grad(ByVal p_Grad As Double)
            ' CInt rounds to the nearest whole degree, with halves going to the even number: 22.5
            ' gives 22 and 23.5 gives 24.
            Me.Ausrichtung_grad = CInt(p_Grad)
        End Sub

        ''' <summary>Sparrenbreite aus der Generatormaske in cm.</summary>
        Public Property Sparrenbreite As Integer
            Get
                ' CInt rounds the centimetre value, with halves going to the even number: 8.5
                ' gives 8 and 9.5 gives 10. The setter stores the whole number.
                Return CInt(Me.BreiteDachkonstruktion_cm)
            End Get
            Set(value As Integer)
                Me.BreiteDachkonstruktion_cm = value
            End Set
        End Property

        ''' <summary>Randabstände der Generatormaske: First oben, Traufe unten, Ortgang links und rechts.</summary>
        Public Property RandabstandFirst As Decimal
            Get
                ' RandabstandFirst and RandabstandTraufe convert between the Decimal used here and
                ' the Double of RandabstandOben and RandabstandUnten.
                Return CDec(Me.RandabstandOben)
            End Get
            Set(value As Decimal)
                Me.RandabstandOben = value
            End Set
        End Property

        Public Property RandabstandTraufe As Decimal
            Get
                Return CDec(Me.RandabstandUnten)
            End Get
            Set(value As Decimal)
                Me.RandabstandUnten = value
            End Set
        End Property

        Public Property RandabstandOrtgangLinks As Double
            Get
                Return Me.RandabstandLinks
            End Get
            Set(value As Double)
                Me.RandabstandLinks = value
            End Set
        End Property

        Public Property RandabstandOrtgangRechts As Double
            Get
                Return Me.RandabstandRechts
            End Get
            Set(value As Double)
                Me.RandabstandRechts = value
            End Set
        End Property

        ''' <summary>
        ''' Generator dialog values held as set, with no link to base fields.
        ''' </summary>
        Public Property Lastzone As Decimal
        Public Property Modultyp As String
        Public Property IstFreiflaeche As Boolean
        Public Property IstDachdachflaeche As Boolean
        ''' <summary>Der Modulzwischenraum aus der Generatormaske (Eingabe durch 10).</summary>
        Public Property Modulzwischenraum As Decimal

        ''' <summary>Die Aufständerung eines Dachs, wie ModPVscout.5 sie anspricht.</summary>
        Public Class DatenAufstaenderung

            ''' <summary>
            ''' The roof this wrapper reads and writes, set once by the Friend constructor.
            ''' </summary>
            Private ReadOnly m_Dach As DatenDachzeichnung

            Friend Sub New(ByVal p_Dach As DatenDachzeichnung)
                m_Dach = p_Dach
            End Sub

            ''' <summary>Die Belegung der Aufständerung: die Module des Dachs auf ihrem Gestell.</summary>
            Public ReadOnly Property Belegung As DatenAufstaenderung
                Get
                    ' Returns the wrapper itself, so Aufstaenderung.Belegung.Gestell reaches the
                    ' same frame.
                    Return Me
                End Get
            End Property

            Public Function getBelegung() As DatenAufstaenderung
                Return Me
            End Function

            ''' <summary>Das gelegte Gestell (das Gestellsystem des Dachs).</summary>
            Public ReadOnly Property Gestell As Galnelio.[Interface].Gestellsystem.IGestellsystem
                Get
                    Return m_Dach.Gestellsystem
                End Get
            End Property

            Public Sub setDachausrichtung_Grad(ByVal p_Grad As Integer)
                m_Dach.Ausrichtung_grad = p_Grad
            End Sub

            ''' <summary>Gibt den Sonneneinfallswinkel des Dachs an sein Gestellsystem weiter.</summary>
            Public Sub SetSonnenEinfallsWinkel()
                ' Without a frame system nothing is passed on. The value is copied once rather
                ' than linked, so a later change on the roof needs another call.
                If m_Dach.BaseGestellsystem IsNot Nothing Then
                    m_Dach.BaseGestellsystem.SonnenEinfallwinkel_grad = m_Dach.SonnenEinfallwinkel_grad
                End If
            End Sub

        End Class

#End Region

#Region "Von den Aufrufern abgeleitet (herst13)"
        ' Aus den Aufrufern (Calnovia-Bildschirme): Vorgaben des Dachs für erzeugeIGestellsystem, gehalten wie gesetzt.
        Public Property DachneigungBeruecksichtigen As Boolean
        ''' <summary>
        ''' Held as set, with their type's default until a caller sets them.
        ''' </summary>
        Public Property Hemmwinkel As Decimal
        Public Property Integer2 As Integer
        ' Aus den Aufrufern (Erzeugen des Calnovia-Systems beim Lesen): Basisfußschienenlänge und Modulklemmenbreite in mm; 0, bis die Daten sie setzen.
        Public Property BasisfuesschieneLaenge_mm As Decimal
        Public Property ModulklemmenBreite_mm As Decimal
        ' Aus den Aufrufern (Strangverschaltung): ob das Dach verschaltet ist; LoescheStrangverschaltung nimmt die Verschaltung zurück.
        Public Property IstVerschaltet As Boolean

        Public Sub LoescheStrangverschaltung()
            ' Only clears the flag. The base wiring is reset by resetAuslegung(True), which this
            ' method does not call.
            Me.IstVerschaltet = False
        End Sub
#End Region

        ' Aus den Aufrufern (welvinex Wasefix, .2.vb): die Schienenbreite des Gestellsystems in cm; ob ein Kragarm
        ' nach innen gewünscht ist, gehalten wie gesetzt; die Pfettendaten sind die Pfette des Dachs (ob sie ihn erlaubt, gehalten).
        Public ReadOnly Property SchienenBreite As Decimal
            Get
                ' Only a one-dimensional frame has a rail width here; any other frame, or none,
                ' gives 0. Metres become centimetres, so 0.04 m gives 4.
                Dim l_gestell As Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem = TryCast(Me.Gestellsystem, Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem)
                If l_gestell Is Nothing Then Return 0
                Return l_gestell.SchienenbreiteEindimensional_m * 100
            End Get
        End Property
        ''' <summary>
        ''' Held as set, False until then.
        ''' </summary>
        Public Property KragarmInnen As Boolean
        Public ReadOnly Property PfettenDaten As DatenPfetten
            Get
                Return Me.Pfette
            End Get
        End Property
        ' Aus den Aufrufern (welvinex Sewafix, .3.vb): die Breite des Befestigungsmittels des Gestellsystems in cm;
        ' ob auf den Sparren montiert wird und ob die Sparrenlage bekannt ist, gehalten wie gesetzt.
        Public ReadOnly Property Befestigungsbreite As Decimal
            Get
                ' Gives 0 without a frame. Otherwise it returns the width of the fastener
                ' dimensions in metres times 100, so 0.05 m gives 5 cm.
                If Me.Gestellsystem Is Nothing Then Return 0
                Return CDec(Me.Gestellsystem.Befestigungsmittelabmessung_m.Width * 100)
            End Get
        End Property
        Public Property IstAufsparrenMontage As Boolean
        Public Class DatenSparrenlage
            Public Property IstBekannt As Boolean
        End Class
        ''' <summary>
        ''' The DatenSparrenlage object cannot be replaced, but its IstBekannt value can be set.
        ''' </summary>
        Public ReadOnly Property Sparrenlage As New DatenSparrenlage

        ' Aus den Aufrufern: das Gebäude eines Dachs ist seine Dachzeichnung (wie Projekt.Gebaeude).
        Public ReadOnly Property Gebaeude As DatenDachzeichnung
            Get
                ' Returns the roof itself, so the building's values are the roof's values.
                Return Me
            End Get
        End Property

    End Class

End Namespace
