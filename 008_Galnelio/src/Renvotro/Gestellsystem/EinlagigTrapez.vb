' Models a single-layer trapezoidal sheet mounting system. It holds a rail type, a roof
' construction and the trapezoid and Chronos flags, and it answers spacing and size queries
' through the one-dimensional frame interface. It also turns a roof drawing's demand list into a
' parts list and saves its state to XML. The istChronos flag decides whether crosswise mounting is
' allowed and which screws, connectors and clamps the parts list uses. Rail spacing comes from the
' rail type's static value table, fed with the base class's roof pitch, wind and snow values. On
' reading XML, the rail type is rebuilt by reflection from the stored assembly-qualified name.
Imports System.Xml
Imports Galnelio.Statik
Imports Renvotro.Datenbank

Namespace Renvotro.Gestellsystem
    Partial Public Class EinlagigTrapez
        Inherits Basis
        Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

        ''' <summary>
        ''' Lengths in metres, as the _M suffix says; the properties below return matching literals
        ''' such as 0.03, 20, 0.1 and 0.0 directly.
        ''' </summary>
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03@
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20@
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3@
        Private Const c_TOLERANZ_M As Decimal = 0@
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1@
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03@

        Private m_Schienentyp As Renvotro.Typ.Schienentyp
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Private m_TrapezAktiv As Boolean
        Private m_MaterialArt As Galnelio.Typ.Materialart
        Private m_MaterialDicke_mm As Double
        ''' <summary>
        ''' Switches getStueckliste between Chronos parts and standard parts, and it alone decides
        ''' QuermontageMoeglich.
        ''' </summary>
        Private m_IstChronos As Boolean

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

        ''' <summary>
        ''' Zeigt an, ob das Trapezblech als Dachdeckung gewünscht ist
        ''' </summary>
        Public Property TrapezAktiv() As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(ByVal value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

#Region "Neue Artikelstruktur: Materialart und Materialdicke"
        ''' <summary>
        ''' Materialart der Dünnschichtprofile
        ''' </summary>
        Public Property MaterialArt() As Galnelio.Typ.Materialart
            Get
                Return m_MaterialArt
            End Get
            Set(ByVal value As Galnelio.Typ.Materialart)
                m_MaterialArt = value
            End Set
        End Property

        ''' <summary>
        ''' Materialdicke der Dünnschichtprofile
        ''' </summary>
        Public Property MaterialDicke_mm() As Double
            Get
                Return m_MaterialDicke_mm
            End Get
            Set(ByVal value As Double)
                m_MaterialDicke_mm = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Upright mounting is allowed for every roof construction, so the argument is not read; as
        ''' the Default property it can be read as instance(roofConstruction).
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As System.Decimal
            Get
                ' The gaps swap with the roof type: on a rafter roof the horizontal gap is 0.03 m
                ' and the vertical gap (see VertikalAbstand_m) is 0.01 m; on any other roof they
                ' are 0.01 m and 0.03 m.
                If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return 0.03@
                Return 0.01@
            End Get
        End Property

        ''' <summary>
        ''' ist das Modul ein Chronos-Modul
        ''' mit Holzschraubenset
        ''' </summary>
        Public Property istChronos As Boolean
            Get
                Return m_IstChronos
            End Get
            Set(ByVal value As Boolean)
                m_IstChronos = value
            End Set
        End Property

        ''' <summary>
        ''' Der maximale Abstand der Klemmen ist Modulabhänig
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' Falls back to 0.03 m when no end clamp is found for the current module;
                ' otherwise the clamp's module distance is converted from millimetres, e.g. 25 mm
                ' / 1000 = 0.025 m.
                If getEndKlemme(Modul, False) Is Nothing Then
                    Return 0.03@
                End If

                If getEndKlemme(Modul, False) Is Nothing = False Then
                    Return CType(getEndKlemme(Modul, False).AbstandPVModule_mm / 1000, Decimal)
                End If

                Return 0.03@
            End Get
        End Property

        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
                ' Hooks per square metre come entirely from the base class computation.
                Return MyBase.getHakenProQm()
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 0.3@
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' Looks up the allowed fastener spacing by roof pitch, module height (which
                ' depends on upright orientation), wind pressure and ground snow load; Math.Max
                ' clamps a negative table value to zero, so -1 becomes 0.
                Dim maxAbstand As Decimal = Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                Return Math.Max(maxAbstand, Decimal.Zero)
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                ' The extra roof-hook distance and orientation arguments are ignored; the result
                ' equals the single-argument overload.
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 20
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                ' The field may be as large as one maximum rail length in each direction, giving
                ' 20 m by 20 m.
                Return New SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New SizeF(0.0!, 0.0!)
            End Get
        End Property

        ''' <summary>
        ''' Eine Quermontage ist nur beim Chronos-System möglich.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.QuermontageMoeglich
            Get
                Dim _return As Boolean

                _return = False

                ' The roof construction argument is not read; the result is simply the value of
                ' istChronos.
                If Not istChronos Then
                    Return _return
                End If

                _return = True

                Return _return
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then Return 0.01@
                Return 0.03@
            End Get

        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1@
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return 0.0@
            End Get
        End Property


        Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Each read creates a new module field object, so callers do not share one
                ' instance.
                Return New Renvotro.Modulfeld.EinlagigTrapez
            End Get
        End Property

        ''' <summary>
        ''' Builds the parts list from the BedarfsListe of the given drawing, which must be a
        ''' Galnelio Dachzeichnung. Every item gets its quantity from a demand count and is tagged
        ''' with the drawing ID, and each article is appended in a fixed order: fasteners,
        ''' substructure, then clamps.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            'Stückliste
            Dim liste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

            'Jedes Gestellsystem hat als Stückliste die Bedarfsliste mit Befestigungsmittel und Unterkonstruktionsmaterial
            Dim tmpDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            ' DirectCast throws if the argument is not a Dachzeichnung; a Nothing argument passes
            ' the cast and then fails on the member access.
            Dim _Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = tmpDachzeichnung.BedarfsListe

            ' A drawing without a demand list yields an empty parts list instead of an error.
            If _Bedarf Is Nothing Then Return liste


            If Me.istChronos = True Then
                'Befestigungsmittel
                Dim _bfm As Galnelio.Artikel.Artikel
                _bfm = ModDatenbank.GetDatabaseSchrauben(Datenbank.SchraubenArt.Holzschraube)
                ' Chronos mounting uses wood screws, one per counted fastener.
                liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlBefestigungsmittel_St, 1, _bfm, tmpDachzeichnung.ID))

                'Unterkonstruktion
                '(Profilquerverbinder
                If _Bedarf.AnzahlDerSchnittpunkteDerSchienen > 0 Then
                    Dim _uk As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseUnterkonstruktion(Datenbank.UnterkonstruktionsArt.Kreuzverbinder)
                    liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlDerSchnittpunkteDerSchienen, 1, _uk, tmpDachzeichnung.ID))

                    '(vertikale Aufstaenderungen mit Grundschiene
                    Dim _eckverbinder As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseSchiene(Datenbank.SchienenArt.ChronosGrundschiene)
                    ' The base rail quantity equals the number of mounting supports.
                    liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlAufstaenderungsStuetzen_St, 1, _eckverbinder, tmpDachzeichnung.ID))

                ElseIf _Bedarf.AnzahlDerSchnittpunkteMittelschieneGrundschiene > 0 Then

                    'Grundschiene <-> Mittelschiene
                    Dim _uk As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseUnterkonstruktion(Datenbank.UnterkonstruktionsArt.RechterEckverbinder)
                    liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlDerSchnittpunkteMittelschieneGrundschiene, 1, _uk, tmpDachzeichnung.ID))

                    'Aufständerungbefestigung GrundSchiene
                    Dim _eckverbinder As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseSchiene(Datenbank.SchienenArt.ChronosGrundschiene)
                    liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlAufstaenderungsStuetzen_St, 1, _eckverbinder, tmpDachzeichnung.ID))

                End If

                'Klemmen
                Dim _EndklemmenAnzahl As Integer = _Bedarf.AnzahlEndklemmen_St
                ' The Chronos middle clamp quantity also includes the end clamps, e.g. 10 middle
                ' plus 4 end gives 14 middle clamps, next to the 4 end clamps added below.
                Dim _MittelklemmenAnzahl As Integer = _Bedarf.AnzahlMittelklemmen_St + _Bedarf.AnzahlEndklemmen_St

                If _MittelklemmenAnzahl > 0 Then
                    ' Picks the first clamp whose article number is the Chronos middle clamp;
                    ' nothing is added if none exists.
                    Dim _MittelKlemme As Galnelio.Artikel.Artikel = (From k As Renvotro.Artikel.Klemme In ModDatenbank.GetDatabaseKlemmen() Where k.Artikelnummer = Datenbank.KlemmenNummer.ChronosMittelklemme Select k).FirstOrDefault()
                    If _MittelKlemme Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _MittelklemmenAnzahl, 1, _MittelKlemme, tmpDachzeichnung.ID))
                    End If
                End If

                If _EndklemmenAnzahl > 0 Then
                    ' Takes the first available Chronos end clamp whose thickness range contains
                    ' the current module's thickness; if none matches, no end clamps are listed.
                    Dim _EndKlemme As Galnelio.Artikel.Artikel = (From k As Renvotro.Artikel.Klemme In ModDatenbank.GetDatabaseKlemmen() Where k.System = Renvotro.Artikel.Artikel.EnumSystem.Chronos AndAlso Galnelio.Dachzeichnung.modDachzeichnung.between(k.MinModulDicke_mm, k.MaxModulDicke_mm, CDbl(Me.Modul.Dicke_mm)) AndAlso k.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME AndAlso k.ArtikelIstVerfuegbar Select k).FirstOrDefault()
                    If _EndKlemme Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _EndklemmenAnzahl, 1, _EndKlemme, tmpDachzeichnung.ID))
                    End If
                End If


            Else

                'Befestigungsmittel
                Dim _bfm As Galnelio.Artikel.Artikel
                ' Standard mounting uses base rail screws instead of wood screws.
                _bfm = ModDatenbank.GetDatabaseSchrauben(Datenbank.SchraubenArt.Grundschienenschraube)
                liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlBefestigungsmittel_St, 1, _bfm, tmpDachzeichnung.ID))

                'Unterkonstruktion
                '(Profilquerverbinder
                Dim _eckverbinder As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseSchiene(Datenbank.SchienenArt.Grundschiene)
                ' Unlike the Chronos branch, the base rail is added here without any condition on
                ' rail intersections.
                liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _Bedarf.AnzahlAufstaenderungsStuetzen_St, 1, _eckverbinder, tmpDachzeichnung.ID))

                'Klemmen
                Dim _EndklemmenAnzahl As Integer = _Bedarf.AnzahlEndklemmen_St
                Dim _MittelklemmenAnzahl As Integer = _Bedarf.AnzahlMittelklemmen_St

                If _EndklemmenAnzahl > 0 Then
                    ' End clamps and their cylinder head screws are chosen for the current module
                    ' and listed with the same count.
                    Dim _EndKlemme As Galnelio.Artikel.Artikel = Me.getEndKlemme(Me.Modul, False)
                    If _EndKlemme Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _EndklemmenAnzahl, 1, _EndKlemme, tmpDachzeichnung.ID))
                    End If

                    Dim _EndKlemmeZylinderKopfSchraube As Renvotro.Artikel.Schraube = Me.getEndKlemmeZylinderKopfschrauben(Me.Modul)
                    If _EndKlemmeZylinderKopfSchraube Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _EndklemmenAnzahl, 1, _EndKlemmeZylinderKopfSchraube, tmpDachzeichnung.ID))
                    End If
                End If


                ' The version-2 flag of the selected clamp steers the middle clamp and screw
                ' lookup; it stays False when no clamp is selected.
                Dim v2 As Boolean = False
                If Not Me.Klemme Is Nothing Then
                    v2 = Me.Klemme.istVersion2
                End If

                If _MittelklemmenAnzahl > 0 Then
                    Dim _MittelKlemme As Galnelio.Artikel.Artikel = Me.getMittelKlemme(Me.Modul, v2, False)
                    If _MittelKlemme Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _MittelklemmenAnzahl, 1, _MittelKlemme, tmpDachzeichnung.ID))
                    End If
                    Dim _MittelKlemmeZylinderKopfSchraube As Renvotro.Artikel.Schraube = Me.getMittelKlemmeZylinderKopfschrauben(Me.Modul, v2)
                    If _MittelKlemmeZylinderKopfSchraube Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, _MittelklemmenAnzahl, 1, _MittelKlemmeZylinderKopfSchraube, tmpDachzeichnung.ID))
                    End If
                End If

                ' One clamp screw per clamp of either kind, e.g. 8 middle plus 4 end clamps gives
                ' 12 screws.
                Dim AnzahlKlemmenSchrauben As Integer = _MittelklemmenAnzahl + _EndklemmenAnzahl
                If AnzahlKlemmenSchrauben > 0 Then
                    Dim KlemmenSchraube As Galnelio.Artikel.Artikel = ModDatenbank.GetDatabaseSchrauben(Datenbank.SchraubenArt.KlemmenSchraube)
                    If KlemmenSchraube Is Nothing = False Then
                        liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlKlemmenSchrauben, 1, KlemmenSchraube, tmpDachzeichnung.ID))
                    End If
                End If

            End If


            Return liste
        End Function

        ''' <summary>
        ''' Die Auskragung ist modulabhängig
        ''' </summary>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double
            ' The overhang is 30 % of the module width for the chosen orientation, e.g. a 1.0 m
            ' wide module gives 0.3 m.
            Return Me.getModulBreite_m(p_Hochkant) * 0.3
        End Function

        Public Overrides Function Copy() As Object
            ' Copies by passing this instance to the constructor that takes an existing
            ' EinlagigTrapez.
            Return New EinlagigTrapez(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Dispatches on the element's local name; it returns True for the elements handled
            ' here and passes any other name to the base class, whose result is returned.
            Select Case p_reader.LocalName
                Case Is = "Schienentyp"

                    Dim _assemblyName As String = p_reader.GetAttribute("AssemblyQualifiedName")

                    ' Type.GetType returns Nothing when the name cannot be resolved; a resolved
                    ' type that is not a Schienentyp is rejected the same way.
                    Dim _type As Type = Type.GetType(_assemblyName)

                    If _type Is Nothing OrElse Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(_type) Then
                        Trace.TraceError("Error decoding Schienentyp in Gestellsystem EinlagigTrapez" + _assemblyName + " Assembly not found.")
                        ' Skipping moves the reader past the whole element so parsing can go on;
                        ' the method then still returns True and the rail type is left unchanged.
                        p_reader.Skip()
                        Exit Select
                    End If

                    ' CreateInstance with no arguments calls the type's parameterless constructor,
                    ' so every stored rail type needs one.
                    Dim obj As Renvotro.Typ.Schienentyp = DirectCast(_type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                    Me.Schienentyp = obj
                    ' The new object must be assigned first, because the element's content is read
                    ' into the instance just set.
                    Me.Schienentyp.ReadXml(p_reader)

                Case Is = "Dachkonstruktion"
                    ' A fresh roof construction replaces the old one before its content is read,
                    ' so no earlier values survive.
                    Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                    Me.Dachkonstruktion.ReadXml(p_reader)

                Case Is = "TrapezAktiv"
                    ' ReadElementString consumes the whole element; XmlConvert.ToBoolean accepts
                    ' "true", "false", "1" or "0" and throws on anything else.
                    m_TrapezAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case Is = "istChronos"
                    m_IstChronos = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True
        End Function

        ''' <summary>
        ''' Writes the base class state first, then the elements that ReadXmlSelect recognises by
        ''' the same local names.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

            ' A missing rail type or roof construction is left out; on reading, the property then
            ' keeps whatever value it already had.
            If Me.Schienentyp Is Nothing = False Then
                writer.WriteStartElement("Schienentyp")
                ' The assembly-qualified name is stored so that reading can recreate the same
                ' concrete rail type subclass.
                writer.WriteAttributeString("AssemblyQualifiedName", Me.Schienentyp.GetType.AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Dachkonstruktion Is Nothing = False Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' Both flags are always written, using XmlConvert so that ReadXmlSelect can parse them
            ' back.
            writer.WriteElementString("TrapezAktiv", Xml.XmlConvert.ToString(m_TrapezAktiv))

            writer.WriteElementString("istChronos", Xml.XmlConvert.ToString(m_IstChronos))

        End Sub

        ''' <summary>
        ''' Shared comparison: the base class check must pass first, and then rail type, roof
        ''' construction and both flags are compared.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim _basis1 As EinlagigTrapez
            Dim _basis2 As EinlagigTrapez

            If Basis.Equals(p1, p2) = False Then Return False

            ' When p1 is not an EinlagigTrapez, the result rests only on Basis.Equals.
            If Not TypeOf p1 Is EinlagigTrapez Then
                Return True
            End If

            _basis1 = DirectCast(p1, EinlagigTrapez)
            _basis2 = DirectCast(p2, EinlagigTrapez)

            ' Rail types are compared through Zenlalio.Typ.Schienentyp.Equals, and roof
            ' constructions through Galnelio.Typ.Base.Equals.
            If Zenlalio.Typ.Schienentyp.Equals(_basis1.Schienentyp, _basis2.Schienentyp) = False Then Return False

            If Galnelio.Typ.Base.Equals(_basis1.Dachkonstruktion, _basis2.Dachkonstruktion) = False Then Return False

            ' VB evaluates this as (a = b) = False, so it returns False exactly when the two flags
            ' differ.
            If _basis1.TrapezAktiv = _basis2.TrapezAktiv = False Then Return False

            If _basis1.istChronos = _basis2.istChronos = False Then Return False

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Instance equality forwards to the shared overload with this object as the first
            ' argument.
            Return Equals(Me, obj)
        End Function

    End Class
End Namespace
