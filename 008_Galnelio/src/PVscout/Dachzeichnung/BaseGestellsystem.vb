' Holds the shared settings of a PV mounting-rack system and declares what each concrete system
' must supply. The shared settings are support spacing and width, module gaps, rail layers,
' profile lengths, standoff offsets and roof data. Derived classes must provide XML serialization,
' roof-pitch limits, bill-of-materials calculation, statics and hook distribution. Equality,
' ToString and the debugger view all rest on the translated manufacturer text, and equality also
' uses the roof construction. Overall height and shadow values are read from the IGestellsystem
' object, which stays Nothing unless a derived class assigns it. CopyTo transfers only part of the
' settings into an existing instance, which the caller must create first.
Imports System.Xml

Namespace PVscout.Dachzeichnung
    ''' <summary>
    ''' The debugger shows the translated manufacturer text, which is the same string ToString
    ''' returns.
    ''' </summary>
    <DebuggerDisplay("{BaseGestellsystemHersteller}")>
    Public MustInherit Class BaseGestellsystem
        Implements System.Xml.Serialization.IXmlSerializable
        ''' <summary>
        ''' These names are not referenced in this class; being Protected, they are available to
        ''' derived WriteXml/ReadXml implementations.
        ''' </summary>
        Protected Const c_XML_ELEMENT_GESTELLSYSTEM As String = "Gestell"
        Protected Const c_XML_ATTRIBUTE_TYP As String = "Typ"
        Protected Const c_XML_DACHKONSTRUKTION As String = "Dachkonstruktion"

        'Die standardisierten Gestellsystem Interfaces anhand denen eine Lastberechnung stattfindet.
        Protected m_IGestellsystem As Galnelio.[Interface].Gestellsystem.IGestellsystem

        ''' <summary>
        ''' Set only by the one-argument constructor, otherwise Nothing; GestellsystemHersteller
        ''' translates it, and Equals and ToString work on that translated text.
        ''' </summary>
        Friend m_GestellsystemherstellerKey As String
        Friend m_Anstellwinkel_grad As Integer
        ''' <summary>
        ''' Support spacing and width in metres; the constructor starts them at 1.5 and 0.1.
        ''' </summary>
        Friend m_StuetzenAbstand_m As Single
        Friend m_StuetzenBreite_m As Single
        ''' <summary>
        ''' Of the module gaps, only the horizontal and vertical ones get defaults (22 mm each); the
        ''' LaengsZuQuer and ImQuerFormat gaps stay 0 unless a derived class sets them.
        ''' </summary>
        Protected m_AbstandPVModuleHorizontal_mm As Single
        Protected m_Endklemmabstand_mm As Single
        Protected m_AbstandPVModuleVertikal_mm As Single
        Protected m_AbstandPVModuleLaengsZuQuer_mm As Single
        Protected m_AbstandPVModuleVertikalImQuerFormat_mm As Single
        Protected m_AbstandPVModuleHorizontalImQuerFormat_mm As Single
        Friend m_AnzahlSchienenLagen As Integer
        Friend m_MaximalProfillaengeLaengs_cm As Single
        Friend m_MaximalProfillaengeQuer_cm As Single
        ''' <summary>
        ''' Rail extension in mm; its property documentation says it is added to the measured
        ''' length.
        ''' </summary>
        Friend m_StaenderungLaenge_mm As Single
        Friend m_GrundSchieneMindestAbstand_cm As Single
        Friend m_SonnenEinfallwinkel_grad As Integer
        ''' <summary>
        ''' Both offsets start at -1 and are returned unchanged by getStaenderungOffsetOben_mm and
        ''' getStaenderungOffsetUnten_mm in this class.
        ''' </summary>
        Protected m_StaenderungOffsetOben_mm As Single
        Protected m_StaenderungOffsetUnten_mm As Single
        Friend m_IstSparrenDach As Boolean
        ''' <summary>
        ''' The roof construction is one of the two values Equals compares.
        ''' </summary>
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_Dachart As Galnelio.Typ.Dachart

        ''' <summary>
        ''' Sets the baseline every system starts from; fields not set here keep the language
        ''' defaults (0, False, Nothing).
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_StuetzenAbstand_m = 1.5F
            ' 0.1 is a Double literal narrowed implicitly into the Single field.
            m_StuetzenBreite_m = 0.1
            m_AnzahlSchienenLagen = 1
            m_AbstandPVModuleVertikal_mm = 22
            m_AbstandPVModuleHorizontal_mm = 22
            m_Endklemmabstand_mm = 2
            m_StaenderungOffsetUnten_mm = -1
            m_StaenderungOffsetOben_mm = -1
            m_Anstellwinkel_grad = 0
        End Sub
        ''' <summary>
        ''' Wie New(), dazu der Sprachschlüssel des Herstellers, den GestellsystemHersteller übersetzt.
        ''' </summary>
        Public Sub New(ByVal p_GestellsystemHersteller As String)
            ' Chains to New() first so the defaults are in place before the key is stored; the key
            ' is not checked, so Nothing is kept as is.
            Me.New()
            Me.m_GestellsystemherstellerKey = p_GestellsystemHersteller
        End Sub
        ''' <summary>
        ''' Klont den Basis Gestell Typ.
        ''' </summary>
        ''' <param name="p_obj">das BaseGestell Objekt welches das Klon Ergebnis aufnehmen soll</param>
        Public Function CopyTo(ByRef p_obj As BaseGestellsystem) As BaseGestellsystem
            ' Never assigned on the normal path, so it is still Nothing wherever it is returned.
            Dim l_baseGestellsystem As BaseGestellsystem
            Try
                ' A Nothing target skips all copying and jumps to LBL_EXIT, which returns the
                ' unassigned local, that is Nothing.
                If p_obj Is Nothing Then GoTo LBL_EXIT
                ' Only the fields listed here are copied; the target keeps its own
                ' Endklemmabstand, LaengsZuQuer gap, Anstellwinkel,
                ' SonnenEinfallwinkel, IstSparrenDach, Dachart, manufacturer key and
                ' IGestellsystem.
                p_obj.m_StuetzenAbstand_m = Me.m_StuetzenAbstand_m
                ' This line, StaenderungLaenge_mm and GrundSchieneMindestAbstand_cm go through
                ' Overridable properties, so the target's overridden setters and this object's
                ' overridden getters run. The other values are written straight into the fields.
                p_obj.StuetzenBreite_m = Me.StuetzenBreite_m
                p_obj.m_AbstandPVModuleHorizontal_mm = Me.m_AbstandPVModuleHorizontal_mm
                p_obj.m_AbstandPVModuleVertikal_mm = Me.m_AbstandPVModuleVertikal_mm
                p_obj.m_AbstandPVModuleVertikalImQuerFormat_mm = Me.m_AbstandPVModuleVertikalImQuerFormat_mm
                p_obj.m_AbstandPVModuleHorizontalImQuerFormat_mm = Me.m_AbstandPVModuleHorizontalImQuerFormat_mm
                p_obj.m_AnzahlSchienenLagen = Me.m_AnzahlSchienenLagen
                p_obj.m_MaximalProfillaengeQuer_cm = Me.m_MaximalProfillaengeQuer_cm
                p_obj.m_MaximalProfillaengeLaengs_cm = Me.m_MaximalProfillaengeLaengs_cm
                p_obj.StaenderungLaenge_mm = Me.StaenderungLaenge_mm
                p_obj.GrundSchieneMindestAbstand_cm = Me.GrundSchieneMindestAbstand_cm
                p_obj.m_StaenderungOffsetOben_mm = Me.m_StaenderungOffsetOben_mm
                p_obj.m_StaenderungOffsetUnten_mm = Me.m_StaenderungOffsetUnten_mm
                ' The field is Private, but it is reachable here because p_obj is of the same
                ' declaring class.
                p_obj.m_Dachkonstruktion = Me.m_Dachkonstruktion
            Catch ex As Exception
                Console.WriteLine("BaseGestellsystem.CopyTo Error:" & ex.Message & ex.StackTrace)
                l_baseGestellsystem = Nothing
            End Try

            ' On every path the function returns Nothing; the copied values are only visible
            ' through p_obj.
            Return Nothing
LBL_EXIT:
            Return l_baseGestellsystem
        End Function

        ''' <summary>
        ''' checks if both BaseGestellsystem objects are equale
        ''' </summary>
        Public Overrides Function Equals(objB As Object) As Boolean
            ' With two arguments this resolves to the Shared overload below, so instance and
            ' static equality share one rule.
            Return Equals(Me, objB)
        End Function

        ''' <summary>
        ''' checks if both BaseGestellsystem objects are equale
        ''' </summary>
        Public Overloads Shared Function Equals(objA As Object, objB As Object) As Boolean
            ' Same reference, including Nothing against Nothing, is equal; after that a single
            ' Nothing side is unequal.
            If objA Is objB Then Return True
            If objA Is Nothing Then Return False
            If objB Is Nothing Then Return False
            ' Runtime types must match exactly, so a derived system never equals a sibling class,
            ' even with identical settings.
            If Not objA.GetType.Equals(objB.GetType) Then
                Return False
            End If
            If TypeOf objA Is BaseGestellsystem Then
                ' The late-bound access through Object compares translated text, not keys: two
                ' different keys that translate to the same text count as the same manufacturer.
                If Not Object.Equals(objA.GestellsystemHersteller, objB.GestellsystemHersteller) Then
                    Return False
                End If
                ' The roof construction is compared by Galnelio.Typ.Base.Equals; no other setting
                ' (gaps, angles, lengths) takes part in equality.
                If Not Galnelio.Typ.Base.Equals(objA.Dachkonstruktion, objB.Dachkonstruktion) Then
                    Return False
                End If
                Return True
            End If
            Return True
        End Function
        ''' <summary>
        ''' Both operators route through the Shared Equals, so comparing with Nothing needs no extra
        ''' null check: Nothing = Nothing is True.
        ''' </summary>
        Public Overloads Shared Operator =(objA As BaseGestellsystem, objB As BaseGestellsystem) As Boolean
            Return BaseGestellsystem.Equals(objA, objB)
        End Operator
        Public Overloads Shared Operator <>(objA As BaseGestellsystem, objB As BaseGestellsystem) As Boolean
            Return Not (objA = objB)
        End Operator

        ''' <summary>
        ''' Overridable, so a derived class may supply the interface without assigning
        ''' m_IGestellsystem; AufstaenderungHoehe and both shadow functions read it through this
        ''' property.
        ''' </summary>
        Public Overridable ReadOnly Property IGestellsystem As Galnelio.[Interface].Gestellsystem.IGestellsystem
            Get
                Return Me.m_IGestellsystem
            End Get
        End Property
        ''' <summary>
        ''' No schema is supplied here; all XML shape comes from the derived WriteXml/ReadXml.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        Public MustOverride Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Public MustOverride Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Public MustOverride ReadOnly Property GestellsystemName As String
        Public MustOverride ReadOnly Property TypeGestellsystemGUI As Type
        Public ReadOnly Property GestellsystemherstellerKey As String
            Get
                Return Me.m_GestellsystemherstellerKey
            End Get
        End Property
        ''' <summary>
        ''' Der Hersteller als Wert von PVscout.Gestellsystem.Hersteller, wie der Verwalter ihn dem System
        ''' zuordnet (GestellsystemManager.getGestellsystemHersteller); MelvaTo_OneFitsAll (Hersteller
        ''' Galnelio) gibt seiner Basis keinen Schlüssel, aus dem er sich lesen ließe.
        ''' </summary>
        Public ReadOnly Property Hersteller As PVscout.Gestellsystem.Hersteller
            Get
                Return PVscout.Gestellsystem.GestellsystemManager.getGestellsystemHersteller(Me)
            End Get
        End Property
        Public ReadOnly Property GestellsystemHersteller() As String
            Get
                ' The translation is looked up on every access, so the text follows the current
                ' language lookup rather than being stored.
                Return Sprache.Sprache.getText(Me.GestellsystemherstellerKey)
            End Get
        End Property
        Public Property Anstellwinkel_grad As Integer
            Get
                Return m_Anstellwinkel_grad
            End Get
            Set(value As Integer)
                m_Anstellwinkel_grad = value
            End Set
        End Property
        Public Overridable Property StuetzenAbstand_m As Single
            Get
                Return m_StuetzenAbstand_m
            End Get
            Set(value As Single)
                m_StuetzenAbstand_m = value
            End Set
        End Property
        ''' <summary>
        ''' Overridable; CopyTo reads and writes through this property, so overrides take part in
        ''' copying.
        ''' </summary>
        Public Overridable Property StuetzenBreite_m As Single
            Get
                Return m_StuetzenBreite_m
            End Get
            Set(value As Single)
                m_StuetzenBreite_m = value
            End Set
        End Property

        <Obsolete("darf man nicht mehr so verwenden ! bitte getModulAbstand(p_hochkant verwenden)")>
        Protected Overridable ReadOnly Property AbstandPVModuleHorizontal_mm As Single
            Get
                Return m_AbstandPVModuleHorizontal_mm
            End Get
        End Property
        ''' <summary>
        ''' Gibt den Abstand zu den Modulen an der Endklemme an (Angabe in mm)
        ''' </summary>
        ''' <value>Endklemmenabstand in mm</value>
        Protected Overridable ReadOnly Property Endklemmabstand_mm As Single
            Get
                Return m_Endklemmabstand_mm
            End Get
        End Property
        ''' <summary>
        ''' Gibt den Abstand der Module zueinem beim Befestigen mit 2 Schienen an (Angabe in mm)
        ''' </summary>
        ''' <value>Modulabstand bei 2 Schienen</value>
        <Obsolete("darf man nicht mehr so verwenden ! bitte getModulAbstand(p_hochkant verwenden)")>
        Protected Overridable ReadOnly Property AbstandPVModuleVertikal_mm As Single
            Get
                Return m_AbstandPVModuleVertikal_mm
            End Get
        End Property
        ''' <summary>
        ''' Like the other gap properties, this returns the raw field; orientation- and
        ''' module-specific gaps come from the abstract getAbstandPVModuleVertikal_mm and
        ''' getAbstandPVModuleHorizontal_mm.
        ''' </summary>
        Protected Overridable ReadOnly Property AbstandPVModuleLaengsZuQuer_mm As Single
            Get
                Return m_AbstandPVModuleLaengsZuQuer_mm
            End Get
        End Property

        Protected Overridable ReadOnly Property AbstandPVModuleVertikalQuerFormat_mm As Single
            Get
                Return m_AbstandPVModuleVertikalImQuerFormat_mm
            End Get
        End Property
        Protected Overridable ReadOnly Property AbstandPVModuleHorizontalQuerFormat_mm As Single
            Get
                Return m_AbstandPVModuleHorizontalImQuerFormat_mm
            End Get
        End Property
        Public Overridable Property AnzahlSchienenLagen As Integer
            Get
                Return m_AnzahlSchienenLagen
            End Get
            Set(value As Integer)
                m_AnzahlSchienenLagen = value
            End Set
        End Property
        ''' <summary>
        ''' Gibt die Maximal mögliche Schinenlänge in cm in Längsrichtung an
        ''' </summary>
        ''' <value>Länge in cm</value>
        Public Overridable Property MaximalProfillaengeLaengs_cm As Single
            Get
                Return m_MaximalProfillaengeLaengs_cm
            End Get
            Set(value As Single)
                m_MaximalProfillaengeLaengs_cm = value
            End Set
        End Property
        ''' <summary>
        ''' Gibt die Maximal mögliche Schinenlänge in cm in Querrichtung an
        ''' </summary>
        ''' <value>Länge in cm</value>
        Public Overridable Property MaximalProfillaengeQuer_cm As Single
            Get
                Return m_MaximalProfillaengeQuer_cm
            End Get
            Set(value As Single)
                m_MaximalProfillaengeQuer_cm = value
            End Set
        End Property
        ''' <summary>
        ''' Gibt den Betrag an der als Ergänzung an einem Ende der Schienen abgelangt wird (Summenbetrag) (Angabe in mm)
        ''' </summary>
        ''' <remarks>Betrag muss mit dem eigentlich messwert addiert werden.</remarks>
        Public Overridable Property StaenderungLaenge_mm As Single
            Get
                Return m_StaenderungLaenge_mm
            End Get
            Set(value As Single)
                m_StaenderungLaenge_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt einen Ersatzwert an, da ein Problem bei der Bauplatzierung ein definierenden Fehler abzeichnet fangen wir diesen mit diesem Wert ab.(Angabe in cm)
        ''' </summary>
        Public Overridable Property GrundSchieneMindestAbstand_cm As Single
            Get
                Return m_GrundSchieneMindestAbstand_cm
            End Get
            Set(value As Single)
                m_GrundSchieneMindestAbstand_cm = value
            End Set
        End Property
        ''' <summary>
        ''' enspricht dem Winkel den die Sonne mit der Modulfläche bildet.
        ''' </summary>
        Public Overridable Property SonnenEinfallwinkel_grad As Integer
            Get
                Return m_SonnenEinfallwinkel_grad
            End Get
            Set(value As Integer)
                m_SonnenEinfallwinkel_grad = value
            End Set
        End Property
        ''' <summary>
        ''' The base ignores the module size and returns the stored offset; overrides receive the
        ''' portrait module size to compute an offset per module.
        ''' </summary>
        Public Overridable Function getStaenderungOffsetOben_mm(p_ModulSizeHochkantDarstellung_mm As System.Drawing.SizeF) As Single
            Return m_StaenderungOffsetOben_mm
        End Function
        ''' <summary>
        ''' The base passes the same list instance back unfiltered; an override can narrow it.
        ''' </summary>
        Public Overridable Function getDatabasePVModul(p_PVModulListe As List(Of Galnelio.Artikel.PVModul)) As List(Of Galnelio.Artikel.PVModul)
            Return p_PVModulListe
        End Function
        ''' <summary>
        ''' Same pattern as the upper offset: the size argument is unused here.
        ''' </summary>
        Public Overridable Function getStaenderungOffsetUnten_mm(p_ModulSizeHochkantDarstellung_mm As System.Drawing.SizeF) As Single
            Return m_StaenderungOffsetUnten_mm
        End Function
        Public Property IstSparrenDach As Boolean
            Get
                Return m_IstSparrenDach
            End Get
            Set(value As Boolean)
                m_IstSparrenDach = value
            End Set
        End Property
        ''' <summary>
        ''' A setter on this property changes the value that Equals compares.
        ''' </summary>
        Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property
        Public Property Dachart As Galnelio.Typ.Dachart
            Get
                Return m_Dachart
            End Get
            Set(value As Galnelio.Typ.Dachart)
                m_Dachart = value
            End Set
        End Property
        ''' <summary>
        ''' Liest den Schwellwert der maximalen Dachneigung aus
        ''' </summary>
        ''' <returns>Maximale Dachneigung in Grad</returns>
        Public MustOverride Function getMaxDachNeigung_Grad() As Integer
        ''' <summary>
        ''' Liest den Schwellwert der minimalen Dachneigung aus
        ''' </summary>
        ''' <returns>minimale Dachneigung in Grad</returns>
        Public MustOverride Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
        Public MustOverride Function getErrorTextKeyNeigung() As String
        ''' <summary>
        ''' The three overloads accept roof data as a Hashtable, a single Dachzeichnung or a list of
        ''' Dachzeichnung. The last one has no combination list. Each takes the bill ByRef and also
        ''' returns a BillOfMaterials.
        ''' </summary>
        Public MustOverride Function berechneStueckliste(ByRef r_DachDaten As Hashtable, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Public MustOverride Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Public MustOverride Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ''' <summary>
        ''' p_anzRest is ByRef so the handler can hand an updated remaining count back to the
        ''' caller.
        ''' </summary>
        Public Delegate Sub delegateSetzteHakenAufSchiene(ByVal p_FeldID As Integer, ByVal letzterSchrittVonLinks As Integer, ByRef p_anzRest As Integer)

        Public MustOverride Function getIllu() As System.Drawing.Bitmap
        ''' <summary>
        ''' Abstract gap getters take orientation and the actual module, unlike the fixed-field
        ''' properties above.
        ''' </summary>
        Public MustOverride Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
        Public MustOverride Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single

        Public MustOverride Function istEinlagig() As Boolean
        Public MustOverride Function istZweilagig() As Boolean
        Public MustOverride Function istHochkantMontageZulaessig() As Boolean
        Public MustOverride Function istQuerMontageZulaessig() As Boolean
        Public MustOverride Function istEinlege() As Boolean
        Public MustOverride Function istAufstaenderung() As Boolean
        Public MustOverride Function istIndach() As Boolean
        Public MustOverride Function istDachkonstruktionFuerStatikWichtig() As Boolean
        Public MustOverride Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer
        ''' <summary>
        ''' The parameterless delegate matches berechneUndSetzeStatik, so that method can be passed
        ''' as a callback.
        ''' </summary>
        Public Delegate Sub delegateberechneUndSetzeStatik()
        Public MustOverride Sub berechneUndSetzeStatik()

        Public MustOverride Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
        Public MustOverride Function istBefestiungAufDachEindeckung() As Boolean
        ''' <summary>
        ''' Returns the translated manufacturer text, which the debugger display also shows.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return GestellsystemHersteller
        End Function
        ' Aus den Aufrufern: der Neigungswinkel des Systems ist sein Anstellwinkel.
        Public ReadOnly Property Neigungswinkel As Integer
            Get
                Return Me.Anstellwinkel_grad
            End Get
        End Property

        ' Aus den Aufrufern (Bildschirme): die Montagezeit des Systems, gehalten wie gesetzt.
        Public Property MontageZeit As Decimal

        ' Aus den Aufrufern: die Höhe der Aufständerung ist die Gesamthöhe des Systems in mm (0 ohne System).
        Public ReadOnly Property AufstaenderungHoehe As Double
            Get
                ' With no IGestellsystem the height is reported as 0 instead of failing.
                If Me.IGestellsystem Is Nothing Then Return 0
                Return Me.IGestellsystem.GesamtHoehe_mm
            End Get
        End Property

        ' Aus den Aufrufern (DatenDachzeichnung.WriteXml): der Generator, den das System dem Dach zurückgibt; gehalten wie gesetzt.
        Public Property Generator As Object

        ' Aus den Aufrufern (Verschattung der Dachzeichnung): Breite und Länge der Fläche, die eine Modulreihe
        ' verschattet, in m: die wirksame Modulbreite und der Schatten der Gesamthöhe beim Sonneneinfallswinkel.
        Public Function getSchattenParameterBreite(ByVal p_Hochkant As Boolean) As Double
            If Me.IGestellsystem Is Nothing Then Return 0
            ' Width of the effective module dimension for the given orientation, in metres as the
            ' member name states; 0 when there is no IGestellsystem.
            Return Me.IGestellsystem.ModulAbmessungEffektiv_m(p_Hochkant).Width
        End Function

        Public Function getSchattenParameterLaenge(ByVal p_Hochkant As Boolean) As Double
            ' An angle of 0 or less returns 0; this keeps the tangent below from being zero or
            ' negative, which would give an infinite or negative shadow.
            If Me.IGestellsystem Is Nothing OrElse Me.SonnenEinfallwinkel_grad <= 0 Then Return 0
            ' Converts degrees to radians, then divides the height in metres by the tangent.
            ' Example: GesamtHoehe 500 mm at 30° gives 0.5 / 0.577 ≈ 0.87 m, and at 45° gives 0.5
            ' / 1 = 0.5 m.
            Return Me.IGestellsystem.GesamtHoehe_mm / 1000 / Math.Tan(Me.SonnenEinfallwinkel_grad * Math.PI / 180)
        End Function

    End Class
End Namespace
