' Builds and serializes the PV roof-drawing data that extends the base roof-drawing class.
' WriteXml writes this class's own values as XML elements and then passes the same writer to the
' base WriteXml. For Obrotor rack systems it detaches Generator and the PV generator unit list
' before that base call and rebuilds both afterwards. The constructor copies the given drawing,
' clones the PV module and every module field, chooses a default rack system when none is given,
' and can derive the roof corner points from the a–e dimensions. setzeStandardDachRand sets equal
' margins on all four sides according to the rack type.
Imports System.Xml
Imports Galnelio

Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung
        Private GestellTypeEinlesen As String = ""
        ''' <summary>
        ''' Written to XML under the same name. The constructor always resets it to False, whatever
        ''' the copied drawing held.
        ''' </summary>
        Private m_WarInUserDachzeichnung As Boolean = False
        ''' <summary>
        ''' Both a and b start at 10000 mm, but the constructor overwrites them with its arguments.
        ''' </summary>
        Private m_DachAbmessung_a_mm As Decimal = 10000
        Private m_DachAbmessung_b_mm As Decimal = 10000
        ''' <summary>
        ''' Default of 40 mm. It is written to XML as HoeheLattung_mm just before the base call.
        ''' </summary>
        Private m_HoeheLattung_mm As Double = 40

        ''' <summary>
        ''' Own values are written before MyBase.WriteXml, so they appear ahead of the base elements
        ''' in the output. For Obrotor, the object's Generator and unit list are changed during the
        ''' call and rebuilt at its end.
        ''' </summary>
        Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
            ' Fügt die PV-Generatoren wieder in die Liste der Generatoren ein, egal ob die Liste der
            ' PV-Generatoren vorher "Nothing" war oder nicht
            Dim ListeMitPvEinheiten As New List(Of Galnelio.Dachzeichnung.Data.IGeneratoreinheit)
            ' Declared up front because it serves as the loop variable of the For Each over the PV
            ' generator units.
            Dim PvGeneratorder_Einheit As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
            ' Three checks in this method test for Obrotor, here and at 56 and 109. Generator is
            ' cleared first so the base WriteXml at 107 does not write it; the units are kept
            ' aside and restored after the base call.
            If TypeOf Me.BaseGestellsystem Is PVscout.BaseGestellsystem.Obrotor Then
                Me.Generator = Nothing
                ' If the list is Nothing, the saved list stays empty. After the base call
                ' ListePvGeneratorEinheiten then becomes an empty list rather than Nothing.
                If Not Me.ListePvGeneratorEinheiten Is Nothing Then ListeMitPvEinheiten.AddRange(Me.ListePvGeneratorEinheiten)
            End If

            ' Each writeXMLvalue call emits one element named by its second argument, holding the
            ' field's current value.
            writeXMLvalue(p_writer, "DachAbmessung_a_mm", m_DachAbmessung_a_mm)
            writeXMLvalue(p_writer, "DachAbmessung_b_mm", m_DachAbmessung_b_mm)
            writeXMLvalue(p_writer, "DachAbmessung_c_mm", m_DachAbmessung_c_mm)
            writeXMLvalue(p_writer, "DachAbmessung_d_mm", m_DachAbmessung_d_mm)
            writeXMLvalue(p_writer, "DachAbmessung_e_mm", m_DachAbmessung_e_mm)
            Me.writeXMLvalue(p_writer, "SonnenEinfallwinkel_grad", m_SonnenEinfallwinkel_grad)
            writeXMLvalue(p_writer, "Stahlqualitaet", Me.m_Stahlqualitaet)
            writeXMLvalue(p_writer, "Blechdicke_mm", Me.m_Blechdicke_mm)
            writeXMLvalue(p_writer, "WarInUserDachzeichnung", m_WarInUserDachzeichnung)
            ' The runtime type's full name is passed along with the object. The concrete rack
            ' class is named rather than the declared BaseGestellsystem type. Nothing is written
            ' when no rack system is set.
            If Not m_BaseGestellsystem Is Nothing Then Me.writeXML(m_BaseGestellsystem, p_writer, "BaseGestellsystem", m_BaseGestellsystem.GetType().FullName)

            'Besonders für Montaevent Gestellsystem
            '--------------------------------------
            'Die Generatoreinheiten müssen an die neue Variable "ListeMitPvEinheiten" angehängt werden
            If Not Me.ListePvGeneratorEinheiten Is Nothing Then
                ' Only Obrotor units are written here, each as a PvGenerator child inside
                ' PvGeneratorCollection. For any other rack system this block writes nothing and
                ' leaves the list untouched.
                If TypeOf Me.BaseGestellsystem Is PVscout.BaseGestellsystem.Obrotor Then

                    'Rekursives Speichern der Inhalt der Generatoreinheiten
                    p_writer.WriteStartElement("PvGeneratorCollection")

                    For Each PvGeneratorder_Einheit In Me.ListePvGeneratorEinheiten
                        p_writer.WriteStartElement("PvGenerator")
                        Me.writeXML(PvGeneratorder_Einheit, p_writer)
                        p_writer.WriteEndElement()
                    Next
                    p_writer.WriteEndElement()
                    ' Cleared after writing so the base call does not see the units. They come
                    ' back at the end as a new list filled from ListeMitPvEinheiten, not as the
                    ' original list instance.
                    Me.ListePvGeneratorEinheiten = Nothing
                End If
            End If
            '--------------------------------------

            'Blitzschutz
            writeXMLvalue(p_writer, "BlitzschutzVorhanden", m_BlitzschutzVorhanden)
            'Übererstekungslänge Flachdach Typ 2 GEN15 Haken: Busbefestigung - Überstände
            Me.writeXMLvalue(p_writer, "UessTy2", m_UessTyp2)

            ' Materialart gets its own wrapper element only when it is set. A missing element
            ' means no material type was stored.
            If Not m_Materialart Is Nothing Then
                p_writer.WriteStartElement("Materialart")
                Me.writeXML(m_Materialart, p_writer)
                p_writer.WriteEndElement()
            End If

            ' Die Art der Dachkonstruktion (Sparren-, Pfetten-, Blechdach ...) unter dem Namen, den der Leser liest.
            If Not Me.DachKonstruktion Is Nothing Then
                p_writer.WriteStartElement("Dachkonstruktion")
                Me.writeXML(Me.DachKonstruktion, p_writer)
                p_writer.WriteEndElement()
            End If

            ' The field is read directly, not through the lazy property. A grid that was never
            ' created is therefore omitted, while an empty list still yields an empty
            ' ModulfeldInfoAluGridCollection element.
            If Not m_ModulfeldInfoAluGrid Is Nothing Then
                p_writer.WriteStartElement("ModulfeldInfoAluGridCollection")

                For Each CurrentElement As Galnelio.Dachzeichnung.Data.Modulfield In m_ModulfeldInfoAluGrid
                    p_writer.WriteStartElement("ModulfeldInfoAluGrid")
                    Me.writeXML(CurrentElement, p_writer)
                    p_writer.WriteEndElement()
                Next
                p_writer.WriteEndElement()
            End If

            If Not m_AbmessungenStatikModulfelder_m Is Nothing Then
                ' als Point mit Items, wie der Leser (XMLtoPointFArray) sie liest
                p_writer.WriteStartElement("AbmessungenStatikModulfelder_m")
                ' The list is turned into an array because the helper takes a PointF array. An
                ' empty list produces an empty wrapper element.
                Galnelio.Helper.XML.AddPointFArrayToXML(p_writer, Me.m_AbmessungenStatikModulfelder_m.ToArray())
                p_writer.WriteEndElement()
            End If

            'Die Pfeile müssen besonders geschrieben werden
            If Not m_PosHorizontalePfeile Is Nothing AndAlso m_PosHorizontalePfeile.Count > 0 Then
                ' Unlike the grid, both arrow lists are skipped when they are empty as well as
                ' when they are Nothing.
                Me.writeXMLarrayOfClass(Me.m_PosHorizontalePfeile.ToArray, p_writer, "m_PosHorizontalePfeile")
            End If
            If Not m_PosVertikalePfeile Is Nothing AndAlso m_PosVertikalePfeile.Count > 0 Then
                Me.writeXMLarrayOfClass(Me.m_PosVertikalePfeile.ToArray, p_writer, "m_PosVertikalePfeile")
            End If
            Me.writeXMLvalue(p_writer, "HoeheLattung_mm", m_HoeheLattung_mm)

            ' The base serialization runs last. For Obrotor, the Generator and unit list must stay
            ' cleared until this call has returned.
            MyBase.WriteXml(p_writer)

            If TypeOf Me.BaseGestellsystem Is PVscout.BaseGestellsystem.Obrotor Then
                ' Generator is restored from the rack system's own Generator, not from the value
                ' held before it was cleared.
                Me.Generator = Me.BaseGestellsystem.Generator
                Me.ListePvGeneratorEinheiten = New List(Of Galnelio.Dachzeichnung.Data.IGeneratoreinheit)
                Me.ListePvGeneratorEinheiten.AddRange(ListeMitPvEinheiten)
            End If
        End Sub

        ''' <summary>
        ''' The order matters. The base copy comes first, then the PV module and the dimensions, and
        ''' only then the rack system. That way getDefaultGestellsystem(Me) sees the dimensions
        ''' already set.
        ''' </summary>
        Public Sub New(ByVal p_Dachdaten As Galnelio.Dachzeichnung.Data.Dachzeichnung _
                       , p_SonnenEinfallwinkel_grad As Integer _
                       , ByVal p_DachAbmessung_a_mm As Decimal _
                       , ByVal p_DachAbmessung_b_mm As Decimal _
                       , ByVal p_DachAbmessung_c_mm As Decimal _
                       , ByVal p_DachAbmessung_d_mm As Decimal _
                       , ByVal p_DachAbmessung_e_mm As Decimal _
                       , p_BaseGestellsystem As BaseGestellsystem _
                       , p_MaterialArt As Galnelio.Typ.Materialart _
                       , ByVal p_Blechdicke_mm As Decimal _
                       , ByVal p_Stahlqualitaet As String _
                       , p_ModulfeldInfoAluGrid As List(Of Galnelio.Dachzeichnung.Data.Modulfield) _
                       , p_EckpunkteAusAbmessungenGenerieren As Boolean _
                       , ByVal p_PvModul As Galnelio.Artikel.PVModul)
            MyBase.New(p_Dachdaten)

            ' A missing module does not stop construction. A message with the PV module database
            ' count is shown, PVModul is not assigned here, and the remaining setup still runs.
            If p_PvModul Is Nothing Then
                ModMsgBox.MsgBox("DatenDachzeichnung:New:p_PvModul Is Nothing: PVModulDatenbank.Count: " & getPVModulDatabase().Count, MsgBoxStyle.Information, "", 0UI, 0US, 0)
            Else
                ' PVModul is set from a clone, not to the passed module itself.
                MyBase.PVModul = CType(p_PvModul.Clone(), Galnelio.Artikel.PVModul)
            End If

            Me.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkel_grad

            Me.DachAbmessung_a_mm = p_DachAbmessung_a_mm
            Me.DachAbmessung_b_mm = p_DachAbmessung_b_mm
            Me.DachAbmessung_c_mm = p_DachAbmessung_c_mm
            Me.DachAbmessung_d_mm = p_DachAbmessung_d_mm
            Me.DachAbmessung_e_mm = p_DachAbmessung_e_mm

            'Selbstverständlich gleiches auch in ModPVscoutRibbon
            If p_BaseGestellsystem Is Nothing Then
                ' Used when no rack system is passed. The current object is handed over so the
                ' choice can depend on its already assigned values.
                Me.BaseGestellsystem = PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(Me)
            Else
                Me.BaseGestellsystem = p_BaseGestellsystem

            End If

            Me.Materialart = p_MaterialArt
            Me.Blechdicke_mm = p_Blechdicke_mm

            Me.Stahlqualitaet = p_Stahlqualitaet
            ' The grid is always a fresh list of clones, so changes to the caller's module fields
            ' do not reach this drawing. p_ModulfeldInfoAluGrid must not be Nothing, because the
            ' For Each would fail; an empty list gives an empty grid.
            Me.ModulfeldInfoAluGrid = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)

            For Each currentModulfeld As Galnelio.Dachzeichnung.Data.Modulfield In p_ModulfeldInfoAluGrid
                Me.ModulfeldInfoAluGrid.Add(CType(currentModulfeld.Clone(), Galnelio.Dachzeichnung.Data.Modulfield))
            Next

            ' The corner points use Dachart from the copied drawing together with the raw a–e
            ' arguments. When the flag is False, whatever corners came with p_Dachdaten stay in
            ' place.
            If p_EckpunkteAusAbmessungenGenerieren = True Then
                erzeugeDachEckpunkte(Me.Dachart _
                                     , p_DachAbmessung_a_mm _
                                     , p_DachAbmessung_b_mm _
                                     , p_DachAbmessung_c_mm _
                                     , p_DachAbmessung_d_mm _
                                     , p_DachAbmessung_e_mm)
            End If
            ' These three flags are reset on every construction, regardless of the copied
            ' drawing's values.
            Me.WarInUserDachzeichnung = False
            Me.BlitzschutzVorhanden = False 'Evtl. auch in Settings möglich
            Me.UessTyp2 = False
        End Sub

        ''' <summary>
        ''' p_dachart plays no part in the choice; only the runtime type of p_Gestellsystem decides
        ''' the margin.
        ''' </summary>
        Public Sub setzeStandardDachRand(p_dachart As Galnelio.Typ.Dachart, p_Gestellsystem As BaseGestellsystem)
            ' Welvotia gets 0.01 m (10 mm) on every side; every other system, and also Nothing,
            ' gets 0.15 m (150 mm).
            If Not p_Gestellsystem Is Nothing AndAlso TypeOf p_Gestellsystem Is PVscout.BaseGestellsystem.Welvotia Then
                Me.setzeRandLinks_m(0.01)
                Me.setzeRandRechts_m(0.01)
                Me.setzeRandOben_m(0.01)
                Me.setzeRandUnten_m(0.01)
            Else
                Me.setzeRandLinks_m(0.15)
                Me.setzeRandRechts_m(0.15)
                Me.setzeRandOben_m(0.15)
                Me.setzeRandUnten_m(0.15)
            End If
        End Sub

        Public Property WarInUserDachzeichnung() As Boolean
            Get
                Return m_WarInUserDachzeichnung
            End Get
            Set(value As Boolean)
                m_WarInUserDachzeichnung = value
            End Set
        End Property

        Public Property SonnenEinfallwinkel_grad() As Integer
            Get
                Return m_SonnenEinfallwinkel_grad
            End Get
            Set(value As Integer)
                m_SonnenEinfallwinkel_grad = value
            End Set
        End Property

        Public Property DachAbmessung_a_mm() As Decimal
            Get
                Return m_DachAbmessung_a_mm
            End Get
            Set(value As Decimal)
                m_DachAbmessung_a_mm = value
            End Set
        End Property

        Public Property DachAbmessung_b_mm() As Decimal
            Get
                Return m_DachAbmessung_b_mm
            End Get
            Set(value As Decimal)
                m_DachAbmessung_b_mm = value
            End Set
        End Property

        Public Property DachAbmessung_c_mm() As Decimal
            Get
                Return m_DachAbmessung_c_mm
            End Get
            Set(value As Decimal)
                m_DachAbmessung_c_mm = value
            End Set
        End Property

        Public Property DachAbmessung_d_mm() As Decimal
            Get
                Return m_DachAbmessung_d_mm
            End Get
            Set(value As Decimal)
                m_DachAbmessung_d_mm = value
            End Set
        End Property

        Public Property DachAbmessung_e_mm() As Decimal
            Get
                Return m_DachAbmessung_e_mm
            End Get
            Set(value As Decimal)
                m_DachAbmessung_e_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this does not touch Generator. WriteXml later reads Generator from the Obrotor
        ''' rack system when it restores the object.
        ''' </summary>
        Public Property BaseGestellsystem() As BaseGestellsystem
            Get
                Return m_BaseGestellsystem
            End Get
            Set(value As BaseGestellsystem)
                m_BaseGestellsystem = value
            End Set
        End Property

        Public Property Blechdicke_mm() As Decimal
            Get
                Return m_Blechdicke_mm
            End Get
            Set(value As Decimal)
                m_Blechdicke_mm = value
            End Set
        End Property

        Public Property Materialart() As Galnelio.Typ.Materialart
            Get
                Return m_Materialart
            End Get
            Set(value As Galnelio.Typ.Materialart)
                m_Materialart = value
            End Set
        End Property

        Public Property Stahlqualitaet() As String
            Get
                Return m_Stahlqualitaet
            End Get
            Set(value As String)
                m_Stahlqualitaet = value
            End Set
        End Property

        Public Property ModulfeldInfoAluGrid() As List(Of Galnelio.Dachzeichnung.Data.Modulfield)
            Get
                ' The getter never returns Nothing: the first read creates an empty list. WriteXml
                ' bypasses this and checks the field itself.
                If m_ModulfeldInfoAluGrid Is Nothing Then
                    m_ModulfeldInfoAluGrid = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)
                End If
                Return m_ModulfeldInfoAluGrid
            End Get
            Set(value As List(Of Galnelio.Dachzeichnung.Data.Modulfield))
                m_ModulfeldInfoAluGrid = value
            End Set
        End Property

        ''' <summary>
        ''' There is no lazy creation here, so this can return Nothing. In that case WriteXml writes
        ''' no AbmessungenStatikModulfelder_m element.
        ''' </summary>
        Public Property AbmessungenStatikModulfelder_m() As List(Of System.Drawing.PointF)
            Get
                Return m_AbmessungenStatikModulfelder_m
            End Get
            Set(value As List(Of System.Drawing.PointF))
                m_AbmessungenStatikModulfelder_m = value
            End Set
        End Property
    End Class


End Namespace
