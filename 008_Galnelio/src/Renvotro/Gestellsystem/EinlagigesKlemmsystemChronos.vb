' Models a single-layer clamp mounting system. It derives module gaps, overhang, rail limits and
' the allowed fastener spacing from the roof construction, the rail type and the module. It also
' turns the roof drawing's demand list into bill-of-materials entries for rails, end clamps and
' middle clamps. Schienentyp and Dachkonstruktion are the state most properties read, so both
' should be set before those properties are queried. Both are written as optional XML elements by
' WriteXml, restored element by element through ReadXmlSelect, and compared in Equals.
Imports Calnovia.Montagesysteme.Auflastberechnung
Imports Renvotro.Artikel
Imports Renvotro.Typ

Namespace Renvotro.Gestellsystem
''' <summary>
''' Konstruktor des Gestellsystems. Wird abgeleitet und stellt die Befestigung von Modulfeldern als Teil eines Montagesystems dar.
''' </summary>
Partial Public Class EinlagigesKlemmsystemChronos
    Inherits Gestellsystem.Basis
    Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

#Region "Eigene Attribute"

    ''' <summary>
    ''' Supplies the statics table for the fastener-spacing lookup and the rail type for the bill of
    ''' materials; it is serialized with its runtime type name, so a derived rail type can be
    ''' restored.
    ''' </summary>
    Public Property Schienentyp As Schienentyp

    ''' <summary>
    ''' Compared against SPARRENDACH and PFETTENDACH to choose the module gaps and whether an
    ''' overhang is allowed.
    ''' </summary>
    Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion

#End Region

#Region "Eigene Konstanten"

    ''' <summary>
    ''' Die im Standard hinterlegte maximal erlaubte Schienenlänge. Der Wert wird in Metern angegeben.
    ''' </summary>
    Private Shared ReadOnly c_MAX_SCHIENENLAENGE_M As Decimal = 20.0

    ''' <summary>
    ''' Die im Standard hinterlegte minimal erlaubte Schienenlänge. Der Wert wird in Metern angegeben.
    ''' </summary>
    Private Shared ReadOnly c_MIN_SCHIENENLAENGE_M As Decimal = 0.3

    ''' <summary>
    ''' Der Mittelklemmenabstand der Standard-Modulklemmen.  Der Wert wird in Metern angegeben.
    ''' </summary>
    Private Shared ReadOnly c_MITTELKLEMMASTAND_M As Decimal = 0.02

    ''' <summary>
    ''' Der Endklemmenabstand der Standard-Modulklemmen.  Der Wert wird in Metern angegeben.
    ''' </summary>
    Private Shared ReadOnly c_ENDKLEMMABSTAND_M As Decimal = 0.03

    ''' <summary>
    ''' Gibt die Standard SChienenbreite bei eindimensionalen GEstellsystemen an.
    ''' </summary>
    Private Shared ReadOnly c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1

    ''' <summary>
    ''' Shadows the base tolerance with zero; it serves as the lower bound of the fastener spacing
    ''' and is the value Toleranz_m reports.
    ''' </summary>
    Protected Shared Shadows ReadOnly c_TOLERANZ_M As Decimal = 0.0

#End Region

#Region "Eigenschaften"

    Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Portrait mounting is allowed outright on a SPARRENDACH roof; on any other
            ' construction it is allowed only if the module permits clamping on its short side.
            Dim moeglich As Boolean = False
            moeglich = (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
            If Not moeglich Then moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)

            Return moeglich
        End Get
    End Property

    ''' <summary>
    ''' The orientation argument does not affect the result: SPARRENDACH gives 0.02 m and any other
    ''' construction 0.01 m, the reverse of VertikalAbstand_m.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get
            If Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return 0.02
            Else
                Return 0.01
            End If
        End Get
    End Property


    ''' <summary>
    ''' Die Horizontale minimale und maximale Ausdehnung des Gestellsystems besitzt bei eindimensionalen
    ''' Gestellsystemen keine Relevanz. 
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' Both sides equal the maximum rail length, so the field limit is a 20 m by 20 m
            ' square, converted from Decimal to Single.
            Return New Drawing.SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
        Get
            ' No lower bound applies to the field size.
            Return New Drawing.SizeF(0, 0)
        End Get
    End Property


    Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Mirrors the portrait rule: transverse mounting is allowed outright on a PFETTENDACH
            ' roof and otherwise only with short-side clamping.
            Dim moeglich As Boolean = False
            moeglich = (p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH)
            If Not moeglich Then moeglich = GestellsystemFunktionen.pruefeKlemmenKurzeSeiteErlaubt(Modul)

            Return moeglich
        End Get
    End Property


    ''' <summary>
    ''' SPARRENDACH gives 0.01 m and any other construction 0.02 m; the orientation is ignored.
    ''' </summary>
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
            ' With an end clamp for the module, its module distance is converted from millimetres
            ' to metres, so 25 mm gives 0.025 m; without one, the standard 0.03 m applies.
            If getEndKlemme(Modul, True) Is Nothing Then
                Return c_ENDKLEMMABSTAND_M
            Else
                Return Convert.ToDecimal(CType(getEndKlemme(Modul, True), Klemme).AbstandPVModule_mm / 1000)
            End If

        End Get
    End Property

    Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
        Get
            Return getHakenProQm()
        End Get
    End Property

    Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Dim kragarmMoeglich As Boolean = True
            Dim dk As Galnelio.Typ.Dachkonstruktion = Dachkonstruktion

            ' Only PFETTENDACH yields False, while SPARRENDACH and every other construction yield
            ' True. getAuskragung_m passes this flag on as the orientation argument of
            ' getModulBreite_m, so the result is 0.3 times that width; a width of 1.0 m gives 0.3
            ' m.
            If dk = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                kragarmMoeglich = True
            ElseIf dk = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                kragarmMoeglich = False
            Else
                kragarmMoeglich = True
            End If

            Return Convert.ToDecimal(getAuskragung_m(kragarmMoeglich))

        End Get
    End Property
    

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m

        Get
            Dim maxDKAbstand As Decimal

            ' Looks up the allowed distance in the rail type's statics table by roof pitch, module
            ' height for the given orientation, wind pressure and ground snow load.
            maxDKAbstand = Schienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), _
                                                                          Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)

            ' Clamps the value at the zero tolerance, so a negative table value becomes 0 m and
            ' positive values pass unchanged.
            Return Math.Max(maxDKAbstand, c_TOLERANZ_M)
        End Get
    End Property


    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) _
           As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' The two extra arguments are not used; the result is the same table lookup as the
            ' single-argument overload.
            Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
        Get
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property

    Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
        Get
            Return c_SCHIENENBREITEEINDIMENSIONAL
        End Get
    End Property

    Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

#Region "Interface"

    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' Each access returns a new module-field instance.
            Return New Modulfeld.KlemmsystemEinlagigChronos()
        End Get
    End Property

    Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) _
           As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        ' Starts from the base class list and appends this system's rails and clamps to it.
        Dim elemente As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

        ' DirectCast throws an InvalidCastException if the argument is not a Dachzeichnung.
        Dim dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = _
            DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dachzeichnung.BedarfsListe
        ' Without a demand list, only the base entries are returned.
        If bedarfsListe Is Nothing Then Return elemente

        ' Schienen
        getSchienen(elemente, bedarfsListe.ListeQuerMontageSchienen, Schienentyp, dachzeichnung.ID)

        ' Sind Klemmen vorhanden, so werden diese in die Stückliste übernommen
        Dim anzahlEndklemmen As Integer = bedarfsListe.AnzahlEndklemmen_St
        Dim anzahlMittelklemmen As Integer = bedarfsListe.AnzahlMittelklemmen_St

        ' A clamp entry is added only for a positive count and only if a matching clamp is found
        ' for the module; otherwise that clamp type is left out without notice.
        If anzahlEndklemmen > 0 Then
            Dim endklemme As Galnelio.Artikel.Artikel = getEndKlemme(Modul, True)
            If Not endklemme Is Nothing Then _
                elemente.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlEndklemmen, 1, endklemme, dachzeichnung.ID))
        End If

        If anzahlMittelklemmen > 0 Then
            Dim mittelKlemme As Galnelio.Artikel.Artikel = getMittelKlemme(Modul, False, True)
            If Not mittelKlemme Is Nothing Then _
                elemente.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzahlMittelklemmen, 1, mittelKlemme, dachzeichnung.ID))
        End If

        Return elemente

    End Function

#End Region

#End Region


#Region "Methoden"

    Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
        ' The overhang is 30 percent of the module width for the given orientation, for example
        ' 0.3 m for a 1.0 m wide module.
        Return Convert.ToDouble(getModulBreite_m(p_Hochkant)) * 0.3
    End Function

    ''' <summary>
    ''' Erzeugt eine Kopie ihrer selbst.
    ''' </summary>
    Public Overrides Function Copy() As Object
        ' Builds the copy through the constructor that takes an existing instance.
        Dim kopie As New EinlagigesKlemmsystemChronos(Me)
        Return kopie
    End Function


#Region "Xml-Serialisierung"

    ''' <summary>
    ''' Liest die Speicherwerte des Objektes aus der Xml-Datei aus und weißt diese zurück.
    ''' </summary>
    ''' <param name="p_reader">Quelle.</param>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        ' Handles the two elements that WriteXml adds and returns True for them; any other element
        ' goes to the base class, and its result is returned.
        Select Case p_reader.LocalName

            Case "schienentyp"

                ' Type
                Dim schienentypName As String = p_reader.GetAttribute("Type")
                ' Resolves the assembly-qualified name written by WriteXml. If it cannot be
                ' resolved, Type.GetType returns Nothing, IsAssignableFrom yields False and the
                ' exception below is thrown.
                Dim schienentypType As Type = Type.GetType(schienentypName)
                If Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(schienentypType) Then
                    Throw New InvalidCastException("Der angegebene Typ ist kein Schienentyp: " & schienentypName)
                End If

                ' Schiene
                Dim schiene As Renvotro.Typ.Schienentyp = DirectCast(schienentypType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                ' The instance is created through its parameterless constructor and then reads its
                ' own content from the same element.
                Schienentyp = schiene
                Schienentyp.ReadXml(p_reader)

            Case "dachkonstruktion"
                ' A fresh instance replaces any previous value before its content is read.
                Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion()
                CType(Dachkonstruktion, Galnelio.Typ.Dachkonstruktion).ReadXml(p_reader)

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Serialisiert ein Objekt über die Xml-Serialisierung.
    ''' </summary>
    ''' <param name="writer">Ziel.</param>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' Base
        MyBase.WriteXml(writer)

        ' Schienentyp
        If Not Schienentyp Is Nothing Then

            ' The element is optional: if the rail type is Nothing, nothing is written, and
            ' reading the file back leaves the property untouched.
            writer.WriteStartElement("schienentyp")

            ' Schienentyp -> Type
            writer.WriteAttributeString("Type", Schienentyp.GetType.AssemblyQualifiedName)

            ' Schienentyp
            Schienentyp.WriteXml(writer)
            writer.WriteEndElement()

        End If

        ' Dachkonstruktion
        If Not Dachkonstruktion Is Nothing Then
            ' Also optional; the element name must match the one ReadXmlSelect handles.
            writer.WriteStartElement("dachkonstruktion")
            CType(Dachkonstruktion, Galnelio.Typ.Dachkonstruktion).WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Implementierung von Equals; führt gleichzeitig einen Wert- und einen Referenzvergleich aus.
    ''' </summary>
    ''' <param name="p1">Linkes Objekt.</param>
    ''' <param name="p2">Rechtes Objekt.</param>
    ''' <returns>Wert- und Referenzvergleich.</returns>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        Dim kle1, kle2 As EinlagigesKlemmsystemChronos

        ' The base comparison decides first; if p1 is not this type, the base result alone stands.
        If Not Basis.Equals(p1, p2) Then Return False

        If Not TypeOf p1 Is EinlagigesKlemmsystemChronos Then Return True

        kle1 = DirectCast(p1, EinlagigesKlemmsystemChronos)
        kle2 = DirectCast(p2, EinlagigesKlemmsystemChronos)

        ' Both the rail type and the roof construction must match as well.
        If Not Lanvotra.Typ.Schienentyp.Equals(kle1.Schienentyp, kle2.Schienentyp) Then Return False
        If Not Galnelio.Typ.Base.Equals(kle1.Dachkonstruktion, kle2.Dachkonstruktion) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Implementierung von Equals; führt gleichzeitig einen Wert- und einen Referenzvergleich aus.
    ''' </summary>
    ''' <param name="obj">Zweites Objekt</param>
    ''' <returns>Wert- und Referenzvergleich.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the shared overload, with this instance as the left operand.
        Return Equals(Me, obj)
    End Function

#End Region

End Class
End Namespace
