' Holds the settings of a TRfixEinlagigTrapez rack configuration on top of BasisGestellZenlalio:
' rail type, roof construction, a trapez flag and material type and thickness. It feeds the
' one-dimensional layout interface with spacing and rail limits, taking clamp gaps from the
' module's clamp articles and fastening spacing from the rail type's static table. getHakenProQm
' reads a fixing density from a table held on the fastener for the chosen material. getStueckliste
' turns a roof drawing's precomputed BedarfsListe into bill-of-materials items. WriteXml and
' ReadXmlSelect persist the rail type together with its runtime class name, and Equals compares
' base state plus three of the own fields.
Imports System.Linq
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Xml
Imports Galnelio.Serialisation
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Interface.Auslegung
Imports Galnelio.Interface.Berechnung
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Typ
Imports Galnelio.Statik
Imports Galnelio.CAD
Imports Galnelio.Stueckliste
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.ZweiDimDataExtension
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Data.Base


Namespace PVscout.Gestellsystem.Zenlalio
    Partial Public Class TRfixEinlagigTrapez
        Inherits BasisGestellZenlalio
        Implements IEindimensionalesGestellsystem

        ''' <summary>
        ''' Leaves the five own fields at Nothing, False and zero, so an instance filled only
        ''' through ReadXmlSelect starts from those defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.Zenlalio.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_TrapezAktiv As Boolean, ByVal p_MaterialArt As Galnelio.Typ.Materialart, ByVal p_MaterialDicke_mm As Double, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            ' Passes Nothing for the four base arguments between snow load and roof pitch, so this
            ' constructor never sets them; rail type, roof construction, trapez flag and material
            ' values go into this class's own fields.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            m_TrapezAktiv = p_TrapezAktiv
            m_MaterialArt = p_MaterialArt
            m_MaterialDicke_mm = p_MaterialDicke_mm
        End Sub

        ''' <summary>
        ''' Copies field references, so the Schienentyp and Dachkonstruktion objects are shared
        ''' between the template and the new instance, and changing one changes both.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As TRfixEinlagigTrapez)
            MyBase.New(p_Vorlage)
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
            m_MaterialArt = p_Vorlage.m_MaterialArt
            m_MaterialDicke_mm = p_Vorlage.m_MaterialDicke_mm
        End Sub


#Region "Variablen"

        ''' <summary>
        ''' Values are in metres; of these, only c_MAX_SCHIENENLAENGE_M,
        ''' c_SCHIENENBREITEEINDIMENSIONAL and c_TOLERANZ_M are read by the properties below.
        ''' </summary>
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.03D
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.03D
        Private Const c_TOLERANZ_M As Decimal = 0D
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

        Private m_Schienentyp As Global.Zenlalio.Typ.Schienentyp
        Public Property Schienentyp() As Global.Zenlalio.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As Global.Zenlalio.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property
        Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property
        Private m_TrapezAktiv As Boolean
        Public Property TrapezAktiv() As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property
        Private m_MaterialArt As Materialart
        Public Property MaterialArt() As Materialart
            Get
                Return m_MaterialArt
            End Get
            Set(value As Materialart)
                m_MaterialArt = value
            End Set
        End Property
        Private m_MaterialDicke_mm As Double
        Public Property MaterialDicke_mm() As Double
            Get
                Return m_MaterialDicke_mm
            End Get
            Set(value As Double)
                m_MaterialDicke_mm = value
            End Set
        End Property

#End Region

#Region "Properties"
        ''' <summary>
        ''' Returns True for every roof construction passed in; the argument is not looked at.
        ''' </summary>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Dim l_ret As Boolean = True
                Return l_ret
            End Get
        End Property

        ''' <summary>
        ''' Gap between modules in metres: 0.03 when getMittelKlemme finds no clamp for the module,
        ''' the clamp's AbstandPVModule_mm divided by 1000 on a SPARRENDACH roof (20 mm gives 0.02),
        ''' and 0.01 on any other roof.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                If Me.getMittelKlemme(Me.Modul) Is Nothing Then
                    Return 0.03D
                ElseIf Me.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then
                    If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return 0.022D
                    Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
                Else : Return 0.01D
                End If
            End Get
        End Property
        ''' <summary>
        ''' Width and height both equal MaximaleSchienenlaenge_m, so the field is limited to 20 m by
        ''' 20 m, converted to Single.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
            Get
                Return New SizeF(CSng(Me.MaximaleSchienenlaenge_m), CSng(Me.MaximaleSchienenlaenge_m))
            End Get
        End Property
        Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
            Get
                Return New SizeF(0.0F, 0.0F)
            End Get
        End Property
        ''' <summary>
        ''' Always False, whatever roof construction is passed.
        ''' </summary>
        Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Unlike HorizontalAbstand_m, uses the middle clamp's AbstandPVModule_mm on every roof
        ''' construction, so 25 mm gives 0.025; without a clamp the value is 0.03.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                If Me.getMittelKlemme(Me.Modul) Is Nothing Then
                    Return 0.03D
                ElseIf Me.getMittelKlemme(Me.Modul) IsNot Nothing Then
                    Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
                Else : Return 0.03D
                End If
            End Get
        End Property
        ''' <summary>
        ''' Same scheme with the end clamp: its AbstandPVModule_mm in metres, or 0.03 when
        ''' getEndKlemme returns Nothing.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                If Me.getEndKlemme(Me.Modul) Is Nothing Then Return 0.03D
                If Me.getEndKlemme(Me.Modul) IsNot Nothing Then
                    Return Me.getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
                Else : Return 0.03D
                End If
            End Get
        End Property
        ''' <summary>
        ''' Evaluates getHakenProQm for the MaterialArt currently set, so changing MaterialArt or
        ''' MaterialDicke_mm changes this value.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return Me.getHakenProQm(Me.MaterialArt)
            End Get
        End Property

        ''' <summary>
        ''' Fixed 0.3 m, independent of module size and orientation.
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 0.3D
            End Get
        End Property
        ''' <summary>
        ''' Looks up the spacing in the rail type's StatikWerteTabelle by roof pitch, module height
        ''' for the given orientation, wind pressure and ground snow load; Math.Max turns a negative
        ''' table result into 0. Schienentyp must be set, or the member access throws
        ''' NullReferenceException.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Math.Max(Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2), 0D)
            End Get
        End Property

        ''' <summary>
        ''' The maximum distance and the vertical flag are not used; the result equals the
        ''' single-argument overload for the same orientation.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, _
                                                                                    p_MaxDKAbstand_m As Decimal, _
                                                                                    p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property
        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property
        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property
        ''' <summary>
        ''' Creates a new Modulfeld object on every read, so callers never share one instance
        ''' through this property.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New Global.Zenlalio.Modulfeld.TRfixEinlagigTrapez
            End Get
        End Property
        ''' <summary>
        ''' True only when a fastener is set and its Artikelnummer is one of the two entries in
        ''' TRfixDachankerLang; with no fastener the result is False.
        ''' </summary>
        Public ReadOnly Property IstTRfixS As Boolean
            Get
                If Me.Befestigungsmittel IsNot Nothing Then
                    If PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez.TRfixDachankerLang.Contains(Me.Befestigungsmittel.Artikelnummer) Then Return True
                End If
                Return False
            End Get
        End Property
#End Region
#Region "Methoden"
        ''' <summary>
        ''' Each of these three lists is rebuilt from the English resource strings on every access;
        ''' TRfixDachanker holds the entries of TRfixDachankerKurz followed by those of
        ''' TRfixDachankerLang, and its first entry is the key getStueckliste uses for the rail
        ''' lookup.
        ''' </summary>
        Public Shared ReadOnly Property TRfixDachanker As List(Of String)
            Get
                Return New List(Of String) From {English.TRFIX_EL_NAME, English.TRFIX_EL_NAME_TRAPEZ, English.TRFIX_EL_NAME_TRAPEZ_S, English.TRFIX_EL_NAME_TRAPEZ_LANG}
            End Get
        End Property
        Public Shared ReadOnly Property TRfixDachankerKurz As List(Of String)
            Get
                Return New List(Of String) From {English.TRFIX_EL_NAME, English.TRFIX_EL_NAME_TRAPEZ}
            End Get
        End Property
        Public Shared ReadOnly Property TRfixDachankerLang As List(Of String)
            Get
                Return New List(Of String) From {English.TRFIX_EL_NAME_TRAPEZ_S, English.TRFIX_EL_NAME_TRAPEZ_LANG}
            End Get
        End Property
        ''' <summary>
        ''' p_Dachzeichung must be a Dachzeichnung, otherwise CType throws InvalidCastException.
        ''' Items are added in the order fastener (with rails), end clamps, middle clamps, all
        ''' carrying the drawing's ID; without a BedarfsListe the list stays empty.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            Dim l_liste As New List(Of IBillOfMaterialsItem)
            'das Extension Modell enthaelt bereits alle passenden Werte, da deren Berechnung sehr aufwändig ist, muss mit diesen gearbeitet werden.
            Dim l_dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim l_dzItem As BedarfsListe = l_dz.BedarfsListe
            If l_dzItem IsNot Nothing Then
                'wenn in der DZ die Bedarfsliste noch nicht berechnet wurde, erfolgt auch hier keine Berechnung.
                Dim l_Artikel As Galnelio.Artikel.Artikel = Nothing
                If Me.Befestigungsmittel IsNot Nothing Then
                    If Me.Befestigungsmittel.istTRFixS() Then
                        ' For fasteners where istTRFixS() is true the quantity is halved, and "/"
                        ' in Visual Basic does not truncate, so 40 gives 20 and 41 gives 20.5; no
                        ' rail items are added in this branch.
                        l_liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_dzItem.AnzahlBefestigungsmittel_St / 2), 1D, Me.Befestigungsmittel, l_dz.ID))

                    Else
                        ' Any other fastener is listed at its full count, and rails are then added
                        ' from ListeQuerMontageSchienen.
                        l_liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_dzItem.AnzahlBefestigungsmittel_St), 1D, Me.Befestigungsmittel, l_dz.ID))
                        ' The rail type comes from the database entry for TRfixDachanker.First,
                        ' not from Me.Schienentyp, so the rails listed do not follow the
                        ' configured rail type.
                        getSchienen(l_liste, l_dzItem.ListeQuerMontageSchienen, ModDatenbankZenlalio.getDatabaseSchieneZenlalio(TRfixDachanker.First).Schienentyp, Schienenlaenge_mm, Klemmsystem, l_dz.ID, True, False, 0)
                    End If
                End If
                ' End and middle clamps are omitted from the list when getEndKlemme or
                ' getMittelKlemme returns Nothing for the module.
                l_Artikel = getEndKlemme(Modul)
                If l_Artikel IsNot Nothing Then l_liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_dzItem.AnzahlEndklemmen_St), 1D, l_Artikel, l_dz.ID))
                l_Artikel = getMittelKlemme(Modul)
                If l_Artikel IsNot Nothing Then l_liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_dzItem.AnzahlMittelklemmen_St), 1D, l_Artikel, l_dz.ID))
            End If

            Return l_liste
        End Function
        ''' <summary>
        ''' Yields 0 when no fastener is set, when it has no entry for the material, or when that
        ''' entry's Werte is empty. Otherwise the table is read with roof pitch, the upright module
        ''' height (True, whatever the layout), wind pressure and material thickness; snow load is
        ''' not an input. The result passes through Double before returning as Decimal.
        ''' </summary>
        Public Overrides Function getHakenProQm(p_MaterialArt As Materialart) As Decimal
            Dim l_Ret As Double = 0
            If Me.Befestigungsmittel IsNot Nothing Then
                If Me.Befestigungsmittel(p_MaterialArt) IsNot Nothing _
                AndAlso Me.Befestigungsmittel(p_MaterialArt).Werte IsNot Nothing _
                AndAlso Me.Befestigungsmittel(p_MaterialArt).Werte.Count > 0 Then
                    l_Ret = CDbl(Me.Befestigungsmittel(p_MaterialArt).getTabellenwert(Me.Dachneigung_Grad, _
                                                                                    Me.getModulHoehe_m(True), _
                                                                                    Me.Winddruck_kN_pro_m2, _
                                                                                    CDec(Me.MaterialDicke_mm))) ' ... Höhe Modul, Dachneigung und Belastung
                End If
            End If
            Return CDec(l_Ret)
        End Function

        ''' <summary>
        ''' Module width for the orientation times 0.3, as Double; a 1.0 m wide module gives 0.3.
        ''' </summary>
        Private Function getAuskragung_m(p_Hochkant As Boolean) As Double
            Return CDbl(Me.getModulBreite_m(p_Hochkant)) * 0.3
        End Function
        ''' <summary>
        ''' Goes through the copy constructor, so the copy shares the Schienentyp and
        ''' Dachkonstruktion objects with the source.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New TRfixEinlagigTrapez(Me)
        End Function
#Region "Serialisation"
        ''' <summary>
        ''' Handles the three elements WriteXml writes itself and hands every other element to the
        ''' base class, returning its result.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim l_Result As Boolean = True
            Select Case p_reader.LocalName
                Case "TrapezAktiv"
                    m_TrapezAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case "Dachkonstruktion"
                    Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                    Me.Dachkonstruktion.ReadXml(p_reader)
                Case "Schienentyp"
                    Dim l_name As String = p_reader.GetAttribute("type")
                    ' The "type" attribute holds the assembly-qualified name written by WriteXml,
                    ' which Type.GetType can resolve from any loaded assembly.
                    Dim l_type As Type = Type.GetType(l_name)
                    ' An unknown class is logged and the element skipped, and True is returned, so
                    ' Schienentyp keeps its previous value.
                    If l_type Is Nothing Then
                        Trace.TraceError("Klasse " & l_name & " wurde nicht gefunden")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.Zenlalio.Typ.Schienentyp).IsAssignableFrom(l_type) Then
                        Trace.TraceError("Klasse " & l_name & " ist kein Schienentyp")
                        Throw New InvalidCastException("Klasse " & l_name & " ist kein Schienentyp")
                    End If
                    ' CreateInstance calls the public parameterless constructor, so a rail type
                    ' without one throws here; the new object then reads the rest of the element
                    ' from the reader's current position.
                    Dim l_Schienentyp As Global.Zenlalio.Typ.Schienentyp = CType(l_type.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Zenlalio.Typ.Schienentyp)
                    Me.Schienentyp = l_Schienentyp
                    Me.Schienentyp.ReadXml(p_reader)
                Case Else
                    l_Result = MyBase.ReadXmlSelect(p_reader)
            End Select
            Return l_Result

        End Function
        ''' <summary>
        ''' Writes the base content first, then Schienentyp with its runtime class name,
        ''' Dachkonstruktion, and always TrapezAktiv; elements for objects that are Nothing are left
        ''' out, so reading keeps whatever values the instance already had.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)
            If Me.Schienentyp IsNot Nothing Then
                writer.WriteStartElement("Schienentyp")
                writer.WriteAttributeString("type", Me.Schienentyp.GetType().AssemblyQualifiedName)
                Me.Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("TrapezAktiv", XmlConvert.ToString(m_TrapezAktiv))
        End Sub

#End Region

#Region "Overridden Operator"
        ''' <summary>
        ''' Runs the base comparison first; if p1 is not a TRfixEinlagigTrapez the base result alone
        ''' decides. After that only Schienentyp, Dachkonstruktion and TrapezAktiv are compared.
        ''' </summary>
        Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean
            If Not BasisGestellZenlalio.Equals(p1, p2) Then
                Return False
            End If
            If Not TypeOf p1 Is TRfixEinlagigTrapez Then
                Return True
            End If

            Dim c1 As TRfixEinlagigTrapez = CType(p1, TRfixEinlagigTrapez)
            Dim c2 As TRfixEinlagigTrapez = CType(p2, TRfixEinlagigTrapez)

            If Not Global.Zenlalio.Typ.Schienentyp.Equals(c1.Schienentyp, c2.Schienentyp) Then Return False
            If Not Galnelio.Typ.Base.Equals(c1.Dachkonstruktion, c2.Dachkonstruktion) Then Return False
            If c1.TrapezAktiv <> c2.TrapezAktiv Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Sends instance comparison to the shared overload with Me as p1, so the type check there
        ''' always applies to this object.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

#End Region
#End Region
        ' Aus den Aufrufern: ob die Module quer verlegt werden, gehalten wie gesetzt.
        Public Property Querverlegung As Boolean

    End Class

End Namespace
