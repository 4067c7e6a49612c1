' Models a single-layer clamp mounting system, whose roof construction setting steers the rail
' spacing, mounting directions and overhang it reports, and whose rail type supplies the load
' table for fastener spacing. getStueckliste extends the base bill of materials with rails, end
' and middle clamps, their screws and one washer per clamp, all taken from the drawing's demand
' list. WriteXml and ReadXmlSelect store the rail type with its runtime type name so it can be
' re-created on load. Equality checks the base state first and then compares the rail type and
' roof construction.
Namespace Renvotro.Gestellsystem

    Partial Public Class EinlagigesKlemmsystem
        Inherits Basis : Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

        ''' <summary>
        ''' Returned by MaximaleSchienenlaenge_m, which also supplies both sides of
        ''' MaximaleFelddimension_m.
        ''' </summary>
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02
        ''' <summary>
        ''' Returned unchanged by Toleranz_m, so no tolerance is added to any length.
        ''' </summary>
        Private Const c_TOLERANZ_M As Decimal = 0
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3
        ''' <summary>
        ''' Returned by SchienenbreiteEindimensional_m as the rail width in metres.
        ''' </summary>
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1

        ''' <summary>
        ''' Backing field for Schienentyp; its StatikWerteTabelle supplies the fastener spacing, and
        ''' it is written to and read from XML and compared in Equals.
        ''' </summary>
        Private m_Schienentyp As Renvotro.Typ.Schienentyp
        ''' <summary>
        ''' Backing field for Dachkonstruktion, which selects the values of HorizontalAbstand_m,
        ''' VertikalAbstand_m and KragarmEindimensional_m.
        ''' </summary>
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion

        Public Property Schienentyp() As Renvotro.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Renvotro.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(ByVal value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Dim moeglich As Boolean = False
                ' A rafter roof allows upright mounting outright; on any other roof it falls back
                ' to whether the module may be clamped on its short side.
                moeglich = (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                If Not moeglich Then
                    moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)
                End If

                Return moeglich
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Abstand der Schienen zur Mitte des Moduls (in Querrichtung) zurück
        ''' </summary>
        ''' <param name="p_Hochkant">
        ''' True = der Abstand zur Mitte des Moduls wenn das Modul Hochkant montiert wurde
        ''' False = der Abstand zur Mitte des Moduls wenn das Modul Querkant montiert wurde
        ''' </param>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The result depends only on the stored roof construction: 0.02 m on a rafter
                ' roof, 0.01 m otherwise; VertikalAbstand_m uses the same two values the other way
                ' round.
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return 0.02
                Else
                    Return 0.01
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                ' Both sides take the maximum rail length, converted from Decimal to Single, e.g.
                ' 20 m gives a 20 x 20 field.
                Return New System.Drawing.SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New System.Drawing.SizeF(0.0F, 0.0F)
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.QuermontageMoeglich
            Get
                Dim moeglich As Boolean = False
                ' Mirrors HochkantmontageMoeglich: a purlin roof allows cross mounting outright,
                ' and any other roof needs short-side clamping to be allowed for the module.
                moeglich = (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH)

                If Not moeglich Then
                    moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)
                End If

                Return moeglich
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return 0.01
                Else
                    Return 0.02
                End If
            End Get
        End Property

        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' With no end clamp for the module, 0.03 m is used; otherwise the clamp's distance
                ' in millimetres is turned into metres, e.g. 25 mm gives 0.025 m.
                If Me.getEndKlemme(Modul, False) Is Nothing Then
                    Return 0.03
                Else
                    Return DirectCast(Me.getEndKlemme(Modul, False), Renvotro.Artikel.Klemme).AbstandPVModule_mm / 1000
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Anzahl der benötigten Haken pro qm zurück
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' Passes the value of getHakenProQm through unchanged.
                Return Me.getHakenProQm()
            End Get
        End Property

        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            ' The overhang is 30 percent of the module width for the given orientation, e.g. a 1.0
            ' m wide module gives 0.3 m.
            Return CDbl(getModulBreite_m(p_Hochkant) * 0.3)
        End Function

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Dim quermontage As Boolean = True
                ' A rafter roof, and any construction not listed, passes True to getAuskragung_m;
                ' only a purlin roof passes False.
                Select Case Dachkonstruktion
                    Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        quermontage = True
                    Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                        quermontage = False
                    Case Else
                        quermontage = True
                End Select

                Return getAuskragung_m(quermontage)
            End Get
        End Property

        ''' <summary>
        ''' Gibt den maximal erlaubten Abstand eines Befestigungsmittels in der ersten Dimension zurück
        ''' </summary>
        ''' <param name="p_Hochkant">
        ''' True = der Mittelabstand des Befestigungsmittels in der ersten Dimension welcher die Bohrlöcher in der 1. Dimension verdeckt wenn das Modul Hochkant montiert wurde
        ''' False = der Mittelabstand des Befestigungsmittels in der ersten Dimension welcher die Bohrlöcher in der 1. Dimension verdeckt wenn das Modul Querkant montiert wurde
        ''' </param>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Looks up the load table of the rail type with roof pitch, module height for the
                ' orientation, wind pressure and ground snow load; a negative table value is
                ' clamped to 0.
                Return Math.Max(Me.Schienentyp.StatikWerteTabelle.getTabellenwert( _
                                                 Me.Dachneigung_Grad _
                                               , Me.getModulHoehe_m(p_Hochkant) _
                                               , Me.Winddruck_kN_pro_m2 _
                                               , Me.SchneelastAmBoden_kN_pro_m2), 0)
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Gives the same result as the one-argument overload; the roof-hook spacing and
                ' direction arguments do not change it.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Gibt die maximale Schienenlänge in m zurück
        ''' </summary>
        ''' <remarks>
        ''' Bitte nicht MaximaleFelddimension_m.Width oder .Height verwenden
        ''' </remarks>
        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Breite der Schiene in m zurück
        ''' </summary>
        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenBreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.IModulfeld
            Get
                ' Each call creates a new module field instance, so callers do not share one
                ' object.
                Return New Renvotro.Modulfeld.KlemmsystemEinlagig
            End Get
        End Property

        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' Starts from the list built by the base class and only appends items to it.
            Dim stueckliste As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            ' DirectCast throws InvalidCastException if the argument is not a Dachzeichnung.
            Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe

            ' Without a demand list nothing is added beyond the base items.
            If bedarfsListe Is Nothing Then Return stueckliste

            ' Adds the rails of the chosen rail type for the cross-mounting rails recorded in the
            ' demand list.
            getSchienen(stueckliste, bedarfsListe.ListeQuerMontageSchienen, Schienentyp, dz.ID)

            Dim anzahlEndklemmen_St As Integer = bedarfsListe.AnzahlEndklemmen_St
            Dim anzahlMittelklemmen_St As Integer = bedarfsListe.AnzahlMittelklemmen_St

            ' End clamp items are added only when at least one end clamp is needed, each entry
            ' carrying the drawing's ID.
            If anzahlEndklemmen_St > 0 Then
                Dim endkl As Galnelio.Artikel.Artikel = getEndKlemme(Modul, False)
                If endkl IsNot Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _
                                        anzahlEndklemmen_St, _
                                        1.0D, _
                                        endkl, _
                                        dz.ID))
                End If

                ' One cap screw is listed per end clamp, so both items share the same count.
                Dim ZylinderKopfschraube As Renvotro.Artikel.Schraube = getEndKlemmeZylinderKopfschrauben(Modul)
                If ZylinderKopfschraube IsNot Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _
                                        anzahlEndklemmen_St, _
                                        1.0D, _
                                        ZylinderKopfschraube, _
                                        dz.ID))
                End If
            End If

            ' Without a clamp set this stays False, so the non-version-2 middle clamp and screws
            ' are looked up.
            Dim version2 As Boolean = False
            If Klemme IsNot Nothing Then
                version2 = Klemme.istVersion2()
            End If

            If anzahlMittelklemmen_St > 0 Then
                ' The version flag picks which middle clamp article is returned, and the screw
                ' lookup below uses the same flag so clamp and screw match.
                Dim mittelkl As Galnelio.Artikel.Artikel = getMittelKlemme(Modul, version2, False)
                If mittelkl IsNot Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _
                                                    anzahlMittelklemmen_St, _
                                                    1.0D, _
                                                    mittelkl, _
                                                    dz.ID))
                End If

                Dim ZylinderKopfschraube As Renvotro.Artikel.Schraube = getMittelKlemmeZylinderKopfschrauben(Modul, version2)
                If ZylinderKopfschraube IsNot Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _
                                        anzahlMittelklemmen_St, _
                                        1.0D, _
                                        ZylinderKopfschraube, _
                                        dz.ID))
                End If
            End If


            ' One washer is needed per clamp of either kind, e.g. 10 end clamps and 20 middle
            ' clamps give 30 washers; with no clamps none are listed.
            If (anzahlMittelklemmen_St + anzahlEndklemmen_St) > 0 Then
                ' The washer article is fetched from the screw table by the key this call returns;
                ' if nothing is found, no washer line is added.
                Dim unterlegscheibe As Galnelio.Artikel.Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485350))
                If unterlegscheibe IsNot Nothing Then
                    stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _
                                        anzahlMittelklemmen_St + anzahlEndklemmen_St, _
                                        1.0D, _
                                        unterlegscheibe, _
                                        dz.ID))
                End If
            End If

            Return stueckliste
        End Function

        Public Overrides Function Copy() As Object
            ' Passes this instance to the constructor that takes one, which builds the copy.
            Return New Renvotro.Gestellsystem.EinlagigesKlemmsystem(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Returns True for the two elements handled here; any other element goes to the base
            ' class, and its answer is returned.
            Select Case p_reader.LocalName
                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1000)
                    ' The type attribute holds the assembly-qualified name that WriteXml stores,
                    ' so Type.GetType can find it again.
                    Dim typeName As String = p_reader.GetAttribute(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228))
                    Dim typ As Type = Type.GetType(typeName)
                    ' A type that is not resolved or does not derive from Schienentyp is rejected here,
                    ' before any instance of it is created.
                    If Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(typ) Then
                        Throw New InvalidCastException()
                    End If
                    ' CreateInstance with no arguments calls the parameterless constructor; the
                    ' new rail type then reads its own content from the same reader.
                    Me.Schienentyp = DirectCast(typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                    Me.Schienentyp.ReadXml(p_reader)

                Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(7430) ' Dachkonstruktion
                    ' A fresh instance is set before reading, so the content is read into a new
                    ' object in place of the old value.
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion ' Statt Null
                    Me.Dachkonstruktion.ReadXml(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' The base content is written first, then the elements this class adds.
            MyBase.WriteXml(writer)

            ' A missing rail type writes no element, so on reading the property keeps whatever
            ' value it had before.
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1000))
                ' The assembly-qualified name lets ReadXmlSelect resolve the exact rail type class
                ' when loading.
                writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228), Me.Schienentyp.GetType.AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' Like the rail type, the roof construction element is written only when it is set.
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(7430)) ' Dachkonstruktion
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Forwards to the shared two-argument Equals with this instance as the first argument.
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim rty1 As EinlagigesKlemmsystem
            Dim rty2 As EinlagigesKlemmsystem

            ' The base comparison must pass first; after that, if the first object is not this
            ' class, the result is True and nothing else is compared.
            If Not Basis.Equals(p1, p2) Then Return False
            If Not TypeOf p1 Is EinlagigesKlemmsystem Then Return True

            rty1 = DirectCast(p1, EinlagigesKlemmsystem)
            rty2 = DirectCast(p2, EinlagigesKlemmsystem)

            ' Rail type and roof construction are compared with their own shared Equals functions,
            ' so two unset values are treated as equal if those functions do so.
            If Not Renvotro.Typ.Schienentyp.Equals(rty1.Schienentyp, rty2.Schienentyp) Then Return False
            If Not Galnelio.Typ.Dachkonstruktion.Equals(rty1.Dachkonstruktion, rty2.Dachkonstruktion) Then Return False

            Return True
        End Function


    End Class

End Namespace
