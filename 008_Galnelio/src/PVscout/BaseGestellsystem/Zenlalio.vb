' Wraps one mounting-frame variant of the Zenlalio family behind the shared frame-system base
' class, so the rest of the program can ask for rail types, clamps, tilt angles and
' bill-of-materials items without knowing which variant is active. The variant lives in the base
' field m_IGestellsystem. It is set either by the long erzeugeIGestellsystem factory, which picks
' a variant class from a type code and hands it the load, site and part data, or by the overload
' that takes a ready-made variant. The technical getters type-test the variant and read a field
' specific to that variant, returning Nothing, 0 or 10 when the variant lacks it. Members that go
' through IGestellSys create a single-layer default variant on first use, while those that read
' IGestellsystem directly leave an unset variant unset. The public berechneStueckliste overloads
' find one roof drawing by ID and pass it to a private overload that appends the drawing's part
' list to a bill.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Auslegung
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Lastberechnung
Imports Galnelio.Statik
Imports Galnelio.Standort.Typ
Imports Galnelio.Stueckliste

Namespace PVscout.BaseGestellsystem
    Public Class Zenlalio
        Inherits Global.PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

#Region "Serialisierung"

        ''' <summary>
        ''' Consumes this object's element and every child element without keeping any value, so
        ''' deserialising leaves the variant as the constructor set it. Exceptions from the reader
        ''' are caught and discarded, so a malformed element ends the read with no error and with
        ''' the reader wherever it stopped.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                If reader.IsEmptyElement Then
                    ' An empty element has no content or end tag, so reading it in one step is the
                    ' whole job; the returned text is discarded.
                    reader.ReadElementString()
                    Return
                End If

                ' The start tag's name is kept so the loop can recognise its own closing tag.
                Dim startElement As String = reader.LocalName
                reader.ReadStartElement(startElement)

                ' Child elements are consumed whole in one step, while text, whitespace and
                ' comment nodes are stepped over one node at a time.
                Do While Not (reader.LocalName = startElement And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case Else
                                ' An empty child such as a self-closing tag has no end tag, so a
                                ' single Read moves past it; a child with text content is read
                                ' through its end tag by ReadElementString.
                                If reader.IsEmptyElement Then
                                    reader.Read()
                                Else
                                    reader.ReadElementString()
                                End If
                        End Select
                    ElseIf Not reader.Read() Then
                        ' Read returning False means the stream ended before the closing tag, so
                        ' the method leaves without calling ReadEndElement.
                        Return
                    End If
                Loop

                ' Moves past the closing tag so the caller's reader stands on whatever follows
                ' this element.
                reader.ReadEndElement()
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        End Sub

#End Region

        ''' <summary>
        ''' Returns only the type of the settings control for this system; creating the control is
        ''' left to whoever reads the property.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
            Get
                Return GetType(Global.Zenlalio.GUI.UserGestellsystem)
            End Get
        End Property

        ''' <summary>
        ''' Passes the manufacturer enum member's name as the manufacturer string, so the default
        ''' and the explicit constructor end in the same base constructor.
        ''' </summary>
        Public Sub New()
            Me.New(PVscout.Gestellsystem.Hersteller.Zenlalio.ToString())
        End Sub

        Public Sub New(ByVal p_GestellsystemHersteller As String)
            MyBase.New(p_GestellsystemHersteller)
        End Sub

#Region "Vergleich"

        ''' <summary>
        ''' Delegates to the shared overload so instance and shared comparisons follow one rule.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        ''' <summary>
        ''' The checks run in order: the same reference is equal, Nothing on either side is unequal,
        ''' and differing runtime types are unequal, so a Zenlalio never equals an instance of a
        ''' derived class. Only after that are the two variants compared with Object.Equals, which
        ''' defers to the variant's own Equals.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If objA Is objB Then
                Return True
            End If
            If objA Is Nothing Then
                Return False
            End If
            If objB Is Nothing Then
                Return False
            End If
            If objA.GetType() IsNot objB.GetType() Then
                Return False
            End If
            ' Reached only for two non-Zenlalio objects of the same type, which fall back to their
            ' own equality.
            If Not TypeOf objA Is Zenlalio Then
                Return Object.Equals(objA, objB)
            End If

            Dim zenlalioA As Zenlalio = CType(objA, Zenlalio)
            Dim zenlalioB As Zenlalio = CType(objB, Zenlalio)
            ' This reads IGestellsystem rather than IGestellSys, so the comparison never creates a
            ' default variant. Two unset variants count as equal.
            Return Object.Equals(zenlalioA.IGestellsystem, zenlalioB.IGestellsystem)
        End Function

        ''' <summary>
        ''' A constant hash keeps GetHashCode consistent with Equals whatever the variants contain,
        ''' because equal objects always yield the same value. The cost is that every instance lands
        ''' in one bucket in hash-based collections.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 4711
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Lazily creates a single-layer variant when none is set and writes it into the base
        ''' field, so this property and every member built on it see a variant afterwards. Example:
        ''' on a freshly constructed object, istEinlagig calls this, gets the new Einlagig and
        ''' returns True, and from then on Modultraeger reads that variant's rail type instead of
        ''' returning Nothing.
        ''' </summary>
        Public ReadOnly Property IGestellSys() As Gestellsystem.Zenlalio.BasisGestellZenlalio
            Get
                If Me.IGestellsystem Is Nothing Then
                    Me.m_IGestellsystem = New Gestellsystem.Zenlalio.Einlagig()
                End If

                Return Me.IGestellsystem
            End Get
        End Property

#Region "Zubehör"
        ''' <summary>
        ''' This property, Holzschraube and HolzschraubeAktiv all go through IGestellSys, so reading
        ''' any of them creates the default variant when none is set. Dachhaken maps to the
        ''' variant's Befestigungsmittel.
        ''' </summary>
        Public ReadOnly Property Dachhaken() As Global.Zenlalio.Artikel.Haken
            Get
                Return Me.IGestellSys.Befestigungsmittel
            End Get
        End Property

        Public ReadOnly Property Holzschraube() As Global.Zenlalio.Artikel.Schraube
            Get
                Return Me.IGestellSys.Holzschraube
            End Get
        End Property

        Public ReadOnly Property HolzschraubeAktiv() As Boolean
            Get
                Return Me.IGestellSys.HolzschraubeAktiv
            End Get
        End Property


#End Region

#Region "Technik"
        ''' <summary>
        ''' Reads IGestellsystem directly, so an unset variant yields Nothing without a default
        ''' being created. The single-layer and trapezoid variants expose one rail type, the
        ''' two-layer variant reports its module-carrier rail here and its base rail through
        ''' Grundtraeger, and the elevated variants fall through to Nothing.
        ''' </summary>
        Public ReadOnly Property Modultraeger() As Global.Zenlalio.Typ.Schienentyp
            Get
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.Einlagig Then
                    Dim tmpEinlagig As Gestellsystem.Zenlalio.Einlagig
                    tmpEinlagig = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.Einlagig)
                    Return tmpEinlagig.Schienentyp

                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRfixEinlagigTrapez Then
                    Dim tmpEinlagigTRfixTrapez As Gestellsystem.Zenlalio.TRfixEinlagigTrapez
                    tmpEinlagigTRfixTrapez = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRfixEinlagigTrapez)
                    Return tmpEinlagigTRfixTrapez.Schienentyp

                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.Zweilagig Then
                    Dim tmpZweiLagig As Gestellsystem.Zenlalio.Zweilagig
                    tmpZweiLagig = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.Zweilagig)
                    Return tmpZweiLagig.ModulTraegerschienentyp
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Only the two-layer variant has a base rail under the module rails; every other variant,
        ''' and an unset one, gives Nothing.
        ''' </summary>
        Public ReadOnly Property Grundtraeger() As Global.Zenlalio.Typ.Schienentyp
            Get
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.Zweilagig Then
                    Dim tmp As Gestellsystem.Zenlalio.Zweilagig = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.Zweilagig)
                    Return tmp.GrundTraegerschienentyp
                Else
                    Return Nothing
                End If

            End Get
        End Property


        Public ReadOnly Property Modulklemmen() As Global.Zenlalio.Typ.Klemmsystem
            Get
                ' TypeOf is False for Nothing, so this test also covers an unset variant and
                ' returns Nothing instead of throwing.
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.BasisGestellZenlalio Then
                    Return CType(Me.IGestellsystem, Gestellsystem.Zenlalio.BasisGestellZenlalio).Klemmsystem
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Zero is returned both for an unset variant and for a variant outside
        ''' BasisGestellZenlalio, so callers cannot tell these apart from a stored length of 0 mm.
        ''' </summary>
        Public ReadOnly Property Schienenlaenge_mm() As Double
            Get
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.BasisGestellZenlalio Then
                    Return CType(Me.IGestellsystem, Gestellsystem.Zenlalio.BasisGestellZenlalio).Schienenlaenge_mm
                Else
                    Return 0
                End If
            End Get
        End Property
#End Region

#Region "OberBegriff"
        ''' <summary>
        ''' Only the four elevated variants carry a tilt angle; every other variant, and an unset
        ''' one, report 10 degrees. If the stored angle is fractional, Convert.ToInt32 rounds to the
        ''' nearest integer with ties to even, so 12.5 gives 12 and 13.5 gives 14.
        ''' </summary>
        Public ReadOnly Property Aufstaenderungswinkel() As Integer
            Get
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)
                    Return Convert.ToInt32(tmp.Aufstaenderungswinkel_Grad)
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung)
                    Return Convert.ToInt32(tmp.Aufstaenderungswinkel_Grad)
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung)
                    Return Convert.ToInt32(tmp.Aufstaenderungswinkel_Grad)
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung)
                    Return Convert.ToInt32(tmp.Aufstaenderungswinkel_Grad)
                Else
                    Return 10
                End If
            End Get
        End Property

        ''' <summary>
        ''' The setter stores into m_Anstellwinkel_grad, but Get derives the value from the variant
        ''' through Aufstaenderungswinkel. Reading back after a set therefore returns the variant's
        ''' tilt, or 10 for a non-elevated variant, not the number that was set.
        ''' </summary>
        Public Property Anstellwinkel_grad() As Integer
            Set(ByVal value As Integer)
                m_Anstellwinkel_grad = value
            End Set
            Get
                Return Aufstaenderungswinkel
            End Get
        End Property
#End Region

#Region "UnterBegriffe"

        ''' <summary>
        ''' Uses the same four-way type test as Aufstaenderungswinkel, but falls back to 0 instead
        ''' of 10 and returns the value without conversion.
        ''' </summary>
        Public ReadOnly Property Sonneneinfallswinkel() As Integer
            Get
                If TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung)
                    Return tmp.Sonneneinfallswinkwel_Grad
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung)
                    Return tmp.Sonneneinfallswinkwel_Grad
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung)
                    Return tmp.Sonneneinfallswinkwel_Grad
                ElseIf TypeOf Me.IGestellsystem Is Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then
                    Dim tmp As Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung = CType(Me.IGestellsystem, Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung)
                    Return tmp.Sonneneinfallswinkwel_Grad
                Else
                    Return 0
                End If
            End Get
        End Property

#End Region

#End Region

#Region "Functions"


        ''' <summary>
        ''' Builds a new variant from the type code and replaces the current one. Each variant
        ''' constructor takes only the inputs it uses. The roof-rail variants get the roof
        ''' construction, the trapezoid flag and the roof covering or sheet-material data. The four
        ''' elevated variants get the site data (terrain category, wind and snow zones), tilt, sun
        ''' angle, shading angle, row spacing and the building-protection flag.
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem( _
                ByVal p_Art As Galnelio.Typ.Gestellsystem, _
                ByVal p_modul As Galnelio.Artikel.PVModul, _
                ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, _
                ByVal p_GelaendeKategorie As [Galnelio].Standort.Typ.Gelaendekategorie, _
                ByVal p_Windlastzone As [Galnelio].Standort.Typ.Windlastzone, _
                ByVal p_Schneelastzone As [Galnelio].Standort.Typ.Schneelastzone, _
                ByVal p_GelaendekategorieVerfeinerung As [Galnelio].Standort.Typ.GelaendekategorieVerfeinerung, _
                ByVal p_Neigung_Grad As Decimal, _
                ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                ByVal p_TrapezAktiv As Boolean, _
                ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, _
                ByVal p_ModultraegerSchiene As Global.Zenlalio.Typ.Schienentyp, _
                ByVal p_GrundtraegerSchiene As Global.Zenlalio.Typ.Schienentyp, _
                ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, _
                ByVal p_Sonneneinfallswinkel As Integer, ByVal p_GestellWinkel As Integer, _
                ByVal p_Verschattungswickel As Double, ByVal p_Reihenabstand_m As Double, _
                ByVal p_Bautenschutz As Boolean, _
                ByVal p_MaterialArt As Galnelio.Typ.Materialart, _
                ByVal p_MaterialDicke_mm As Double, ByVal p_Schienenlaenge_mm As Double, _
                ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)

            Dim tmp As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing

            ' A missing type code selects the single-layer variant, the same variant IGestellSys
            ' creates as its default.
            If p_Art Is Nothing OrElse p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG Then
                tmp = New Gestellsystem.Zenlalio.Einlagig(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_Klemmsystem, p_TrapezAktiv, p_Schienenlaenge_mm, p_Dacheindeckung, p_Dehnungsfuge)

            ElseIf p_Art Is Nothing OrElse p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_ZWEILAGIG Then
                tmp = New Gestellsystem.Zenlalio.Zweilagig(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Klemmsystem, p_ModultraegerSchiene, p_GrundtraegerSchiene, p_TrapezAktiv, p_Dachkonstruktion, p_Schienenlaenge_mm, p_Dacheindeckung, p_Dehnungsfuge)

            ElseIf p_Art Is Nothing OrElse p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG_TRAPEZ Then
                tmp = New Gestellsystem.Zenlalio.TRfixEinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_Klemmsystem, p_TrapezAktiv, p_MaterialArt, p_MaterialDicke_mm, p_Schienenlaenge_mm, p_Dehnungsfuge)

            ElseIf p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG Then
                ' The Süd and OstWest box variants receive the same argument list; only the class
                ' differs.
                tmp = New Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_GelaendeKategorie, _
                                                                p_Windlastzone, p_Schneelastzone, _
                                                                p_GelaendekategorieVerfeinerung, p_Neigung_Grad, _
                                                                p_Klemmsystem, p_GestellWinkel, p_Sonneneinfallswinkel, p_Verschattungswickel, p_Reihenabstand_m, p_Bautenschutz, p_Schienenlaenge_mm, p_Dehnungsfuge)

            ElseIf p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG_OSTWEST Then
                tmp = New Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_GelaendeKategorie, _
                                                                p_Windlastzone, p_Schneelastzone, _
                                                                p_GelaendekategorieVerfeinerung, p_Neigung_Grad, _
                                                                p_Klemmsystem, p_GestellWinkel, p_Sonneneinfallswinkel, p_Verschattungswickel, p_Reihenabstand_m, p_Bautenschutz, p_Schienenlaenge_mm, p_Dehnungsfuge)

            ElseIf p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG Then
                ' The Duo variants are built without p_Schienenlaenge_mm, so the rail length
                ' handed in is not passed on for them.
                tmp = New Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_GelaendeKategorie, _
                                                                p_Windlastzone, p_Schneelastzone, _
                                                                p_GelaendekategorieVerfeinerung, p_Neigung_Grad, _
                                                                p_Klemmsystem, p_GestellWinkel, p_Sonneneinfallswinkel, p_Verschattungswickel, p_Reihenabstand_m, p_Bautenschutz, p_Dehnungsfuge)

            ElseIf p_Art = Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG_OSTWEST Then
                tmp = New Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_GelaendeKategorie, _
                                                                p_Windlastzone, p_Schneelastzone, _
                                                                p_GelaendekategorieVerfeinerung, p_Neigung_Grad, _
                                                                p_Klemmsystem, p_GestellWinkel, p_Sonneneinfallswinkel, p_Verschattungswickel, p_Reihenabstand_m, p_Bautenschutz, p_Dehnungsfuge)
            End If

            ' If the code matched no branch, tmp is still Nothing and the current variant is
            ' cleared. The next IGestellSys read then creates a single-layer default, while
            ' Modultraeger and the other direct readers return their fallbacks.
            Me.m_IGestellsystem = tmp
        End Sub

        ''' <summary>
        ''' Stores the given variant as it is, Nothing included, without checking its class; the
        ''' type-tested getters then answer according to exactly this object.
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            Dim tmp As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
            Me.m_IGestellsystem = tmp
        End Sub


#Region "ICloneable"

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return Nothing
        End Function

#End Region
#Region "Stückliste"

        ''' <summary>
        ''' Looks up the roof drawing stored under p_DachID and hands it to the private overload.
        ''' The Hashtable key is the boxed Integer, so a drawing stored under, for example, a Long 5
        ''' is not found for ID 5, and the bill comes back unchanged.
        ''' </summary>
        Public Overrides Function berechneStueckliste( _
            ByRef r_DachDaten As System.Collections.Hashtable, _
            ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, _
            ByVal p_DachID As Integer, ByVal p_FeldID As Integer, _
            ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            Dim datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            If Not r_DachDaten Is Nothing Then
                If r_DachDaten.ContainsKey(p_DachID) Then
                    datenDachzeichnung = CType(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
                End If
            End If
            If Not datenDachzeichnung Is Nothing Then
                ' The private overload takes the bill ByVal, so when r_bill is Nothing, the new
                ' bill it creates reaches the caller only through this return value and not
                ' through the ByRef argument.
                berechneStueckliste = Me.berechneStueckliste(datenDachzeichnung, p_FeldID, r_bill)
            Else
                Return r_bill
            End If
        End Function


        Public Overrides Function berechneStueckliste( _
            ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
            ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, _
            ByVal p_DachID As Integer, ByVal p_FeldID As Integer, _
            ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the first drawing whose ID matches, so later drawings with the same ID are
        ''' ignored. An empty or Nothing list leaves the bill as it was passed in.
        ''' </summary>
        Public Overrides Function berechneStueckliste( _
            ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), _
            ByVal p_DachID As Integer, ByVal p_FeldID As Integer, _
            ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            Dim datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            If Not r_DachDaten Is Nothing Then
                Dim item As Galnelio.Dachzeichnung.Data.Dachzeichnung
                For Each item In r_DachDaten
                    If item.ID = p_DachID Then
                        datenDachzeichnung = item
                        Exit For
                    End If
                Next item
            End If
            If Not datenDachzeichnung Is Nothing Then
                berechneStueckliste = Me.berechneStueckliste(datenDachzeichnung, p_FeldID, r_bill)
            Else
                Return r_bill
            End If
        End Function

        ''' <summary>
        ''' Shared worker for the public overloads: it makes sure a bill exists, checks the
        ''' drawing's module, and then appends the part list. It returns early with the bill
        ''' unchanged (apart from possibly being newly created) when the module is not a
        ''' Galnelio.Artikel.PVModul or when no variant is set here.
        ''' </summary>
        Private Overloads Function berechneStueckliste( _
            ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
            ByVal p_FeldID As Integer, _
            ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' A Nothing bill is replaced by a new empty one, so this method never returns Nothing.
            If r_bill Is Nothing Then
                r_bill = New Galnelio.Stueckliste.BillOfMaterials
            End If

            Dim elemente As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' The module must be of the type Galnelio.Artikel.PVModul; a Nothing module also fails
            ' TypeOf and returns the bill unchanged.
            If TypeOf r_DatenDachzeichnung.PVModul Is [Galnelio].Artikel.PVModul Then
                Dim modul = CType(r_DatenDachzeichnung.PVModul, [Galnelio].Artikel.PVModul)
            Else
                Return r_bill
            End If


            ' The variant on this object only decides whether the step runs. The items come from
            ' the drawing's own Gestellsystem, which is asked for the part list of that same
            ' drawing.
            If Not Me.m_IGestellsystem Is Nothing Then
                elemente = r_DatenDachzeichnung.Gestellsystem.getStueckliste(r_DatenDachzeichnung)

                ' Every item must be a Galnelio.Stueckliste.BillOfMaterialsItem. Any other
                ' IBillOfMaterialsItem implementation makes CType throw InvalidCastException,
                ' which stops the loop after the earlier items were already added.
                For Each elem As [Interface].BillOfMaterials.IBillOfMaterialsItem In elemente
                    r_bill.addItem(CType(elem, Galnelio.Stueckliste.BillOfMaterialsItem))
                Next
            Else
                Return r_bill
            End If
            Return r_bill
        End Function
#End Region

        Public Overrides Sub berechneUndSetzeStatik()
        End Sub
#End Region


        ''' <summary>
        ''' Both branches return the same text, so the name depends neither on whether a variant is
        ''' set nor on which one it is.
        ''' </summary>
        Public Overrides ReadOnly Property GestellsystemName As String
            Get
                If Not Me.IGestellsystem Is Nothing Then
                    Return "Zenlalio TRfixSpeedClick"
                Else
                    Return "Zenlalio TRfixSpeedClick"
                End If
            End Get
        End Property

#Region "Overrides"
        Public Overrides Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
            Dim AbstandPVModuleHorizontal_mm As Single
            Return AbstandPVModuleHorizontal_mm
        End Function

        Public Overrides Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
            Dim AbstandPVModuleVertikal_mm As Single
            Return AbstandPVModuleVertikal_mm
        End Function

        Public Overrides Function getErrorTextKeyNeigung() As String
            Dim ErrorText As String = Nothing
            Return ErrorText
        End Function

        Public Overrides Function getIllu() As System.Drawing.Bitmap
            Dim Illu As System.Drawing.Bitmap = Nothing
            Return Illu
        End Function

        Public Overrides Function getMaxDachNeigung_Grad() As Integer
            Dim neigungMax As Integer


            Return neigungMax
        End Function

        Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer
            Dim nochSpringen As Integer

            Return nochSpringen
        End Function

        Public Overrides Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
            Dim neigungMin As Integer

            Return neigungMin
        End Function

        ''' <summary>
        ''' Only the two Süd elevated variants count; the OstWest variants answer False here and are
        ''' detected through istAufstaenderungOstWestBox and istAufstaenderungOstWestDuo. Because
        ''' the call goes through IGestellSys, it creates the single-layer default when no variant
        ''' is set, and that default answers False.
        ''' </summary>
        Public Overrides Function istAufstaenderung() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung OrElse TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Uses exact equality, so a Duo Süd variant at, for example, 15 degrees answers False both
        ''' here and in istAufstaenderungDuo18.
        ''' </summary>
        Public Function istAufstaenderungDuo10() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung AndAlso CType(IGestellSys, Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Aufstaenderungswinkel_Grad = 10 Then

                Return True
            End If

            Return False

        End Function
        Public Function istAufstaenderungDuo18() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung AndAlso CType(IGestellSys, Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Aufstaenderungswinkel_Grad = 18 Then

                Return True
            End If

            Return False

        End Function
        ''' <summary>
        ''' Matches only the Süd box variant; the OstWest box variant has its own test below.
        ''' </summary>
        Public Function istAufstaenderungBox() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then

                Return True
            End If

            Return False
        End Function
        ''' <summary>
        ''' Like the other variant tests, this goes through IGestellSys and may create the
        ''' single-layer default, which answers False.
        ''' </summary>
        Public Function istAufstaenderungOstWestBox() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then

                Return True
            End If

            Return False

        End Function
        Public Function istAufstaenderungOstWestDuo() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then

                Return True
            End If

            Return False

        End Function
        Public Function istTRfixL() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRfixEinlagigTrapez AndAlso CType(Me.IGestellSys, Gestellsystem.Zenlalio.TRfixEinlagigTrapez).IstTRfixS = True Then

                Return True
            End If
            Return False
        End Function

        Public Function istTRfixS() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.TRfixEinlagigTrapez AndAlso Not CType(Me.IGestellSys, Gestellsystem.Zenlalio.TRfixEinlagigTrapez).IstTRfixS Then

                Return True
            End If
            Return False
        End Function


        ''' <summary>
        ''' Always False, whichever variant is set.
        ''' </summary>
        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
            Return False
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
            Dim wichtig As Boolean
            Return wichtig
        End Function

        ''' <summary>
        ''' TypeOf matches Einlagig and any class derived from it. Because IGestellSys fills in a
        ''' single-layer default, a fresh object answers True here.
        ''' </summary>
        Public Overrides Function istEinlagig() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.Einlagig Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function istEinlege() As Boolean
            Return False
        End Function

        Public Overrides Function istHochkantMontageZulaessig() As Boolean
            Dim hochkantMontage As Boolean


            Return hochkantMontage
        End Function

        Public Overrides Function istIndach() As Boolean
            Return False
        End Function

        Public Overrides Function istQuerMontageZulaessig() As Boolean
            Dim querMontage As Boolean


            Return querMontage
        End Function

        ''' <summary>
        ''' With the default created by IGestellSys, this answers False until erzeugeIGestellsystem
        ''' installs a two-layer variant.
        ''' </summary>
        Public Overrides Function istZweilagig() As Boolean
            If TypeOf Me.IGestellSys Is Gestellsystem.Zenlalio.Zweilagig Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
        End Sub
#End Region

        ' Aus den Aufrufern (Bildschirm Zenlalio): der gewählte Reihenabstand in mm, gehalten wie gesetzt.
        Public Property Abstand As Double

    End Class
End Namespace
