' Adapts the Minovio frame system to the base Gestellsystem type used by the roof drawing: it
' holds one IGestellsystem in m_IGestellsystem and answers the base class's queries from it or
' with fixed defaults. The system is set by one of the erzeugeIGestellsystem overloads, or lazily
' as a MinovioFassade on first read of IGestellSys. The public berechneStueckliste overloads find
' the roof drawing for a roof ID and pass it to a private overload that fills a bill of materials.
' Equality depends only on the runtime type and the held system.
Imports System.Xml
Imports Galnelio.Artikel
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste

Namespace PVscout.BaseGestellsystem
    Public Class Minovio
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

        ''' <summary>
        ''' Consumes this object's element from the reader and skips every child, because no child
        ''' element name is matched. On return the reader is positioned after the end tag.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal reader As XmlReader)
            Dim elementName As String = Nothing
            Try
                ' An empty element such as <Minovio/> has no end tag, so it is read in one step
                ' and the loop below is not entered.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                elementName = reader.LocalName
                reader.ReadStartElement(elementName)

                ' Each pass either skips a whole child element or reads one other node. The loop
                ' ends at the end tag that has the same local name as the start tag.
                While Not (reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        Select Case reader.LocalName
                            Case Else
                                reader.Skip()
                        End Select
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While
                reader.ReadEndElement()
            Catch ex As Exception
                ' Throw without an argument rethrows the same exception and keeps its original
                ' stack trace.
                Throw
            End Try
        End Sub

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
        End Sub

        Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
            Get
                Throw New NotImplementedException("j66COuFtB23ABa13dDd55")
            End Get
        End Property

        Public Sub New()
            ' Passes the name of the Hersteller.Minovio enum member to the base constructor as the
            ' manufacturer string.
            Me.New(PVscout.Gestellsystem.Hersteller.Minovio.ToString())
        End Sub

        Public Sub New(p_GestellsystemHersteller As String)
            MyBase.New(p_GestellsystemHersteller)
        End Sub

#Region "− Equals / GetHashCode"

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Calls the Shared overload below with this instance as the first argument.
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Function Equals(objA As Object, objB As Object) As Boolean
            If objA Is objB Then Return True
            If objA Is Nothing Then Return False
            If objB Is Nothing Then Return False
            ' Objects of different runtime types are never equal, so a subclass never equals a
            ' Minovio.
            If Not objA.GetType() Is objB.GetType() Then Return False

            If TypeOf objA Is Minovio Then
                Dim minovioA As Minovio = DirectCast(objA, Minovio)
                Dim minovioB As Minovio = DirectCast(objB, Minovio)
                ' Two Minovio instances are equal when their held systems are equal by
                ' Object.Equals. This includes the case where both hold Nothing.
                Return Object.Equals(minovioA.IGestellsystem, minovioB.IGestellsystem)
            End If

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Every instance returns the same value, so any two instances that Equals treats as
            ' equal also share a hash code.
            Return 4711
        End Function

#End Region

        ''' <summary>
        ''' Creates a MinovioFassade on first access when none is set, so callers never receive
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property IGestellSys() As PVscout.Gestellsystem.Minovio.BasisGestellMinovio
            Get
                ' Reads the system through the IGestellsystem property but writes the backing
                ' field m_IGestellsystem directly.
                If Me.IGestellsystem Is Nothing Then
                    m_IGestellsystem = New PVscout.Gestellsystem.Minovio.MinovioFassade
                End If
                Return DirectCast(Me.IGestellsystem, PVscout.Gestellsystem.Minovio.BasisGestellMinovio)
            End Get
        End Property

        Public ReadOnly Property Aufstaenderungswinkel() As Integer
            Get

                ' Always returns 0. It reads no state and ignores the held system.
                Dim r As Integer = 0

                Return r
            End Get
        End Property

        Public ReadOnly Property Sonneneinfallswinkel() As Integer
            Get
                ' Always returns 0, the same as Aufstaenderungswinkel.
                Dim r As Integer = 0

                Return r
            End Get
        End Property

        Public Sub erzeugeIGestellsystem(p_Art As Galnelio.Typ.Gestellsystem, p_modul As PVModul, p_Winddruck_kN_m2 As Decimal, p_SchneelastAmBoden_kN_m2 As Decimal, p_Neigung_Grad As Decimal, _
            p_Aufstaenderungswinkel As Integer)
            Dim gSys As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing

            ' Only Nothing or FASSADE_MINOVIO builds a system; any other kind sets
            ' m_IGestellsystem to Nothing and drops the earlier one.
            If p_Art Is Nothing OrElse p_Art = Global.Minovio.Typ.Gestellsystem.FASSADE_MINOVIO Then
                ' Passes the module, wind pressure and ground snow load in kN/m², roof pitch in
                ' degrees and tilt angle straight to the MinovioFassade constructor.
                gSys = New PVscout.Gestellsystem.Minovio.MinovioFassade(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Aufstaenderungswinkel)
            End If

            m_IGestellsystem = gSys
        End Sub

        ''' <summary>
        ''' Stores the given system as it is, Nothing included, with no type check; IGestellSys
        ''' later casts it to BasisGestellMinovio.
        ''' </summary>
        Public Sub erzeugeIGestellsystem(p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            Dim gSys As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
            m_IGestellsystem = gSys
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            Return Nothing
        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, _
                              p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, _
                              p_DachID As Integer, _
                              p_FeldID As Integer, _
                              ByRef r_bill As BillOfMaterials) As BillOfMaterials

            Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

            If r_DachDaten Is Nothing Then
                ' Returning the bill unchanged covers a missing table, a missing key and a stored
                ' Nothing alike. If r_bill was Nothing, the result is Nothing.
                Return r_bill
            End If

            ' Hashtable keys are matched with Equals on the boxed value. Entries must therefore be
            ' keyed by Integer; a Long key with the same number does not match.
            If Not r_DachDaten.ContainsKey(p_DachID) Then
                Return r_bill
            End If

            ' DirectCast throws InvalidCastException if the stored value is not a Dachzeichnung.
            daten = DirectCast(r_DachDaten(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)

            If daten Is Nothing Then
                Return r_bill
            End If

            Return berechneStueckliste(daten, p_FeldID, r_bill)
        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, _
                              p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials
            ' This overload returns Nothing and leaves r_bill as it is.
            Return Nothing
        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), _
                                                      p_DachID As Integer, _
                                                      p_FeldID As Integer, _
                                                      ByRef r_bill As BillOfMaterials) As BillOfMaterials
            Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            Dim currentDC As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

            If r_DachDaten Is Nothing Then
                Return r_bill
            End If

            daten = Nothing
            ' Takes the first drawing whose ID equals p_DachID. Reading currentDC.ID requires
            ' every element checked before a match to be non-Nothing.
            For Each currentDC In r_DachDaten
                If currentDC.ID = p_DachID Then
                    daten = currentDC
                    Exit For
                End If
            Next

            If daten Is Nothing Then
                Return r_bill
            End If

            ' The private overload takes r_bill ByVal. A bill it creates is returned but not
            ' written back to the caller's r_bill, so callers must use the return value.
            Return berechneStueckliste(daten, p_FeldID, r_bill)
        End Function


        Private Overloads Function berechneStueckliste(r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                                     p_FeldID As Integer, _
                                     r_bill As BillOfMaterials) As BillOfMaterials

            If r_bill Is Nothing Then
                ' Every path out of this method returns a non-Nothing bill, even when no items are
                ' added.
                r_bill = New BillOfMaterials
            End If

            Dim m As PVModul = Nothing

            ' TypeOf is False for Nothing, so a drawing with no module returns the bill without
            ' items.
            If Not TypeOf r_DatenDachzeichnung.PVModul Is PVModul Then
                Return r_bill
            End If

            m = DirectCast(r_DatenDachzeichnung.PVModul, PVModul)

            ' This instance's own system only controls whether items are added. The parts list
            ' itself comes from the drawing's Gestellsystem.
            If Me.m_IGestellsystem Is Nothing Then Return r_bill

            ' The drawing's Gestellsystem must implement IGestellsystem, or DirectCast throws. The
            ' whole drawing is passed to getStueckliste.
            Dim liste = DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)

            For Each item As IBillOfMaterialsItem In liste
                ' Each item must be a BillOfMaterialsItem, not just any IBillOfMaterialsItem, or
                ' DirectCast throws. Items are appended after any entries the bill already had.
                r_bill.addItem(DirectCast(item, BillOfMaterialsItem))
            Next

            Return r_bill
        End Function


        Public Overrides Sub berechneUndSetzeStatik()
        End Sub

#Region "Eigenschaften"

        Public Overrides ReadOnly Property GestellsystemName() As String
            Get
                Dim s As String = Nothing

                If Me.IGestellsystem Is Nothing Then
                    ' With no system held, and also with a system that is not a MinovioFassade,
                    ' the name is just "Minovio".
                    Return "Minovio"
                End If

                s = "Minovio"
                If TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.Minovio.MinovioFassade Then
                    ' For a facade system, a fixed string and the text returned by Sprache.getText
                    ' for the given key are appended to "Minovio".
                    s = s & "XIL676GBDL686UOS" & Galnelio.Sprache.Sprache.getText("DG412JJJei403JJCH82")
                End If
                Return s
            End Get
        End Property

        Public Overrides Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As PVModul) As Single
            ' Assigning Nothing to a Single gives 0, so this returns 0 mm whatever the orientation
            ' or module.
            Dim r As Single = Nothing
            Return r
        End Function

        Public Overrides Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As PVModul) As Single
            ' Returns 0 mm in the same way as the horizontal spacing.
            Dim r As Single = Nothing
            Return r
        End Function

        Public Overrides Function getErrorTextKeyNeigung() As String
            ' Returns Nothing, not an empty string.
            Dim r As String = Nothing
            Return r
        End Function


        Public Overrides Function getIllu() As Bitmap
            ' Returns Nothing, so callers get no illustration bitmap.
            Dim r As Bitmap = Nothing

            Return r
        End Function

        Public Overrides Function getMaxDachNeigung_Grad() As Integer
            ' Nothing assigned to an Integer is 0, so the maximum pitch reported is 0 degrees.
            Dim r As Integer = Nothing

            Return r
        End Function

        Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, _
                                                                                     p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer
            ' Returns 0 for any combination of rafter counts and index.
            Dim r As Integer = Nothing

            Return r
        End Function

        Public Overrides Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
            ' Returns 0 degrees whatever threshold is passed.
            Dim s As Integer = Nothing

            Return s
        End Function

        Public Overrides Function istAufstaenderung() As Boolean
            ' This and the other fixed flag queries return False without reading the held system.
            Return False
        End Function

        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
            Return False
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
            Return False
        End Function

        Public Overrides Function istEinlagig() As Boolean
            Return False
        End Function

        Public Overrides Function istEinlege() As Boolean
            Return False
        End Function

        Public Overrides Function istHochkantMontageZulaessig() As Boolean

            ' Nothing assigned to a Boolean is False, so portrait mounting is reported as not
            ' allowed.
            Dim resultlocal As Boolean = Nothing

            Return resultlocal
        End Function

        Public Overrides Function istIndach() As Boolean
            Return False
        End Function


        Public Overrides Function istQuerMontageZulaessig() As Boolean

            ' Returns False in the same way, so landscape mounting is also reported as not
            ' allowed.
            Dim resultlocal As Boolean = Nothing

            Return resultlocal
        End Function

        Public Overrides Function istZweilagig() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Leaves the given roof element and its hook distribution unchanged.
        ''' </summary>
        Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
        End Sub

#End Region
    End Class
End Namespace
