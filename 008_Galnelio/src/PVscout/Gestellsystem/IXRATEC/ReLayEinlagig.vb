' ReLayEinlagig models a single-layer rail mounting system. It adds rail type, roof construction,
' clamp system, trapezoid flag and material kind to the fastener, module and load values held by
' the base class. Module gaps, portrait or crosswise permissions and static limits are derived
' from these fields. Gap properties look up the current module's middle or end clamp in the clamp
' database and convert its millimetre gap to metres, falling back to fixed values. getStueckliste
' extends the base parts list from the roof drawing's requirement list. The copy constructor
' carries all five fields, while XML reading/writing and Equals cover rail type, roof
' construction, clamp system and the trapezoid flag.
Imports Galnelio
Imports Galnelio.Typ
Imports IXRATEC.Typ


Namespace PVscout.Gestellsystem.IXRATEC

    Partial Public Class ReLayEinlagig
        Inherits BasisGestellIXRATEC
        Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem

        ''' <summary>
        ''' Leaves the five class fields at their type defaults, so an instance built this way can
        ''' be filled afterwards by ReadXmlSelect.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Load, fastener, module and wood-screw values go to the base class; rail type, roof
        ''' construction, clamp system, trapezoid flag and material kind are stored only in this
        ''' class.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.IXRATEC.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.IXRATEC.Typ.Klemmsystem, ByVal p_Holzschraube As Global.IXRATEC.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_MaterialArt As Galnelio.Typ.Materialart)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            m_Klemmsystem = p_Klemmsystem
            m_TrapezAktiv = p_TrapezAktiv
            m_MaterialArt = p_MaterialArt
        End Sub

        ''' <summary>
        ''' Used by Copy. The base copy runs first, then the template's field references are
        ''' assigned directly, so both objects share the same rail type, roof construction and clamp
        ''' system instances.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As ReLayEinlagig)
            MyBase.New(p_Vorlage)
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_Klemmsystem = p_Vorlage.m_Klemmsystem
            m_MaterialArt = p_Vorlage.m_MaterialArt
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
        End Sub

        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_Klemmsystem As Global.IXRATEC.Typ.Klemmsystem
        Private m_MaterialArt As Galnelio.Typ.Materialart
        Private m_Schienentyp As Global.IXRATEC.Typ.Schienentyp
        Private m_TrapezAktiv As Boolean

        Private Shared c_MITTELKLEMMASTAND_M As Decimal
        Private Shared c_ENDKLEMMABSTAND_M As Decimal
        Private Shared c_MIN_SCHIENENLAENGE_M As Decimal
        Private Shared c_TOLERANZ_M As Decimal
        Private Shared c_MAX_SCHIENENLAENGE_M As Decimal
        Private Shared c_SCHIENENBREITEEINDIMENSIONAL As Decimal

#Region "Initialisierer"

        ''' <summary>
        ''' Runs once before the type is first used and sets the shared metre values; of these, only
        ''' c_SCHIENENBREITEEINDIMENSIONAL is read elsewhere in this class.
        ''' </summary>
        Shared Sub New()

            c_MITTELKLEMMASTAND_M = 0.03D
            c_ENDKLEMMABSTAND_M = 0.03D

            c_MIN_SCHIENENLAENGE_M = 0.3D

            c_TOLERANZ_M = 0D

            c_MAX_SCHIENENLAENGE_M = 20D

            c_SCHIENENBREITEEINDIMENSIONAL = 0.1D

        End Sub

#End Region

#Region "öffentliche Eigenschaften"
        Public Property Schienentyp As Global.IXRATEC.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Global.IXRATEC.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        Public Property Klemmsystem As Global.IXRATEC.Typ.Klemmsystem
            Get
                Return m_Klemmsystem
            End Get
            Set(ByVal value As Global.IXRATEC.Typ.Klemmsystem)
                m_Klemmsystem = value
            End Set
        End Property


        Public Property TrapezAktiv As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

        ''' <summary>Gibt an, ob eine hochkante Montage erlaubt ist.</summary>
        ''' <value>True, wenn eine hochkante Montage erlaubt ist, ansonsten False</value>
        ''' <returns>True, wenn eine hochkante Montage erlaubt ist, ansonsten False</returns>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                ' When the trapezoid flag is set and the fastener mounts directly on the roof
                ' covering, portrait mounting is allowed whatever the roof construction. AndAlso
                ' ensures the cast to Haken is only evaluated when TrapezAktiv is True, and in
                ' that case the fastener must be a Haken.
                If Me.TrapezAktiv AndAlso DirectCast(Me.Befestigungsmittel, Global.IXRATEC.Artikel.Haken).istBefestigungDirektAufDacheindeckung() Then Return True
                ' Otherwise only a rafter roof allows portrait mounting; for example, a purlin
                ' roof without the trapezoid case returns False here.
                Return (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            End Get
        End Property


        ''' <summary>Gibt den horizontalen Abstand zwischen zwei PV-Modulen in Meter zurück.</summary>
        ''' <returns>Der horizontale Abstand zwischen zwei PV-Modulen in Meter.</returns>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The result does not depend on p_Hochkant. If the current module has no middle
                ' clamp, the gap is 0.03 m.
                If getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03D

                ' The clamp's own gap applies horizontally only on rafter roofs; VertikalAbstand_m
                ' does the opposite and uses it for every other roof.
                Select Case Me.Dachkonstruktion
                    Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        If getDatabaseKlemmenIXRATEC(getMittelKlemme(Me.Modul)) Is Nothing Then
                            Return 0.03D
                        Else
                            ' The database gap is given in millimetres, so a clamp with
                            ' AbstandPVModule_mm = 20 yields 0.02 m.
                            Return getDatabaseKlemmenIXRATEC(getMittelKlemme(Me.Modul)).AbstandPVModule_mm / 1000
                        End If

                    Case Else
                        ' Any roof other than a rafter roof gets a fixed 0.01 m horizontal gap,
                        ' even when a middle clamp exists.
                        Return 0.01D
                End Select
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
            Get
                ' Both sides come from the maximum rail length and are converted to Single, so the
                ' field limit is 20 m by 20 m.
                Return New SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
            Get
                Return New SizeF(0, 0)
            End Get
        End Property

        ''' <summary>
        ''' Gibt an, ob bei diesem Gestellsystem eine Querbelegung der Module möglich ist.
        ''' </summary>
        ''' <returns>True, wenn die Montage quer zur Modullängsseite erfolgen kann, ansonsten False</returns>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                ' This mirrors the portrait rule: in the trapezoid case with direct mounting on
                ' the covering, crosswise mounting is refused. Otherwise it is allowed only on
                ' purlin roofs.
                If Me.TrapezAktiv AndAlso DirectCast(Me.Befestigungsmittel, Global.IXRATEC.Artikel.Haken).istBefestigungDirektAufDacheindeckung() Then Return False
                Return p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
            End Get
        End Property


        ''' <summary>
        ''' Gibt den Vertikalen Abstand zwischen zwei PV-Modulen zurück.
        ''' </summary>
        ''' <param name="p_Hochkant">Gibt an, ob dieser Abstand für eine hochkompte Modulmontage gemessen werden soll.</param>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' As with the horizontal gap, a module without a middle clamp gives 0.03 m, and
                ' p_Hochkant has no effect on the result.
                If getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03D

                Select Case Me.Dachkonstruktion
                    Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        ' A rafter roof gets a fixed 0.01 m vertical gap, because there the clamp
                        ' gap is used horizontally instead.
                        Return 0.01D

                    Case Else
                        ' On other roofs, a clamp missing from the database gives 0.01 m;
                        ' otherwise its millimetre gap is divided by 1000.
                        If getDatabaseKlemmenIXRATEC(getMittelKlemme(Me.Modul)) Is Nothing Then
                            Return 0.01D
                        Else
                            Return getDatabaseKlemmenIXRATEC(getMittelKlemme(Me.Modul)).AbstandPVModule_mm / 1000
                        End If
                End Select

            End Get
        End Property

        ''' <summary>
        ''' Gibt den Abstand der Endklemme von der Schienenkante an
        ''' </summary>
        ''' <returns>Der Abstand der Endklemme von der Schienenkante in Meter</returns>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' Both a module without an end clamp and an end clamp missing from the database
                ' yield 0.03 m; otherwise the end clamp's gap from the database is used, converted
                ' from millimetres.
                If getEndKlemme(Me.Modul) Is Nothing Then Return 0.03D
                If getDatabaseKlemmenIXRATEC(getEndKlemme(Me.Modul)) IsNot Nothing Then
                    Return getDatabaseKlemmenIXRATEC(getEndKlemme(Me.Modul)).AbstandPVModule_mm / 1000
                Else
                    Return 0.03D
                End If
            End Get
        End Property

        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' This is the only place in the class where MaterialArt influences a result; the
                ' per-square-metre count comes from the inherited helper.
                Return getHakenProQm(Me.MaterialArt)
            End Get
        End Property
        Public Property MaterialArt As Galnelio.Typ.Materialart
            Get
                Return m_MaterialArt
            End Get
            Set(ByVal value As Galnelio.Typ.Materialart)
                m_MaterialArt = value
            End Set
        End Property

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' The cantilever length is fixed at 0.3 m and does not depend on the module or its
                ' orientation.
                Return 0.3D
            End Get
        End Property

        ''' <summary>Gibt den maximalen Mittenabstand des ersten Einlagigen Gestellsystems in Meter zurück, welche für statischen Berechnungen benötigt wird.</summary>
        ''' <returns>Der maximale Abstand des Einlagigen Gestellsystems in Meter, welcher für statische Berechnungen benötigt wird.</returns>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The static table is looked up with roof pitch, module height for the chosen
                ' orientation, wind pressure and snow load on the ground, all taken from the base
                ' class.
                Dim maxAbstand As Decimal = Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

                ' A negative table value is raised to zero, so a lookup result of -1 becomes 0;
                ' positive values pass through unchanged.
                Return Math.Max(maxAbstand, 0D)

            End Get
        End Property

        ''' <summary>
        ''' Gibt den maximalen Mittenabstand des ersten Einlagigen Gestellsystems in Meter zurück, welche für statischen Berechnungen benötigt wird.
        ''' </summary>
        ''' <returns>Der maximale Abstand des Einlagigen Gestellsystems in Meter, welcher für statische Berechnungen benötigt wird.</returns>
        ''' <param name="p_DK_Vertikal">Sofern zusätzlich noch ein Dachkantenabstand eingehalten werden muss, kann dieser mit dem Parameter p_MaxDKAbstand_m in Meter angegeben werden.
        ''' Wird dieser angegeben, so muss auch p_DK_Vertikal angegeben werden, womit bestimmt werden kann, ob dieser Abstand horizontal oder vertikal eingehalten werden muss.</param>
        ''' <remarks>FUNKTIONIERT NICHT</remarks>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m( _
            ByVal p_Hochkant As Boolean, _
            ByVal p_MaxDKAbstand_m As Decimal, _
            ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m

            Get
                ' The edge-distance parameters do not change the result, which is always the same
                ' as the single-parameter overload for the given orientation.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Gibt die maximale Schienenlänge an.
        ''' </summary>
        ''' <returns>Die maximale Schienenlänge in Meter</returns>
        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                ' A literal 20 m is returned here; MaximaleFelddimension_m derives both of its
                ' sides from this value.
                Return 20D
            End Get
        End Property
        ''' <summary>Breite des Gestellsystems in Meter</summary>
        ''' <returns>Die Breite des Gestellsystems in Meter</returns>
        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                ' The one-dimensional rail width is the shared value set in the shared
                ' constructor, 0.1 m.
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.[Interface].Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return 0D
            End Get
        End Property


#End Region

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.[Interface].Gestellsystem.IModulfeld
            Get
                ' A new module-field object is created on each access, so callers never share an
                ' instance through this property.
                Return New Global.IXRATEC.Modulfeld.RelayEinlagig()
            End Get
        End Property

#Region "öffentliche Funktionen"

        ''' <summary>
        ''' p_Dachzeichung must be a Dachzeichnung, otherwise the DirectCast throws. The base class
        ''' items come first and this system's items are appended to the same list.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem)
            Dim Liste As List(Of Galnelio.[Interface].BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            Dim zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            ' Without a requirement list, only the base class items are returned.
            If zeichnung.BedarfsListe Is Nothing Then Return Liste

            With zeichnung.BedarfsListe
                Dim artikel As Galnelio.Artikel.Artikel

                artikel = Nothing

                artikel = Me.Befestigungsmittel
                If artikel IsNot Nothing Then
                    ' Befestigungsmittel
                    Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, zeichnung.getAnzahlGesetzterHaken(), 1.0, artikel, zeichnung.ID))

                End If


                ' This extra article is added only for this exact fastener number with rail type
                ' 10317. The rail type is compared with Schienentyp.Equals, so a rail type read
                ' from a file also matches the database entry.
                If Me.Befestigungsmittel IsNot Nothing AndAlso Me.Befestigungsmittel.Artikelnummer = "0050-0019" AndAlso Global.IXRATEC.Typ.Schienentyp.Equals(Me.Schienentyp, getDatabase_IXRATECSchienentyp("10317")) Then
                    ' Any article lookup that returns Nothing is skipped silently, so a missing
                    ' database entry simply leaves that item out of the list.
                    artikel = getDatabaseArtikelIXRATEC("10119")

                    If Not artikel Is Nothing Then
                        Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, .AnzahlBefestigungsmittel_St, 1.0, artikel, zeichnung.ID))
                    End If

                End If

                ' Rails are added by the helper from the requirement list's cross-mounting rail
                ' list and the current rail type.
                getSchienen(Liste, .ListeQuerMontageSchienen, Me.Schienentyp, zeichnung.ID)

                ' End and middle clamps are chosen for the current module, and their quantities
                ' come from the requirement list's clamp counts.
                artikel = getDatabaseArtikelIXRATEC(Me.getEndKlemme(Me.Modul))
                ' Endklemmen nach Anzahl hinzufügen
                If Not artikel Is Nothing Then
                    Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, .AnzahlEndklemmen_St, 1.0, artikel, zeichnung.ID))
                End If

                artikel = getDatabaseArtikelIXRATEC(Me.getMittelKlemme(Me.Modul))
                ' Mittelklemmen nach Anzahl hinzufügen
                If Not artikel Is Nothing Then
                    Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, .AnzahlMittelklemmen_St, 1.0, artikel, zeichnung.ID))
                End If

                ' Article 10423 is added only for modules whose frame type is not RAHMEN, with the
                ' support count from the requirement list.
                If Me.Modul.ModulRahmen <> PVModulrahmen.RAHMEN Then
                    ' Aufsständerungsstützen nach Anzahl hinzufügen
                    artikel = getDatabaseArtikelIXRATEC("10423")
                    If Not artikel Is Nothing Then
                        Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, .AnzahlAufstaenderungsStuetzen_St, 1.0, artikel, zeichnung.ID))
                    End If
                End If

                ' The first two fastener numbers must match exactly, while the third is found by
                ' substring search, so any article number containing "0050-0013" also adds article
                ' 10501.
                If Me.Befestigungsmittel IsNot Nothing AndAlso (Me.Befestigungsmittel.Artikelnummer = "0050-0015" OrElse Me.Befestigungsmittel.Artikelnummer = "0050-0017" OrElse Me.Befestigungsmittel.Artikelnummer.IndexOf("0050-0013") <> -1) Then
                    artikel = getDatabaseArtikelIXRATEC("10501")

                    If Not artikel Is Nothing Then
                        Liste.Add(New Stueckliste.BillOfMaterialsItem(-1, .AnzahlBefestigungsmittel_St, 1.0, artikel, zeichnung.ID))
                    End If
                End If

            End With

            Return Liste
        End Function

#End Region

#Region "private Funktionen"

        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            ' Takes the module width for the given orientation, converts it to Double and
            ' multiplies it by 0.3; for example, a width of 1.0 m gives 0.3 m.
            Return CDbl(Me.getModulBreite_m(p_Hochkant)) * 0.3
        End Function

#End Region

#Region "XML-Reader/Writer"


        Public Overrides Function Copy() As Object
            ' Delegates to the copy constructor, so the copy has the same scope as that
            ' constructor.
            Return New ReLayEinlagig(Me)
        End Function

        ''' <summary>
        ''' Called per XML element and dispatched by local name. It returns True for elements
        ''' handled here; unknown names go to the base class and its result is returned. The element
        ''' names must match those written by WriteXml.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            With p_reader
                Select Case .LocalName

                    Case "DachKonstruktion"
                        ' A new roof construction object is created first, then it reads its own
                        ' content from the reader.
                        Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                        Me.Dachkonstruktion.ReadXml(p_reader)

                    Case "TrapezAktiv"
                        ' ReadElementString consumes the whole element, and XmlConvert expects the
                        ' lowercase "true"/"false" that WriteXml produces.
                        Me.m_TrapezAktiv = System.Xml.XmlConvert.ToBoolean(.ReadElementString)

                    Case "REGTECm_Schienentyp"
                        ' The attribute holds the assembly-qualified class name written by
                        ' WriteXml, so the concrete rail subclass can be recreated.
                        Dim typName As String = .GetAttribute("SchienentypKlasse")
                        Dim schienentypKlasse As Type = Type.GetType(typName)
                        ' A loaded type that does not derive from Schienentyp is treated like an
                        ' unknown name and rejected.
                        If schienentypKlasse IsNot Nothing AndAlso Not GetType(Global.IXRATEC.Typ.Schienentyp).IsAssignableFrom(schienentypKlasse) Then
                            schienentypKlasse = Nothing
                        End If
                        If schienentypKlasse Is Nothing Then
                            Trace.TraceError("Der Schienentyp " & typName & " konnte nicht geladen werden.")
                            ' On failure the error is traced and the element is skipped, so
                            ' reading continues with the next element while the previous rail type
                            ' is kept.
                            .Skip()
                            Exit Select
                        End If
                        ' CreateInstance with no arguments calls the class's public parameterless
                        ' constructor; a type without one throws here instead of being skipped.
                        Dim neuerSchienentyp As Global.IXRATEC.Typ.Schienentyp = DirectCast(schienentypKlasse.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.IXRATEC.Typ.Schienentyp)
                        Me.Schienentyp = neuerSchienentyp
                        ' The new instance is assigned first and then reads its own data from the
                        ' reader.
                        Me.Schienentyp.ReadXml(p_reader)

                    Case "IXRATECKlemmsystem"
                        Me.Klemmsystem = New Global.IXRATEC.Typ.Klemmsystem
                        Me.Klemmsystem.ReadXml(p_reader)

                    Case Else
                        Return MyBase.ReadXmlSelect(p_reader)
                End Select
            End With

            Return True
        End Function
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' Base data is written before this class's elements, and each child element is then
            ' wrapped in its own start and end element.
            MyBase.WriteXml(writer)

            'IXRATEC Schienentyp
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement("REGTECm_Schienentyp")
                ' The assembly-qualified type name is stored so ReadXmlSelect can instantiate the
                ' same subclass when the file is read back.
                writer.WriteAttributeString("SchienentypKlasse", Me.Schienentyp.GetType().AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'Dachkonstruktion
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement("DachKonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'IXRATECKlemmsystem
            If Me.Klemmsystem IsNot Nothing Then
                writer.WriteStartElement("IXRATECKlemmsystem")
                Me.Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If

            'TrapezAktiv
            writer.WriteElementString("TrapezAktiv", System.Xml.XmlConvert.ToString(m_TrapezAktiv))
        End Sub

#End Region

#Region "Overridables Equals, GetHashCode usw."

        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

            ' The base comparison runs first; if it fails, the fields of this class are not
            ' compared at all.
            If Not BasisGestellIXRATEC.Equals(p1, p2) Then
                Return False
            End If

            ' When p1 is not a ReLayEinlagig, the base result alone decides equality.
            If Not TypeOf p1 Is ReLayEinlagig Then
                Return True
            End If

            Dim rSys1 As ReLayEinlagig = DirectCast(p1, ReLayEinlagig)
            Dim rSys2 As ReLayEinlagig = DirectCast(p2, ReLayEinlagig)

            ' Rail type, roof construction, clamp system and trapezoid flag are compared in turn,
            ' each with its type's shared Equals, and the first difference returns False.
            If Not Global.IXRATEC.Typ.Schienentyp.Equals(rSys1.Schienentyp, rSys2.Schienentyp) Then
                Return False
            End If

            If Not Galnelio.Typ.Base.Equals(rSys1.Dachkonstruktion, rSys2.Dachkonstruktion) Then
                Return False
            End If

            If Not Global.IXRATEC.Typ.Klemmsystem.Equals(rSys1.Klemmsystem, rSys2.Klemmsystem) Then
                Return False
            End If

            If rSys1.TrapezAktiv <> rSys2.TrapezAktiv Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The instance override routes through the shared overload, so both forms of Equals
            ' use the same comparison chain.
            Return Equals(Me, obj)
        End Function

#End Region

    End Class

End Namespace
