' Holds the input values of a rack configuration for one roof (loads, roof pitch, Attika heights,
' module, options, row spacing, ballast and two part lists) and writes them out as XML. Most
' properties simply read and write a backing field. ReihenTeilung is the exception: it replaces a
' zero with a derived spacing. That derivation runs from the ReihenTeilung setter through
' mt_ReihenTeilungGrob into berechneReihenTeilung, which reads Modul, GsysArt and the angles, so
' these must be set before a zero spacing is assigned. WriteXml writes nested objects only when
' they are set and part lists only when they are non-empty, so each of those elements is optional
' for a reader.
Option Strict On
Option Explicit On

Imports Galnelio
Imports Obrotor.Typ
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace PVscout.BaseGestellsystem
Partial Public Class Obrotor
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

#Region "Variablen"


    '########### BEREICH FÜR BERECHNUNG ####################

    'muss berechnet werden

    '###################################################


#End Region

    ''' <summary>
    ''' Writes one element per value in a fixed order, with element names taken from
    ''' SerialisationTags. Numbers and booleans go through CStr, which formats with the current
    ''' culture. For example, 2.31 is written as 2,31 under a German culture, so the value has to be
    ''' parsed back under the same culture.
    ''' </summary>
    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

        ' TaskOwner comes first, wrapped in l_DesignObject. Its a_Type attribute carries the
        ' assembly-qualified type name, so a reader can create the right type before handing it
        ' the inner XML. When TaskOwner is Nothing, the whole element is left out.
        If TaskOwner IsNot Nothing Then
            writer.WriteStartElement(SerialisationTags.l_DesignObject)
            writer.WriteAttributeString(SerialisationTags.a_Type, TaskOwner.GetType.AssemblyQualifiedName)
            TaskOwner.WriteXml(writer)
            writer.WriteEndElement() 'l_DesignObject
        End If

        writer.WriteElementString(SerialisationTags.s_Winddruck_kN_pro_m2, CStr(Winddruck_kN_pro_m2))
        writer.WriteElementString(SerialisationTags.s_SneelastAmBoden_kN_pro_m2, CStr(SchneelastAmBoden_kN_pro_m2))
        writer.WriteElementString(SerialisationTags.s_Dachneigung_Grad, CStr(Dachneigung_Grad))
        writer.WriteElementString(SerialisationTags.s_HoeheAttikaNord_mm, CStr(HoeheAttikaNord_mm))
        writer.WriteElementString(SerialisationTags.s_HoeheAttikaSued_mm, CStr(HoeheAttikaSued_mm))
        writer.WriteElementString(SerialisationTags.s_HoeheAttikaWest_mm, CStr(HoeheAttikaWest_mm))
        writer.WriteElementString(SerialisationTags.s_HoeheAttikaOst_mm, CStr(HoeheAttikaOst_mm))

        'Modul
        If Modul IsNot Nothing Then
            ' The module writes its own content inside s_Modul. With no module set, the element is
            ' omitted rather than written empty.
            writer.WriteStartElement(SerialisationTags.s_Modul)
            Modul.WriteXml(writer)
            writer.WriteEndElement() ' s_Modul
        End If

        writer.WriteElementString(SerialisationTags.s_OptionKabelklemmen, CStr(OptionKabelklemmen))
        writer.WriteElementString(SerialisationTags.s_OptionErdung, CStr(OptionErdung))

        ' Each part list becomes a container with one l_Element per entry, holding the name in
        ' a_Name and the quantity in a_Value. For example, an entry with quantity 4.5 gives
        ' a_Value 4.5, culture-formatted via ToString. Nothing and an empty dictionary both write
        ' no container, so on reading an empty list and a missing list look the same.
        If TempStueckliste IsNot Nothing AndAlso TempStueckliste.Count > 0 Then
            writer.WriteStartElement(SerialisationTags.s_Gestell_Material_NichtKostenpflichtig)
            For Each paar As KeyValuePair(Of String, Double) In TempStueckliste
                writer.WriteStartElement(SerialisationTags.l_Element)
                writer.WriteAttributeString(SerialisationTags.a_Name, paar.Key)
                writer.WriteAttributeString(SerialisationTags.a_Value, paar.Value.ToString)
                writer.WriteEndElement()  ' l_Element
            Next
            writer.WriteEndElement()  ' Gestell_Material_NichtKostenpflichtig
        End If

        ' Same layout as the list above, but under its own container tag, so the chargeable and
        ' non-chargeable lists stay apart when read back.
        If TempStuecklisteKostenpflichtig IsNot Nothing AndAlso TempStuecklisteKostenpflichtig.Count > 0 Then
            writer.WriteStartElement(SerialisationTags.s_Gestell_Material_Kostenpflichtig)
            For Each paar As KeyValuePair(Of String, Double) In TempStuecklisteKostenpflichtig
                writer.WriteStartElement(SerialisationTags.l_Element)
                writer.WriteAttributeString(SerialisationTags.a_Name, paar.Key)
                writer.WriteAttributeString(SerialisationTags.a_Value, paar.Value.ToString)
                writer.WriteEndElement()  ' l_Element
            Next
            writer.WriteEndElement()  ' Gestell_Material_Kostenpflichtig
        End If

        writer.WriteElementString(SerialisationTags.s_ReihenverbinderGeschraubt, CStr(ReihenverbinderGeschraubt))
        ' Reads the field directly, but the ModultraegerVormontiert property returns that same
        ' field, so the output is identical.
        writer.WriteElementString(SerialisationTags.s_ModultraegerVormontiert, CStr(m_ModultraegerVormontiert))
        writer.WriteElementString(SerialisationTags.s_AnzahlBiegeWerkzeuge, CStr(AnzahlBiegeWerkzeuge))
        ' Goes through the getter and therefore writes whatever the setter stored, including a
        ' spacing derived from a zero input.
        writer.WriteElementString(SerialisationTags.s_ReihenTeilung, CStr(ReihenTeilung))
        writer.WriteElementString(SerialisationTags.s_SteinGroessePrimaer, CStr(SteinGroessePrimaer))
        writer.WriteElementString(SerialisationTags.s_SteinGroesseSekondaer, CStr(SteinGroesseSekondaer))

        ' The system type serialises itself inside s_GsysArt and is skipped when not set.
        If m_GsysArt IsNot Nothing Then
            writer.WriteStartElement(SerialisationTags.s_GsysArt)
            m_GsysArt.WriteXml(writer)
            writer.WriteEndElement() ' s_GsysArt
        End If

        writer.WriteElementString(SerialisationTags.s_Gsys_Sonneneinfallswinkel_Grad, CStr(m_SonnenEinfallswinkel_Grad))

        ' The tilt angle is written from its field, because Aufstaenderungswinkel_Grad is
        ' read-only.
        writer.WriteElementString(SerialisationTags.ku8_Aufstaenderungswinkel_Grad, CStr(m_AufstaenderungsWinkel))

        ' Tests the field but writes through the Befestiger property, which returns that same
        ' field.
        If m_Befestiger IsNot Nothing Then
            writer.WriteStartElement(SerialisationTags.l_Befestiger)
            Befestiger.WriteXml(writer)
            writer.WriteEndElement() ' l_Befestiger
        End If

        'für Trapezverlegung
        writer.WriteElementString(SerialisationTags.s_Option_Trapezverlegung_mit_Hochsickensuppen, CStr(m_istTrapezHF))

        ' The wind coefficients, ballast values and row count close the list. They are written
        ' after the optional elements above, and that position is part of the layout a reader
        ' sees.
        writer.WriteElementString(SerialisationTags.s_CpWertGlobalH, CStr(CpWertGlobalH))
        writer.WriteElementString(SerialisationTags.s_CpWertGlobalV, CStr(CpWertGlobalV))
        writer.WriteElementString(SerialisationTags.s_BallastGleitenEinzel, CStr(BallastGleitenEinzel))
        writer.WriteElementString(SerialisationTags.s_BallastAbhebenEinzel, CStr(BallastAbhebenEinzel))
        writer.WriteElementString(SerialisationTags.s_AnzahlReihen, CStr(AnzahlReihen))

    End Sub

#Region "Accessors"

    ''' <summary>
    ''' berechneReihenTeilung reads this for the module length. While it is Nothing, a derived row
    ''' spacing comes out as 0.
    ''' </summary>
    Public Property Modul As Galnelio.Artikel.PVModul
        Get
            Return m_Modul
        End Get
        Set(value As Galnelio.Artikel.PVModul)
            m_Modul = value
        End Set
    End Property

    Public Property Winddruck_kN_pro_m2 As Decimal
        Get
            Return m_Winddruck_kN_pro_m2
        End Get
        Set(value As Decimal)
            m_Winddruck_kN_pro_m2 = value
        End Set
    End Property

    Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
        Get
            Return m_SchneelastAmBoden_kN_pro_m2
        End Get
        Set(value As Decimal)
            m_SchneelastAmBoden_kN_pro_m2 = value
        End Set
    End Property

    Public Property Dachneigung_Grad As Decimal
        Get
            Return m_Dachneigung_Grad
        End Get
        Set(value As Decimal)
            m_Dachneigung_Grad = value
        End Set
    End Property

    Public Property HoeheAttikaNord_mm As Double
        Get
            Return m_HoeheAttikaNord_mm
        End Get
        Set(value As Double)
            m_HoeheAttikaNord_mm = value
        End Set
    End Property

    Public Property HoeheAttikaSued_mm As Double
        Get
            Return m_HoeheAttikaSued_mm
        End Get
        Set(value As Double)
            m_HoeheAttikaSued_mm = value
        End Set
    End Property

    Public Property HoeheAttikaWest_mm As Double
        Get
            Return m_HoeheAttikaWest_mm
        End Get
        Set(value As Double)
            m_HoeheAttikaWest_mm = value
        End Set
    End Property

    Public Property HoeheAttikaOst_mm As Double
        Get
            Return m_HoeheAttikaOst_mm
        End Get
        Set(value As Double)
            m_HoeheAttikaOst_mm = value
        End Set
    End Property

    Public Property OptionBSMA As Global.Obrotor.Typ.Bautenschutz
        Get
            Return m_OptionBSMA
        End Get
        Set(value As Global.Obrotor.Typ.Bautenschutz)
            m_OptionBSMA = value
        End Set
    End Property

    Public Property OptionKabelklemmen As Boolean
        Get
            Return m_OptionKabelklemmen
        End Get
        Set(value As Boolean)
            m_OptionKabelklemmen = value
        End Set
    End Property

    Public Property OptionErdung As Boolean
        Get
            Return m_OptionErdung
        End Get
        Set(value As Boolean)
            m_OptionErdung = value
        End Set
    End Property

    Public Property ReihenverbinderGeschraubt As Boolean
        Get
            Return m_ReihenverbinderGeschraubt
        End Get
        Set(value As Boolean)
            m_ReihenverbinderGeschraubt = value
        End Set
    End Property

    Public Property ModultraegerVormontiert As Boolean
        Get
            Return m_ModultraegerVormontiert
        End Get
        Set(value As Boolean)
            m_ModultraegerVormontiert = value
        End Set
    End Property

    Public Property AnzahlBiegeWerkzeuge As Integer
        Get
            Return m_AnzahlBiegeWerkzeuge
        End Get
        Set(value As Integer)
            m_AnzahlBiegeWerkzeuge = value
        End Set
    End Property

    ''' <summary>
    ''' Reihenabstand
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Property ReihenTeilung As Double
        Get
            Return m_ReihenTeilung
        End Get
        Set(value As Double)
            ' A zero is treated as "not given". For AUFSTAENDERUNG_MACH1 the spacing is derived
            ' from module length and angles and rounded to three decimals; every other system type
            ' gets 2.31. Example: a 1700 mm module, 10° tilt and a 20° sun angle give 1.7·cos10° +
            ' 1.7·sin10°/tan20° ≈ 1.674 + 0.811 = 2.485. Any non-zero value, including a negative
            ' one, is stored unchanged.
            If value = 0 Then
                If GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1 Then
                    m_ReihenTeilung = CDbl(Math.Round(mt_ReihenTeilungGrob(False), 3))
                Else
                    m_ReihenTeilung = 2.31
                End If
            Else
                m_ReihenTeilung = value
            End If
        End Set
    End Property

    Public Property SteinGroessePrimaer As Double
        Get
            Return m_SteinGroessePrimaer
        End Get
        Set(value As Double)
            m_SteinGroessePrimaer = value
        End Set
    End Property

    Public Property SteinGroesseSekondaer As Double
        Get
            Return m_SteinGroesseSekondaer
        End Get
        Set(value As Double)
            m_SteinGroesseSekondaer = value
        End Set
    End Property


    ''' <summary>
    ''' The setter keeps the caller's dictionary reference, so entries changed by the caller
    ''' afterwards appear in the next WriteXml output.
    ''' </summary>
    Public Property TempStueckliste As Dictionary(Of String, Double)
        Get
            Return m_TempStueckliste
        End Get
        Set(value As Dictionary(Of String, Double))
            m_TempStueckliste = value
        End Set
    End Property

    Public Property TempStuecklisteKostenpflichtig As Dictionary(Of String, Double)
        Get
            Return m_TempStuecklisteKostenpflichtig
        End Get
        Set(value As Dictionary(Of String, Double))
            m_TempStuecklisteKostenpflichtig = value
        End Set
    End Property

    ''' <summary>
    ''' The ReihenTeilung setter reads this value. Set it before assigning a zero spacing, otherwise
    ''' the fixed 2.31 may be chosen instead of the derived spacing.
    ''' </summary>
    Public Property GsysArt As Global.Obrotor.Typ.Gestellsystem
        Get
            Return m_GsysArt
        End Get
        Set(value As Global.Obrotor.Typ.Gestellsystem)
            m_GsysArt = value
        End Set
    End Property

    Public Property Sonneneinfallswinkel_Grad As Integer
        Get
            Return m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored angle to Decimal on every read. There is no setter, so callers cannot
    ''' change the angle through this property.
    ''' </summary>
    Public ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return New Decimal(m_AufstaenderungsWinkel)
        End Get
    End Property

    Public Property Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez
        Get
            Return m_Befestiger
        End Get
        Set(value As Global.Obrotor.Typ.BefestigungselementBfmTrapez)
            m_Befestiger = value
        End Set
    End Property

    Public Property istTrapezHF As Boolean
        Get
            Return m_istTrapezHF
        End Get
        Set(value As Boolean)
            m_istTrapezHF = value
        End Set
    End Property

    Public Property CpWertGlobalH As Double
        Get
            Return m_CpWertGlobalH
        End Get
        Set(value As Double)
            m_CpWertGlobalH = value
        End Set
    End Property


    Public Property CpWertGlobalV As Double
        Get
            Return m_CpWertGlobalV
        End Get
        Set(value As Double)
            m_CpWertGlobalV = value
        End Set
    End Property

    Public Property BallastGleitenEinzel As Double
        Get
            Return m_BallastGleitenEinzel
        End Get
        Set(value As Double)
            m_BallastGleitenEinzel = value
        End Set
    End Property

#End Region
#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Werte sind aus ihren Aufrufern (Bildschirm UserGestellsystemObrotor) geschrieben und werden gehalten wie gesetzt.
    Public Property Trapezprofil As Object
    Public Property Profil As Object
    Public Property Windleitblech As Boolean
    Public Property Rueckwand As Boolean
    Public Property Seitenblech As Boolean
    Public Property Kabelkanal As Boolean
    Public Property EigeneWerte As Galnelio.Typ.Entscheidung
    Public Property Schienenlaenge As Double
    Public Property Schienenabstand As Double
    Public Property Stuetzenabstand As Double
    Public Property Stuetzenhoehe As Double
    Public Property DachausstiegHoehe As Double
    Public Property DachausstiegAbstand As Double
    Public Property Randabstand As Double
    Public Property Eckabstand As Double
    Public Property Reihenanzahl As Integer
    Public Property IsE_Modul_Montage As Boolean
    ' Aus den Aufrufern (Dachzeichnung): die höchste zulässige Auflast; 0, bis die Daten sie setzen.
    Public Property MaxAuflast As Double
#End Region

#Region "Von den Aufrufern abgeleitet (Serialisierung, Reihenteilung)"
    ' Aus den Aufrufern (WriteXml): der Auftraggeber der Berechnung und die Ballastwerte, gehalten wie gesetzt.
    Public Property TaskOwner As System.Xml.Serialization.IXmlSerializable
    Public Property BallastAbhebenEinzel As Boolean
    Public Property AnzahlReihen As Integer
    Public Property Art_Kennung As String = ""

    ' Aus den Aufrufern: die Reihenteilung (Abstand von Reihe zu Reihe in m) aus Modullänge, Aufständerungswinkel
    ' und Sonneneinfallswinkel: L·cos(a) + L·sin(a)/tan(s), damit die vordere Reihe die hintere nicht verschattet.
    Public Function berechneReihenTeilung(ByVal p_Fein As Boolean) As Double
        ' Without a module, or with a sun angle of zero or less, the result is 0. This also keeps
        ' Tan(s) from being zero in the division below.
        If Me.Modul Is Nothing OrElse Me.SonnenEinfallwinkel_grad <= 0 Then Return 0
        ' Laenge_mm is divided by 1000 to give metres, so the whole result is in metres; e.g. 1700
        ' mm becomes 1.7.
        Dim l_m As Double = CDbl(Me.Modul.Laenge_mm) / 1000
        ' Both angles are converted from degrees to radians because Math.Cos, Sin and Tan expect
        ' radians; e.g. 10° becomes about 0.1745.
        Dim a As Double = CDbl(m_AufstaenderungsWinkel) * Math.PI / 180
        Dim s As Double = Me.SonnenEinfallwinkel_grad * Math.PI / 180
        Return l_m * Math.Cos(a) + l_m * Math.Sin(a) / Math.Tan(s)
    End Function

    ' Aus den Aufrufern (Obrotor_Class.berechneStueckliste): die Systemkomponenten eines Feldes sind die Stückliste,
    ' die das System für dieses Feld berechnet.
    Public Shared Function berechneSystemKomponentenSTL(ByVal p_Obrotor As Obrotor, ByVal p_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung,
                                                        ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        ' r_bill is handed on unchanged, and whatever berechneStueckliste returns is returned as
        ' is.
        Return p_Obrotor.berechneStueckliste(p_Dachzeichnung, p_FeldID, r_bill)
    End Function

    ''' <summary>
    ''' Passes p_Fein straight to berechneReihenTeilung. The ReihenTeilung setter calls this with
    ''' False and does the rounding itself.
    ''' </summary>
    Private Function mt_ReihenTeilungGrob(ByVal p_Fein As Boolean) As Double
        Return Me.berechneReihenTeilung(p_Fein)
    End Function

    ' Aus den Aufrufern (ReadXml): weitere Elemente liest das System nicht; Rückgabe False lässt ReadXml sie überspringen.
    Private Function ReadXmlElement(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Return False
    End Function
#End Region

End Class
End Namespace
