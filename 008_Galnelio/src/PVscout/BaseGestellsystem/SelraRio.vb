' Adapts a SelraRio rack to the roof-drawing base class, keeping one IGestellsystem in the
' inherited field m_IGestellsystem. erzeugeIGestellsystem sets that field, and IGestellSys, the
' angle properties, GestellsystemName and the Aufstaenderung checks read it. IGestellSys also
' fills an empty field with a default Miralux3AufstaenderungOstWest. The public
' berechneStueckliste overloads find one roof's Dachzeichnung by ID and hand it to a private
' overload, which appends that roof's rack items to the bill. Reading XML skips every child
' element, so no state is restored from it.
Imports Galnelio.Typ, Galnelio.Dachzeichnung, Galnelio.Dachzeichnung.Data
Imports Galnelio.Artikel
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste
Imports PVscout.Gestellsystem.SelraRio
Imports Galnelio.Dachzeichnung.RoofElemente


Namespace PVscout.BaseGestellsystem
Public Class SelraRio
    Inherits Dachzeichnung.BaseGestellsystem
    Implements ICloneable
    ''' <summary>
    ''' Consumes this element and all of its children without keeping any value. An empty element is
    ''' read in one step; otherwise the loop runs to the matching end tag. Any exception ends
    ''' reading silently, leaving the reader wherever it failed.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If
            ' The loop needs this element's own name so that it stops at this element's end tag.
            Dim strString As String = reader.LocalName
            reader.ReadStartElement(strString)

            Do Until reader.LocalName = strString And reader.NodeType = Xml.XmlNodeType.EndElement
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case Else
                            ' Each child is skipped whole. ReadElementString accepts only text
                            ' content, so a child with nested elements throws, and the Catch below
                            ' turns that into an early exit.
                            If reader.IsEmptyElement Then
                                reader.Read()
                            Else
                                reader.ReadElementString()
                            End If
                    End Select
                ElseIf Not reader.Read() Then
                    Exit Sub
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
    End Sub

    Public Overrides ReadOnly Property TypeGestellsystemGUI() As Type
        Get
            Return GetType(UserGestellsystemSelraRio)
        End Get
    End Property

    Public Sub New()
        ' The maker string is the name of the enum member, so it stays in step with
        ' Hersteller.SelraRio.
        Me.New(PVscout.Gestellsystem.Hersteller.SelraRio.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)

    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return SelraRio.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Equality compares only the inner rack systems through Object.Equals, so two SelraRio whose
    ''' IGestellsystem are both Nothing are equal. Different runtime types, such as SelraRio and a
    ''' subclass, are never equal because GetType differs.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        If objA Is objB Then
            Return True
        ElseIf objA Is Nothing Then
            Return False
        ElseIf objB Is Nothing Then
            Return False
        ElseIf objA.GetType Is objB.GetType Then
            If TypeOf objA Is SelraRio Then
                Dim A = CType(objA, SelraRio)
                Dim B = CType(objB, SelraRio)

                Return Object.Equals(A.IGestellsystem, B.IGestellsystem)

            End If
            ' Two objects of the same type that is not SelraRio count as equal.
            Return True
        End If
        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' A constant keeps the hash consistent with Equals whatever IGestellsystem holds, since
        ' equal objects must give equal hashes.
        Return 4711
    End Function

    Public ReadOnly Property IGestellSys() As BasisGestellSelraRio
        Get
            'Gibt die BasisGestellSelraRio-Instanz zurück
            If MyBase.IGestellsystem Is Nothing Then
                ' On first access with nothing stored, a default Miralux3AufstaenderungOstWest is
                ' created, so later readers see a system.
                m_IGestellsystem = New Miralux3AufstaenderungOstWest
            End If
            ' This cast throws if erzeugeIGestellsystem(IGestellsystem) stored a system that does
            ' not derive from BasisGestellSelraRio.
            Return CType(MyBase.IGestellsystem, BasisGestellSelraRio)
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Aufstaenderungswinkel des Gestells zurück. (Bislang einziges Gestell)
    ''' </summary>
    ''' <value></value>
    ''' <returns>Int</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Aufstaenderungswinkel() As Integer
        Get
            ' Reads Me.IGestellsystem directly, so no default is created here. If the angle is a
            ' fractional type, Convert.ToInt32 rounds halves to even: 12.5 gives 12 and 13.5 gives
            ' 14.
            If TypeOf Me.IGestellsystem Is Miralux3AufstaenderungOstWest Then
                Return Convert.ToInt32(CType(Me.IGestellsystem, Miralux3AufstaenderungOstWest).Aufstaenderungswinkel_Grad)
            Else
                ' Any other system, or none, yields the fixed value 15.
                Return 15
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gibt den Sonneneinfallswinkel des Gestells zurück. (Bislang einziges Gestell)
    ''' </summary>
    ''' <value></value>
    ''' <returns>Int</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Sonneneinfallswinkel() As Integer
        Get
            ' As above, no default is created; any other system, or none, yields 0.
            If TypeOf Me.IGestellsystem Is Miralux3AufstaenderungOstWest Then
                Return CType(Me.IGestellsystem, Miralux3AufstaenderungOstWest).Sonneneinfallswinkwel_Grad
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Baut die spezielle Klasse für das eingestellte Gestell zusammen und setzt sie in m_IGestellsystem. Der Zugriff erfolgt ansonsten
    ''' diesselben wie aus Dachzeichnung.Gestellsystem
    ''' </summary>
    ''' <param name="p_Art"></param>
    ''' <param name="p_modul"></param>
    ''' <remarks></remarks>
    Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Sonneneinfallswinkel As Integer)
        Dim gSys As IGestellsystem = Nothing
        ' Every value of p_Art builds a Miralux3AufstaenderungOstWest from the same module, load
        ' and angle arguments.
        Select Case p_Art
            Case Global.SelraRio.Typ.Gestellsystem.AUFSTAENDERUNG_MIRALUX3_OST_WEST
                gSys = New Miralux3AufstaenderungOstWest(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Sonneneinfallswinkel)
            Case Else
                gSys = New Miralux3AufstaenderungOstWest(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Sonneneinfallswinkel)
        End Select
        ' Replaces any previously stored system.
        m_IGestellsystem = gSys
    End Sub

    Public Sub erzeugeIGestellsystem(ByVal p_iGSys As IGestellsystem)
        Dim gSys As IGestellsystem = p_iGSys
        ' Stores the argument as given. A Nothing lets IGestellSys build the default again on its
        ' next access.
        m_IGestellsystem = gSys
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Nothing
    End Function

#Region "Stückliste"
    ''' <summary>
    ''' Berechnet die Stückliste
    ''' </summary>
    ''' <param name="p_kombinationsListe"></param>
    ''' <remarks></remarks>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        ' Returns the bill unchanged, which may be Nothing, when there is no table, no entry for
        ' the ID, or a Nothing entry. The lookup uses a boxed Integer, so an entry stored under a
        ' Long key of the same value does not match.
        If r_DachDaten Is Nothing Then
            Return r_bill
        End If
        Dim roofData As Data.Dachzeichnung = Nothing
        If r_DachDaten.ContainsKey(p_DachID) Then
            roofData = CType(r_DachDaten.Item(p_DachID), Data.Dachzeichnung)
        Else
            Return r_bill
        End If
        If roofData Is Nothing Then
            Return r_bill
        End If

        ' The private overload takes the bill ByVal, so a bill it creates for a Nothing r_bill
        ' reaches the caller only through this return value.
        Return berechneStueckliste(roofData, p_FeldID, r_bill)

    End Function


    ''' <summary>
    ''' Berechnet die Stückliste
    ''' </summary>
    ''' <param name="p_kombinationsListe"></param>
    ''' <remarks></remarks>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        'Benötigt es nicht
        Return Nothing
    End Function


    ''' <summary>
    ''' Berechnet die Stückliste
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Data.Dachzeichnung), p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        If r_DachDaten Is Nothing Then
            Return r_bill
        End If
        Dim roofData As Data.Dachzeichnung = Nothing
        ' The first roof whose ID matches wins; later duplicates are ignored.
        For Each itm As Data.Dachzeichnung In r_DachDaten
            If itm.ID = p_DachID Then
                roofData = itm
                Exit For
            End If
        Next
        If roofData Is Nothing Then
            Return r_bill
        End If


        Return berechneStueckliste(roofData, p_FeldID, r_bill)

    End Function

    ''' <summary>
    ''' Berechnet die Stückliste
    ''' </summary>
    ''' <remarks></remarks>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        Dim list As List(Of IBillOfMaterialsItem) = Nothing

        ' A new bill is started when the caller passed none, so the result is never Nothing from
        ' here.
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials()
        End If
        Dim modul As Galnelio.Artikel.PVModul = Nothing

        '327 Stückliste berechnen. Nullmeldung bei Fehler
        If (TypeOf (r_DatenDachzeichnung.PVModul()) Is Galnelio.Artikel.PVModul) Then
            modul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)

            '3248 Das Gestellsystem schreibt in die Stückliste
            If m_IGestellsystem IsNot Nothing Then
                list = r_DatenDachzeichnung.Gestellsystem.getStueckliste(r_DatenDachzeichnung)
                ' A Nothing list from getStueckliste makes For Each throw. Each item must be a
                ' BillOfMaterialsItem, or the CType throws.
                For Each itm In list
                    r_bill.addItem(CType(itm, BillOfMaterialsItem))
                Next
            End If
        End If
        Return r_bill
    End Function
#End Region

#Region "Statik"
    Public Overrides Sub berechneUndSetzeStatik()

    End Sub

#End Region

    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            ' Without a system the name is plain "SelraRio". For a Miralux3 system, " - Miralux3"
            ' and the localized text for the key "Winkel" are appended.
            If IGestellsystem Is Nothing Then
                Return "SelraRio"
            End If
            Dim gestellsystemnameText = "SelraRio"

            If TypeOf IGestellsystem Is Miralux3AufstaenderungOstWest Then
                gestellsystemnameText = gestellsystemnameText & " - Miralux3" & Galnelio.Sprache.Sprache.getText("Winkel")
            End If

            Return gestellsystemnameText
        End Get
    End Property

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function

    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String

    End Function

    Public Overrides Function getIllu() As System.Drawing.Bitmap

    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer

    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer

    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer

    End Function

    Public Overrides Function istAufstaenderung() As Boolean

        ' Going through IGestellSys means an empty system is filled with the default before the
        ' type test. A stored system not derived from BasisGestellSelraRio throws instead of
        ' returning False.
        If TypeOf Me.IGestellSys Is Miralux3AufstaenderungOstWest Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function istAufstaenderungOstWest() As Boolean
        ' Uses the same test as istAufstaenderung, so the two always give the same answer.
        If TypeOf Me.IGestellSys Is Miralux3AufstaenderungOstWest Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

    End Function

    ''' <summary>
    ''' This and the following layer and mounting-style checks return fixed False values,
    ''' independent of the stored system.
    ''' </summary>
    Public Overrides Function istEinlagig() As Boolean
        Return False
    End Function

    Public Overrides Function istEinlege() As Boolean
        Return False
    End Function

    Public Overrides Function istHochkantMontageZulaessig() As Boolean

    End Function

    Public Overrides Function istIndach() As Boolean
        Return False
    End Function

    Public Overrides Function istQuerMontageZulaessig() As Boolean

    End Function

    Public Overrides Function istZweilagig() As Boolean
        Return False
    End Function

    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub

    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean

        ' Fixed answer, independent of the stored system and the roof data.
        Return False
    End Function
  
End Class

End Namespace
