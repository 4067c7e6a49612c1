' Builds a rack type on top of BasisGestellMinovio that adds one setting, a tilt angle in degrees,
' and reports the module gaps, effective module size and field limits that layout code asks for.
' The one-dimensional rack interface is answered with fixed constants, and the parts list always
' comes back empty. Copies go through the copy constructor. The tilt angle is written and read as
' an extra XML element after the base fields, and equality compares it after the base fields
' match.
Imports Galnelio.Helper
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.Minovio

    Partial Public Class MinovioFassade
        Inherits BasisGestellMinovio
        Implements IEindimensionalesGestellsystem

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The tilt angle arrives as an Integer but is held as Decimal, so angles set here are
        ''' always whole degrees; the base class receives the module and the load values.
        ''' </summary>
        Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_AufstaenderungsWinkel As Integer)
            MyBase.New(p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad)
            m_AufstaenderungsWinkel = p_AufstaenderungsWinkel
        End Sub

        ''' <summary>
        ''' Copy relies on this constructor: the base values are taken through the template's public
        ''' properties, and the angle is taken from its field.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As MinovioFassade)
            MyBase.New(p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad)
            m_AufstaenderungsWinkel = p_Vorlage.m_AufstaenderungsWinkel
        End Sub

        ''' <summary>
        ''' This field is set only by the constructors and by ReadXmlSelect, and it feeds both the
        ''' effective module height and equality.
        ''' </summary>
        Private m_AufstaenderungsWinkel As Decimal

#Region "Eigenschaften (implementiert)"


        Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
            Get
                Return m_AufstaenderungsWinkel
            End Get
        End Property

        ''' <summary>
        ''' The result is 0 for both orientations.
        ''' </summary>
        Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Liste zurück.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            ' CType throws InvalidCastException when the argument is an object of some other type.
            Dim localDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            ' No items are ever added, so every caller gets an empty list.
            Dim localStueckliste As List(Of IBillOfMaterialsItem) = New List(Of IBillOfMaterialsItem)()
            Return localStueckliste
        End Function

#End Region

#Region "Eigenschaften (nicht implementiert)"

        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return 0.022D
            End Get
        End Property

        Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                ' This property and the other limit properties in this region return the same
                ' constant 99999, whatever their arguments are.
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 99999
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return 0.001D
            End Get
        End Property

#End Region

#Region "Eigenschaften"

        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
            Get
                ' Together with the minimum of (0, 0) below, this bounds module fields to between
                ' 0 and 9999 in each direction.
                Return New SizeF(9999, 9999)
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
            Get
                Return New SizeF(0, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                ' Every access throws, so callers must not read this property on this type.
                Throw New NotImplementedException("Die Eigenschaft IModulfeld wurde in einer BasisFassade überschrieben und ist noch nicht für diese Fassade implementiert!")
            End Get
        End Property

        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The default horizontal gap is 0.01 m. A module whose first description contains
                ' the exact, case-sensitive text "Z Module" gets 0.005 m instead.
                Dim localReturn As Decimal = 0.01D

                If Me.Modul.getBeschreibung1().Contains("Z Module") Then
                    localReturn = 0.005D
                End If
                Return localReturn
            End Get
        End Property

        Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Get
                ' Only the height is shortened by the tilt, which is converted from degrees to
                ' radians first. For a 1.7 m height at 30°, cos(30°) ≈ 0.866 gives about 1.472 m;
                ' at 0° the module keeps its full size.
                Return New SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant) * System.Math.Cos(Aufstaenderungswinkel_Grad * System.Math.PI / 180))
            End Get
        End Property

        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                ' The default vertical gap is 0.01 m. The same "Z Module" description match raises
                ' it to 0.022 m.
                Dim localReturn As Decimal = 0.01D
                If Me.Modul.getBeschreibung1().Contains("Z Module") Then
                    localReturn = 0.022D
                End If
                Return localReturn
            End Get
        End Property

#End Region

#Region "Öffentlichen Funktionen"

        Public Overrides Function Copy() As Object
            Return New MinovioFassade(Me)
        End Function

        ''' <summary>
        ''' Returns True when the current element belonged to this class and was consumed; any other
        ''' element is handed to the base class.
        ''' </summary>
        Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim localElement As String

            localElement = p_reader.LocalName

            If localElement = "Aufstaenderungswinkel_Grad" Then
                ' ReadElementString moves the reader past the element. ToInt32 only accepts a
                ' whole-number text, so a stored fractional angle would make it throw.
                m_AufstaenderungsWinkel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString())
                Return True
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If

        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
            ' The base fields are written first, and the angle element follows them.
            MyBase.WriteXml(writer)

            writer.WriteElementString("Aufstaenderungswinkel_Grad", System.Xml.XmlConvert.ToString(m_AufstaenderungsWinkel))

        End Sub

        Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
            ' The base fields are compared first. If p1 is not a MinovioFassade, the result rests on
            ' them alone.
            If Not BasisGestellMinovio.Equals(p1, p2) Then Return False
            If Not TypeOf p1 Is MinovioFassade Then Return True
            Dim t1 As MinovioFassade = DirectCast(p1, MinovioFassade)
            ' This cast assumes p2 is also a MinovioFassade once the base comparison has passed.
            Dim t2 As MinovioFassade = DirectCast(p2, MinovioFassade)
            If t1.Aufstaenderungswinkel_Grad <> t2.Aufstaenderungswinkel_Grad Then Return False
            Return True
        End Function

        Public Overloads Overrides Function Equals(obj As Object) As Boolean
            ' Instance equality goes through the shared comparison with this object as p1, so the
            ' result depends on the type of this object, not of obj.
            Return MinovioFassade.Equals(Me, obj)
        End Function

#End Region

    End Class

End Namespace
