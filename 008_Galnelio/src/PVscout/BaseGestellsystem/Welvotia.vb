' Wraps a Garleren mounting system behind the roof-drawing mounting-system base class, and exposes
' its settings as pass-through properties. The wrapped system lives in the inherited
' m_IGestellsystem field. erzeugeIGestellsystem replaces it, and GarlerenGestell creates a default
' one on first access, so every proxy read or write goes through that one instance. Two public
' berechneStueckliste overloads find the roof drawing by ID in different containers, then share a
' private overload that appends the drawing's parts to the bill. Equality compares the wrapped
' systems, and setzeParameter splits screen inputs between local properties and the proxies.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Drawing
Imports Galnelio

Namespace PVscout.BaseGestellsystem
Public Class Welvotia
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

#Region "IXmlSerializable"

    ''' <summary>
    ''' Reads no data into the object. It consumes the wrapper element and skips every child, so the
    ''' reader ends positioned after this element's end tag.
    ''' </summary>
    Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
        Try
            ' A self-closing element has no end tag, so ReadElementString consumes it whole and
            ' the loop below must not run.
            If reader.IsEmptyElement Then
                ' Empty Element no Data so read next...
                reader.ReadElementString()
                Return
            End If

            ' The wrapper's name is kept so the loop can recognise its own end tag and not the end
            ' tag of a child with another name.
            Dim n_elementName As String = reader.LocalName
            reader.ReadStartElement(n_elementName)

            While Not (reader.LocalName = n_elementName And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        ' No child element is recognised, so each one is consumed and discarded
                        ' whatever its name.
                        Case Else
                            ' An empty child only needs Read. ReadElementString accepts only text
                            ' content, so a child holding nested elements raises XmlException,
                            ' which the Catch below absorbs.
                            If reader.IsEmptyElement Then
                                reader.Read()
                            Else
                                reader.ReadElementString()
                            End If
                    End Select
                Else
                    ' Read returns False at the end of the input, and the method then leaves
                    ' without calling ReadEndElement.
                    If Not reader.Read() Then
                        Return
                    End If
                End If
            End While

            ' Consumes the wrapper's end tag that the loop stopped on.
            reader.ReadEndElement()

        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
    End Sub

#End Region

#Region "Eigene Funktionen"

    Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
        Get
            ' Returns the Type of the settings control paired with this system, not an instance of
            ' it.
            Return GetType(UserGestellsystemWelvotiaGarleren)
        End Get
    End Property

    ''' <summary>
    ''' The wrapped system stays unset until erzeugeIGestellsystem runs or GarlerenGestell is first
    ''' read.
    ''' </summary>
    Public Sub New()
        ' The default manufacturer is the name of the Welvotia enum member, passed as text to the
        ' base constructor.
        Me.New(PVscout.Gestellsystem.Hersteller.Welvotia.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)
    End Sub

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        ' Delegates to the shared overload, so both forms give the same answer.
        Return [Welvotia].Equals(Me, obj)
    End Function
    ''' <summary>
    ''' Types must match exactly, so an instance of a derived type never equals a Welvotia.
    ''' </summary>
    Public Overloads Shared Function Equals(objA As Object, objB As Object) As Boolean
        ' Worked cases: the same reference gives True. One Nothing gives False. A Welvotia
        ' compared with an instance of a subclass fails the exact GetType check and gives False.
        If objA Is objB Then
            Return True
        End If
        If objA Is Nothing OrElse objB Is Nothing Then
            Return False
        End If
        If Not objA.GetType Is objB.GetType Then
            Return False
        End If
        ' The shared method takes any Object, so two objects of the same non-Welvotia type fall
        ' back to the default equality.
        If Not TypeOf objA Is Welvotia Then
            Return Object.Equals(objA, objB)
        End If

        Dim gsysA As Welvotia = DirectCast(objA, Welvotia)
        Dim gsysB As Welvotia = DirectCast(objB, Welvotia)

        ' Object.Equals gives True when both wrapped systems are Nothing, and otherwise defers to
        ' the wrapped system's own Equals.
        Return System.Object.Equals(gsysA.IGestellsystem, gsysB.IGestellsystem)
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' A constant means any two objects that Equals accepts always get the same hash.
        Return 4711
    End Function

#Region "Proxy Gestellsystem Garleren"

    ''' <summary>
    ''' The proxy properties store nothing in this class. Values set here are lost when
    ''' erzeugeIGestellsystem builds a new Garleren, unless they are passed in again.
    ''' </summary>
    Public Property Verblechung() As Boolean
        Get
            ' Even reading a value through this getter sets m_IGestellsystem to a default Garleren
            ' when none is set, so a later Equals compares that Garleren and not Nothing.
            Return Me.GarlerenGestell.Verblechung
        End Get
        Set(value As Boolean)
            Me.GarlerenGestell.Verblechung = value
        End Set
    End Property
    Public Property Traufschuerze() As Global.Welvotia.Typ.Traufschuerze
        Get
            Return Me.GarlerenGestell.Traufschuerze
        End Get
        Set(value As Global.Welvotia.Typ.Traufschuerze)
            Me.GarlerenGestell.Traufschuerze = value
        End Set
    End Property
    Public Property Ziegelhoehe_mm() As Integer
        Get
            Return Me.GarlerenGestell.Ziegelhoehe_mm
        End Get
        Set(value As Integer)
            Me.GarlerenGestell.Ziegelhoehe_mm = value
        End Set
    End Property
    Public Property Zuschnitt() As Global.Welvotia.Typ.TraufSchuerzeZuschnitt
        Get
            Return Me.GarlerenGestell.Zuschnitt
        End Get
        Set(value As Global.Welvotia.Typ.TraufSchuerzeZuschnitt)
            Me.GarlerenGestell.Zuschnitt = value
        End Set
    End Property
    Public Property GlasDicke() As Global.Welvotia.Typ.Glasdicke
        Get
            Return Me.GarlerenGestell.GlasDicke
        End Get
        Set(value As Global.Welvotia.Typ.Glasdicke)
            Me.GarlerenGestell.GlasDicke = value
        End Set
    End Property
    Public Property GarlerenOberflaeche() As Global.Welvotia.Typ.GarlerenOberflaeche
        Get
            Return Me.GarlerenGestell.GarlerenOberflaeche
        End Get
        Set(value As Global.Welvotia.Typ.GarlerenOberflaeche)
            Me.GarlerenGestell.GarlerenOberflaeche = value
        End Set
    End Property
    Public Property ManuelleanzahlModulbuegel() As Boolean
        Get
            Return Me.GarlerenGestell.ManuelleanzahlModulbuegel
        End Get
        Set(value As Boolean)
            Me.GarlerenGestell.ManuelleanzahlModulbuegel = value
        End Set
    End Property
    Public Property AnzahlNormal() As Integer
        Get
            Return Me.GarlerenGestell.AnzahlNormal
        End Get
        Set(value As Integer)
            Me.GarlerenGestell.AnzahlNormal = value
        End Set
    End Property
    Public Property AnzahlRand() As Integer
        Get
            Return Me.GarlerenGestell.AnzahlRand
        End Get
        Set(value As Integer)
            Me.GarlerenGestell.AnzahlRand = value
        End Set
    End Property
    Public Property AnzahlEck() As Integer
        Get
            Return Me.GarlerenGestell.AnzahlEck
        End Get
        Set(value As Integer)
            Me.GarlerenGestell.AnzahlEck = value
        End Set
    End Property
    Public Property TraufschuerzeDoppelt() As Boolean
        Get
            Return Me.GarlerenGestell.TraufschuerzeDoppelt
        End Get
        Set(value As Boolean)
            Me.GarlerenGestell.TraufschuerzeDoppelt = value
        End Set
    End Property
    ''' <summary>
    ''' If no system is set, a default Garleren is created here, so every proxy property works before
    ''' erzeugeIGestellsystem runs. If a system of another type was adopted, the CType throws
    ''' InvalidCastException.
    ''' </summary>
    Public ReadOnly Property GarlerenGestell() As PVscout.Gestellsystem.Welvotia.Garleren
        Get
            If Me.IGestellsystem Is Nothing Then
                ' Writes the inherited backing field directly. The cast on the next line is then
                ' always applied to a Garleren that this getter created.
                Me.m_IGestellsystem = New PVscout.Gestellsystem.Welvotia.Garleren()
            End If
            Return CType(Me.IGestellsystem, PVscout.Gestellsystem.Welvotia.Garleren)
        End Get
    End Property
    Public Property LaengeModulOhneRahmen_mm() As Double
        Get
            Return Me.GarlerenGestell.LaengeModulOhneRahmen_mm
        End Get
        Set(value As Double)
            Me.GarlerenGestell.LaengeModulOhneRahmen_mm = value
        End Set
    End Property
    Public Property BreiteModulOhneRahmen_mm() As Double
        Get
            Return Me.GarlerenGestell.BreiteModulOhneRahmen_mm
        End Get
        Set(ByVal value As Double)
            Me.GarlerenGestell.BreiteModulOhneRahmen_mm = value
        End Set
    End Property
    Public Property GarlerenVarianteModulOhneRahmen() As String
        Get
            Return Me.GarlerenGestell.GarlerenVarianteModulOhneRahmen
        End Get
        Set(value As String)
            Me.GarlerenGestell.GarlerenVarianteModulOhneRahmen = value
        End Set
    End Property

    ''' <summary>
    ''' This always replaces the current system with a new Garleren built from the module, wind and
    ''' snow loads, roof pitch and settings.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_Modul As Galnelio.Artikel.PVModul _
                               , ByVal p_Winddruck_kN_pro_m2 As Decimal _
                               , ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal _
                               , ByVal p_Dachneigung_Grad As Decimal _
                               , ByVal p_Verblechung As Boolean _
                               , ByVal p_Traufschuerze As Global.Welvotia.Typ.Traufschuerze _
                               , ByVal p_Ziegelhoehe_mm As Integer _
                               , ByVal p_Zuschnitt As Global.Welvotia.Typ.TraufSchuerzeZuschnitt _
                               , ByVal p_AnzahlEck As Integer _
                               , ByVal p_AnzahlRand As Integer _
                               , ByVal p_AnzahlNormal As Integer _
                               , ByVal p_ManuelleAnzahlModulbuegel As Boolean _
                               , ByVal p_GarlerenOberflaeche As Global.Welvotia.Typ.GarlerenOberflaeche _
                               , ByVal p_GlasDicke As Global.Welvotia.Typ.Glasdicke _
                               , ByVal p_TraufschuerzeDoppelt As Boolean _
                               , ByVal p_BreiteModulOhneRahmen_mm As Double _
                               , ByVal p_LaengeModulOhneRahmen_mm As Double _
                               , ByVal p_GarlerenVarianteModulOhneRahmen As String)

        ' Arguments are positional and must follow the Garleren constructor's order. Width comes
        ' before length here, the reverse of setzeParameter, so one argument list cannot be reused
        ' for both.
        Me.m_IGestellsystem = New PVscout.Gestellsystem.Welvotia.Garleren(p_Modul _
                                                                , p_Winddruck_kN_pro_m2 _
                                                                , p_SchneelastAmBoden_kN_pro_m2 _
                                                                , p_Dachneigung_Grad _
                                                                , p_Verblechung _
                                                                , p_Traufschuerze _
                                                                , p_Ziegelhoehe_mm _
                                                                , p_Zuschnitt _
                                                                , p_AnzahlEck _
                                                                , p_AnzahlRand _
                                                                , p_AnzahlNormal _
                                                                , p_ManuelleAnzahlModulbuegel _
                                                                , p_GarlerenOberflaeche _
                                                                , p_GlasDicke _
                                                                , p_TraufschuerzeDoppelt _
                                                                , p_BreiteModulOhneRahmen_mm _
                                                                , p_LaengeModulOhneRahmen_mm _
                                                                , p_GarlerenVarianteModulOhneRahmen _
                                                                )
    End Sub

    ''' <summary>
    ''' Adopts the given system as it is, of any type, with no check. Passing Nothing returns the
    ''' object to the unset state, so the next proxy access builds a default Garleren.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
        Dim i As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
        Me.m_IGestellsystem = i
    End Sub

    Public Shadows Function Clone() As Object Implements System.ICloneable.Clone
    End Function

    ''' <summary>
    ''' Looks up the roof drawing by ID in the hashtable. The Integer key must match the stored
    ''' key's type, because a key boxed as another numeric type does not match. A missing table, key
    ''' or drawing returns the bill unchanged.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        If r_DachDaten Is Nothing Then Return r_bill
        If Not r_DachDaten.ContainsKey(p_DachID) Then Return r_bill

        ' A value of another type under this key makes CType throw InvalidCastException.
        Dim daten_DachZeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(r_DachDaten(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)

        If daten_DachZeichnung Is Nothing Then Return r_bill
        Return berechneStueckliste(daten_DachZeichnung, p_FeldID, r_bill)

    End Function

    Public Overloads Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Return Nothing
    End Function

    ''' <summary>
    ''' Linear search by ID in which the first match wins, so a later drawing with a duplicate ID is
    ''' never used. A Nothing list or no match returns the bill unchanged.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Dim daten_DachZeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

        If Not r_DachDaten Is Nothing Then
            For Each d As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If d.ID = p_DachID Then
                    daten_DachZeichnung = d
                    Exit For
                End If
            Next
        End If

        If daten_DachZeichnung Is Nothing Then Return r_bill
        Return berechneStueckliste(daten_DachZeichnung, p_FeldID, r_bill)

    End Function

    ''' <summary>
    ''' Parameters are ByVal, so a bill created here reaches the caller only through the return
    ''' value, not through the caller's ByRef variable. Callers must use the result.
    ''' </summary>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials()
        End If

        ' TypeOf gives False for Nothing, so a drawing without a module adds no items and the bill
        ' passes through unchanged.
        If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
            Dim PVModul As Galnelio.Artikel.PVModul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)

            ' Hole aus dem aktuellen Welvotia Solrof 
            If Not Me.m_IGestellsystem Is Nothing Then
                ' The items come from the drawing's own Gestellsystem. This object's wrapped
                ' system only decides whether they are fetched at all, and without one nothing is
                ' added.
                Dim phantomItems As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) _
                    = CType(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)
                For Each e As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In phantomItems
                    ' Each item is cast to the concrete item class, so an item of another
                    ' implementing type throws InvalidCastException and stops the loop part way.
                    r_bill.addItem(CType(e, Galnelio.Stueckliste.BillOfMaterialsItem))
                Next
            End If

            Return r_bill
        End If
        Return r_bill
    End Function

    Public Overrides Sub berechneUndSetzeStatik()
    End Sub

    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            ' The display name is read from the status monitor's message text table at runtime,
            ' not from a literal.
            Return Galnelio.Controls.StatusMonitor.Message.Text(30132).Text
        End Get
    End Property

    Public Overrides Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
    End Function

    Public Overrides Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String
    End Function

    Public Overrides Function getIllu() As System.Drawing.Bitmap
    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer
    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer
    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
    End Function

    Public Overrides Function istAufstaenderung() As Boolean
    End Function

    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
    End Function

    Public Overrides Function istEinlagig() As Boolean
    End Function

    Public Overrides Function istEinlege() As Boolean
    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean
    End Function

    Public Overrides Function istIndach() As Boolean
    End Function

    Public Overrides Function istQuerMontageZulaessig() As Boolean
    End Function

    Public Overrides Function istZweilagig() As Boolean
    End Function

    Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
    End Sub
#End Region

#End Region
        ' Aus den Aufrufern (Bildschirm GarleRen): die Eingaben des Systems, gehalten wie gesetzt.
        Public Property Schindelverschnitt As Decimal
        ''' <summary>
        ''' None of these values is passed to the wrapped Garleren or set by setzeParameter. They
        ''' change only when callers assign them directly.
        ''' </summary>
        Public Property Lattenabstand As Decimal
        Public Property Ueberdeckung As Decimal
        Public Property AbstandOben As Decimal
        Public Property AbstandUnten As Decimal
        Public Property AbstandSeitlich As Decimal
        Public Property VerblechungSeitlich As Boolean
        Public Property Befestigungsart As String = ""

        ' Aus den Aufrufern (Bildschirm GarleRen): übernimmt die Eingaben des Bildschirms in das System; Modul,
        ' Lasten, Neigung und Artikelnummer werden gehalten, die übrigen Werte gehen in die Eigenschaften gleichen Inhalts.
        Public Property Modul As Galnelio.Artikel.PVModul
        ''' <summary>
        ''' Together with Modul and Artikelnummer, these values are held only here. The wrapped
        ''' Garleren sees them only when they are passed to erzeugeIGestellsystem.
        ''' </summary>
        Public Property Schneelast As Decimal
        Public Property Windlast As Decimal
        Public Property Dachneigung As Decimal
        Public Property Artikelnummer As String

        ''' <summary>
        ''' The order of the length and width parameters differs from erzeugeIGestellsystem. Modul,
        ''' loads, pitch and article number are stored locally, and every other value is written
        ''' through the proxies.
        ''' </summary>
        Public Sub setzeParameter(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schneelast As Decimal, ByVal p_Windlast As Decimal, ByVal p_Dachneigung As Decimal,
                                  ByVal p_Verblechung As Boolean, ByVal p_Traufschuerze As Global.Welvotia.Typ.Traufschuerze, ByVal p_Ziegelhoehe_mm As Integer,
                                  ByVal p_Zuschnitt As Global.Welvotia.Typ.TraufSchuerzeZuschnitt, ByVal p_AnzahlRand As Integer, ByVal p_AnzahlNormal As Integer,
                                  ByVal p_AnzahlEck As Integer, ByVal p_ManuelleAnzahlModulbuegel As Boolean, ByVal p_Oberflaeche As Global.Welvotia.Typ.GarlerenOberflaeche,
                                  ByVal p_GlasDicke As Global.Welvotia.Typ.Glasdicke, ByVal p_TraufschuerzeDoppelt As Boolean, ByVal p_ModulLaenge_mm As Double,
                                  ByVal p_ModulBreite_mm As Double, ByVal p_Artikelnummer As String)
            ' Storing the module, loads and pitch does not rebuild the wrapped system, so a
            ' Garleren built earlier keeps its old module and loads.
            Me.Modul = p_PVModul
            Me.Schneelast = p_Schneelast
            Me.Windlast = p_Windlast
            Me.Dachneigung = p_Dachneigung
            ' From here on, each assignment goes through GarlerenGestell, which first creates a
            ' default Garleren if none exists. The values are then lost when erzeugeIGestellsystem
            ' next builds a new Garleren.
            Me.Verblechung = p_Verblechung
            Me.Traufschuerze = p_Traufschuerze
            Me.Ziegelhoehe_mm = p_Ziegelhoehe_mm
            Me.Zuschnitt = p_Zuschnitt
            Me.AnzahlRand = p_AnzahlRand
            Me.AnzahlNormal = p_AnzahlNormal
            Me.AnzahlEck = p_AnzahlEck
            Me.ManuelleanzahlModulbuegel = p_ManuelleAnzahlModulbuegel
            Me.GarlerenOberflaeche = p_Oberflaeche
            Me.GlasDicke = p_GlasDicke
            Me.TraufschuerzeDoppelt = p_TraufschuerzeDoppelt
            ' The length parameter goes to the length property and the width to the width
            ' property, whatever order the caller's screen uses.
            Me.LaengeModulOhneRahmen_mm = p_ModulLaenge_mm
            Me.BreiteModulOhneRahmen_mm = p_ModulBreite_mm
            ' The article number is not forwarded to the wrapped system, unlike the variant string
            ' that erzeugeIGestellsystem passes on.
            Me.Artikelnummer = p_Artikelnummer
        End Sub

End Class
End Namespace
