#Region "Imports"
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Artikel
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Serialisation.Serialisation
Imports System.Xml.Schema

Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Sprache
Imports Galnelio.Helper.Mathematik.Mathematik
#End Region

Namespace PVscout.Gestellsystem.SelraRio
    ''' <summary>
    ''' Base for the mounting systems of this family. It holds module, wind pressure, ground snow
    ''' load and roof pitch, and supplies default dimensions, XML reading and writing, and equality.
    ''' Subclasses supply field limits, spacing, mounting options, Copy and IModulfeld.
    ''' </summary>
    Public MustInherit Class BasisGestellSelraRio
        Implements IGestellsystem
        Implements IXmlSerializable
        Implements IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub


        ''' <summary>
        ''' These element and attribute names are the stored XML format. Renaming one means values
        ''' in files written earlier are no longer read.
        ''' </summary>
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        ''' <summary>
        ''' Breite der Befestigungsmittels in m.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D

        ''' <summary>
        ''' Höhe der Befestigungsmittels in m.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D

        ''' <summary>
        ''' Der Mindestabstand zwischen zwei Befestigungspunkten in m.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D


        Private m_Modul As Galnelio.Artikel.PVModul
        Public Overridable Property Modul() As Galnelio.Artikel.PVModul
            Get
                Return Me.m_Modul
            End Get
            Set(ByVal value As Galnelio.Artikel.PVModul)
                Me.m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            Me.Modul = p_PVModul
        End Sub

        ''' <summary>
        ''' Der anzunehmende Druck durch Wind in kN pro m Quadrat.
        ''' </summary>
        Private m_Winddruck_kN_pro_m2 As Decimal
        Public Property Winddruck_kN_pro_m2() As Decimal
            Get
                Return Me.m_Winddruck_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                Me.m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        ''' <summary>
        ''' Die Last durch Schnee auf Höhe Boden in kN pro m Quadrat.
        ''' </summary>
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Public Property SchneelastAmBoden_kN_pro_m2() As Decimal
            Get
                Return Me.m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                Me.m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Private m_Dachneigung_Grad As Decimal
        Public Property Dachneigung_Grad() As Decimal
            Get
                Return Me.m_Dachneigung_Grad
            End Get
            Set(ByVal value As Decimal)
                Me.m_Dachneigung_Grad = value
            End Set
        End Property

        Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, _
                       ByVal p_Winddruck_kN_pro_m2 As Decimal, _
                       ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                       ByVal p_Dachneigung_Grad As Decimal)

            ' Constructing an instance can replace the given module and show a message box,
            ' because the check runs with warnings on. Modul is Overridable, so an override in a
            ' derived class runs here before that class's own constructor body.
            Me.Modul = pruefeObPvModulMoeglichUndGibPassendesZurueck(p_Modul)
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
        End Sub

        ''' <summary>
        ''' Gibt die Höhe des Moduls zurück. Ist die hochkant montiert wird die Breite zurück gegeben.
        ''' </summary>
        ''' <param name="p_Hochkant">Sind die Module hochkant montiert.</param>
        ''' <returns>Die Modulhöhe in m.</returns>
        Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            ' With no module, both dimensions are 0, so ModulAbmessungEffektiv_m gives an empty
            ' size.
            If Me.Modul Is Nothing Then
                Return 0D
            End If

            ' Portrait swaps the sides. For a 1650 x 992 mm module, the height is 1.65 m in
            ' portrait and 0.992 m otherwise.
            If p_Hochkant Then
                Return Me.Modul.Laenge_mm / 1000D
            End If

            Return Me.Modul.Breite_mm / 1000D
        End Function

        ''' <summary>
        ''' Gibt die Breite des Moduls zurück. Ist die hochkant montiert wird die Länge zurück gegeben.
        ''' </summary>
        ''' <param name="p_Hochkant">Sind die Module hochkant montiert.</param>
        ''' <returns>Die Modulbreite in m.</returns>
        Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then
                Return 0D
            End If

            ' Mirrors getModulHoehe_m. For 1650 x 992 mm, the width is 0.992 m in portrait and
            ' 1.65 m otherwise.
            If p_Hochkant Then
                Return Me.Modul.Breite_mm / 1000D
            End If

            Return Me.Modul.Laenge_mm / 1000D
        End Function

        ''' <summary>
        ''' Erstellt die Stückliste des Gestellsystems.
        ''' </summary>
        ''' <param name="p_Dachzeichung">Der Pointer auf die Dachzeichnung.</param>
        ''' <returns>Die Stückliste.</returns>
        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste
            ' p_Dachzeichung must be a non-Nothing Dachzeichnung; otherwise the conversion or the
            ' BedarfsListe access throws. The base list is always empty, with or without a
            ' BedarfsListe.
            Dim l_rtn As New List(Of IBillOfMaterialsItem)
            Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung

            Dim l_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichnung.BedarfsListe
            If l_Bedarfsliste Is Nothing Then
                Return l_rtn
            End If

            Return l_rtn
        End Function


#Region "Modul"
        ''' <summary>
        ''' Returns Nothing if no module is given or the module database is Nothing or empty. A
        ''' module that bfb resolves is returned unchanged. Otherwise it falls back to the default
        ''' module if that module's Artikelnummer is a key of getZuordnungStuetze, else to the first
        ''' key found in the database. If no key is found, the unsupported module is returned as
        ''' given.
        ''' </summary>
        Public Shared Function pruefeObPvModulMoeglichUndGibPassendesZurueck(ByVal p_gewaehltesModul As Galnelio.Artikel.PVModul, Optional ByVal p_WarnungAusgeben As Boolean = True) As Galnelio.Artikel.PVModul
            Dim l_gewaehltesModul As Galnelio.Artikel.PVModul = Nothing
            Try
                l_gewaehltesModul = p_gewaehltesModul

                Dim l_ModulDatenbank As List(Of Galnelio.Artikel.PVModul) = ModPVscout.getPVModulDatabase()

                If Not l_gewaehltesModul Is Nothing AndAlso _
                   (Not l_ModulDatenbank Is Nothing AndAlso l_ModulDatenbank.Count <> 0) Then

                    If ModDatenbankSelraRio.getStuetzeZuPvModul(l_gewaehltesModul) Is Nothing Then
                        If p_WarnungAusgeben = True Then
                            ModMsgBox.MsgBox(Sprache.Sprache.getText("KeinSelraRioModulGewaehlt"), MsgBoxStyle.Information, "", 0UI, 0US, 0)
                        End If

                        If ModDatenbankSelraRio.getZuordnungStuetze().ContainsKey(ModPVscout.getDefaultPVModul().Artikelnummer) = True Then
                            l_gewaehltesModul = ModPVscout.getDefaultPVModul()
                        Else
                            For Each l_Artikel As String In ModDatenbankSelraRio.getZuordnungStuetze.Keys
                                If Not ModPVscout.getPVModulAusDB(l_Artikel) Is Nothing Then
                                    l_gewaehltesModul = ModPVscout.getPVModulAusDB(l_Artikel)
                                    If p_WarnungAusgeben = True Then
                                        ' Called only when warnings are on, and only on this
                                        ' branch, not when the default module is chosen.
                                        ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, l_gewaehltesModul)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Else
                    Return Nothing
                End If


            Catch ex As Exception
                ' Exceptions are logged and swallowed. The caller gets whatever module was held at
                ' that point, either the input or a replacement already chosen.
                Console.WriteLine("SelraRio.pruefeObPvModulMoeglichUndGibPassendesZurueck():")
                Console.WriteLine(ex.StackTrace)
                Console.WriteLine(ex.Message)
            End Try

            Return l_gewaehltesModul
        End Function

#End Region

        ''' <summary>
        ''' Gibt das minimale Set des äußeren Felds des Gestellsystems zurück. Muss in der Klasse direkt überschrieben werden.
        ''' </summary>
        ''' <returns>Das minimale äußere Feld.</returns>
        Public MustOverride ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

        ''' <summary>
        ''' Gibt die maximale Größe des äußeren Felds des Gestellsystems zurück. Muss in der Klasse direkt überschrieben werden.
        ''' </summary>
        ''' <returns>Das maximale äußere Feld.</returns>
        Public MustOverride ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m

        ''' <summary>
        ''' Fügt die Module in dem äußeren Feld hinzu. Mapped eine Liste von Beschreibungen der einzelnden Objekte im äußeren Feld.
        ''' </summary>
        ''' <param name="addModulparameter">Die Parameter (Mapping, Kante, die das innere Feld nicht mehr berühren darf).</param>
        ''' <param name="roofElemente">Die Liste der Roofelemente.</param>
        ''' <returns>True, wenn die Methode aufgrund fehlerhaftem Eingabeparameter nicht funktioniert haben sollte.</returns>
        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            ' The base places nothing and reports no input error.
            Return False
        End Function


        ''' <summary>
        ''' Gibt den Abstand von Modulschwerpunkt zu Modulschwerpunkt in m zurück, vertikal zueinander. Wichtig ist: 
        ''' Dieser Wert gibt diesen abstand vor. Je nach Gestellsystem kann der Montagerabstand zwischen den Modulen von diesem
        ''' Wert abweichen. Das jeweilige Gestellsystem muss diese besonderheit richtig behandeln.
        ''' </summary>
        ''' <returns>Der Abstand von Modulschwerpunkt zu Modulschwerpunkt in m.</returns>
        Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m

        ''' <summary>
        ''' Gibt den Abstand von Modulschwerpunkt zu Modulschwerpunkt in m zurück, horizontal zueinander. Wichtig ist: 
        ''' Dieser Wert gibt diesen abstand vor. Je nach Gestellsystem kann der Montagerabstand zwischen den Modulen von diesem
        ''' Wert abweichen. Das jeweilige Gestellsystem muss diese besonderheit richtig behandeln.
        ''' </summary>
        ''' <returns>Der Abstand von Modulschwerpunkt zu Modulschwerpunkt in m.</returns>
        Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

        ''' <summary>
        ''' Gibt zurück, ob die Hochkantmontage möglich ist.
        ''' </summary>
        ''' <param name="p_Dachkonstruktion">Das Dach.</param>
        ''' <returns>True, wenn die Hochkantmontage möglich ist.</returns>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich

        ''' <summary>
        ''' Gibt zurück, ob die Quermontage möglich ist.
        ''' </summary>
        ''' <param name="p_Dachkonstruktion">Das Dach.</param>
        ''' <returns>True, wenn die Quermontage möglich ist.</returns>
        Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich

        ''' <summary>
        ''' Ist das effektiv verwendete Modul. Dieses kann von dem vom Benutzer ausgewählten Modul leicht abweichen.
        ''' </summary>
        ''' <param name="p_Hochkant">Sind die Module hochkant montiert.</param>
        ''' <returns>Das Modul.</returns>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Decimal metres become Single here. Width comes from getModulBreite_m and height
                ' from getModulHoehe_m, so overrides of those flow through.
                Dim l_rtn As New SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant))

                Return l_rtn
            End Get
        End Property

        ''' <summary>
        ''' Ist die Größe des Befestigungsmittels aus der Datenbank. Diese entspricht nicht der Größe für die
        ''' Schenkelabstandsberechnung
        ''' </summary>
        ''' <returns>Die Größe des Modulbefestigungsmittels.</returns>
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Matches c_BEFESTIGUNGSSMITTEL_BREITE_M and c_BEFESTIGUNGSSMITTEL_HOEHE_M only by
                ' value. Changing those constants does not change this size.
                Dim l_rtn As New SizeF(0.1F, 0.1F)

                Return l_rtn
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Mindestabstand zwischen zwei Befestigungspunkten zurück.
        ''' </summary>
        ''' <returns>Der Mindestabstand zwischen zwei Befestigungspunkten in m.</returns>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' Horizontal and vertical share the one 0.33 m constant.
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Mindestabstand zwischen zwei Befestigungspunkten zurück.
        ''' </summary>
        ''' <returns>Der Mindestabstand zwischen zwei Befestigungspunkten in m.</returns>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Aufständerungswinkel in Grad zurück. Wird vom Gestellsystem korrekt und autark vergeben.
        ''' </summary>
        ''' <returns>Der Aufständerungswinkel in Grad.</returns>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                Return 0D
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                If Me.Modul Is Nothing Then Return 0
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary>
        ''' Gibt einen Abstand von Modulspitze zu Modulspitze in m zurück. Zur Verschattungsberechnung.
        ''' </summary>
        ''' <param name="p_Hochkant">Sind die Module hochkant montiert.</param>
        ''' <returns>Der Abstand in m.</returns>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' Tip-to-tip distance equals the effective module height with no gap added. For a
                ' 992 mm module mounted landscape this is about 0.992 m.
                Return ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        ''' <summary>
        ''' Kopiert diese Objekt.
        ''' </summary>
        ''' <returns>Das neue Objekt.</returns>
        Public MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy


#Region "Serialisation"

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest ein Objekt aus einen Xml Leser.
        ''' </summary>
        ''' <param name="reader">Der Xml Leser.</param>
        Public Overridable Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                Dim l_elementName As String

                ' An empty element is consumed so the reader stands after it, and all values keep
                ' their defaults.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()

                    Exit Sub
                End If

                l_elementName = reader.LocalName
                reader.ReadStartElement(l_elementName)
                ' Ends at the first end tag with the outer element's local name. A nested element
                ' with the same name ends the loop early.
                While Not (reader.LocalName = l_elementName And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        If (Not Me.ReadXmlSelect(reader)) Then
                            ' An element ReadXmlSelect does not claim moves on by a single Read.
                            ' Its children are therefore still visited and offered to
                            ' ReadXmlSelect.
                            reader.Read()
                        End If
                    ElseIf Not reader.Read Then
                        ' At the end of the input the method returns without reading an end tag.
                        Exit Sub
                    End If
                End While
                reader.ReadEndElement()

            Catch ex As Exception
                ' Errors, such as a value XmlConvert cannot parse, are swallowed. Values read
                ' before the error stay set, and the rest keep their previous values.
                Console.WriteLine(ex.Message & "    " & ":" & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Derived classes override this to read their own elements and call the base for the rest.
        ''' Returning True means the element was fully consumed. Returning True without advancing
        ''' the reader makes ReadXml see the same element again.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim l_elementname As String

            l_elementname = p_reader.LocalName

            Select Case l_elementname
                Case c_XML_ELEMENT_MODUL
                    ' The Typ attribute written by WriteXml is not used here; a PVModul is always
                    ' created. A module read from XML does not go through the check the
                    ' constructor applies.
                    Dim l_Modul As New Galnelio.Artikel.PVModul
                    l_Modul.ReadXml(p_reader)
                    Me.Modul = l_Modul

                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    ' XmlConvert parses culture-invariantly, e.g. "0.65", matching
                    ' XmlConvert.ToString in WriteXml.
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.ReadElementString)

                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.ReadElementString)

                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString)

                Case Else
                    Return False
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Schreibt ein Objekt als XML in einen Xml Writer.
        ''' </summary>
        ''' <param name="writer">Der Xml Writer.</param>
        Public Overridable Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            Dim l_localName As String

            ' Elements may come in any order when read, because ReadXmlSelect dispatches by name.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))

            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))

            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))

            ' With no module, no Modul element is written. Reading such XML leaves Modul at the
            ' value it had before.
            If Not Me.Modul Is Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                ' Stores the assembly-qualified type name of the module in the Typ attribute.
                l_localName = Me.Modul.GetType.AssemblyQualifiedName
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, l_localName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

#End Region

        Public Overrides Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals
            Return Equals(Me, other)
        End Function

        Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean
            Dim L1 As BasisGestellSelraRio
            Dim L2 As BasisGestellSelraRio

            ' This also covers both arguments being Nothing.
            If p1 Is p2 Then
                Return True
            End If

            If (p1 Is Nothing AndAlso Not p2 Is Nothing) OrElse _
                (Not p1 Is Nothing AndAlso p2 Is Nothing) Then
                Return False
            End If

            'Check for null and compare run-time types.
            If Not p1.GetType().Equals(p2.GetType()) Then
                ' Exact run-time types must match, so two different derived classes are never
                ' equal even with identical values.
                Return False
            End If

            If Not TypeOf p1 Is BasisGestellSelraRio Then
                Return True
            End If

            ' Only the four base values are compared. A derived class with its own settings must
            ' compare those itself.
            L1 = CType(p1, BasisGestellSelraRio)
            L2 = CType(p2, BasisGestellSelraRio)

            If (L1.Modul Is Nothing AndAlso Not L2.Modul Is Nothing) OrElse _
                (Not L1.Modul Is Nothing AndAlso L2.Modul Is Nothing) Then
                Return False
            End If

            If Not L1.Modul Is Nothing AndAlso Not L2.Modul Is Nothing AndAlso Not L1.Modul.Equals(L2.Modul) Then
                Return False
            End If

            ' Decimal compares by value, so 0.5 and 0.50 count as equal.
            If L1.Winddruck_kN_pro_m2 <> L2.Winddruck_kN_pro_m2 Then
                Return False
            End If

            If L1.SchneelastAmBoden_kN_pro_m2 <> L2.SchneelastAmBoden_kN_pro_m2 Then
                Return False
            End If

            If L1.Dachneigung_Grad <> L2.Dachneigung_Grad Then
                Return False
            End If

            Return True
        End Function

        Public Overridable Function addModul(ByVal p_richtung As Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            ' The base adds no modules and returns False.
            Return False
        End Function

        Public MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld
    End Class
End Namespace
