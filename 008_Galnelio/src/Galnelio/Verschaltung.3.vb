' Holds one PV wiring setup: the module, the inverter, the cabling, the terminal list and the
' optional stages (Y-connector, two module-distributor levels, DC disconnect, reducer box and
' adapter), along with yield and power-factor figures. Copy passes these parts by reference to a
' private constructor, so a copy and its original share every sub-object; Clone and Kopie both go
' through Copy. Many properties are several names for one backing field, so a write through any of
' them is seen through all the others. GetHashCode folds the terminals, in list order, together
' with the main stages and the inverter's order number into one string key built by HashBuilder.
Imports System.Xml.Serialization

Imports Galnelio.Interface.Strangverschaltung

Imports Galnelio.Artikel

Imports Datentypen

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, IVerschaltung

#Region "Properties / Eigenschaften"

#Region "Definiert alle Strangverschaltungsstufen"

#End Region
    'Blindleistung

    'Kosten

#End Region

    ''' <summary>
    ''' Share of the inverter's power in that of all modules, as Copy hands it on.
    ''' </summary>
    Public Property Leistungsgrad_WR_in_Bezug_zu_allen_Modulen() As Decimal

    ''' <summary>
    ''' The constructor Copy calls: takes every part as given (no copies). Whether Y-connectors are
    ''' present follows from the Y-connector stage itself, so p_sindYSteckereVorhanden is not kept.
    ''' </summary>
    Private Sub New(ByVal p_YStecker As Galnelio.Stufe.YStecker, ByVal p_PVModul As PVModul, ByVal p_Wechselrichter As Global.PVscout.Artikel.Wechselrichter, _
                    ByVal p_EinspeisemgmZusatzartikel As Artikel.Artikel, ByVal p_ModulverteilerStufe1 As Galnelio.Stufe.Modulverteiler, _
                    ByVal p_ModulverteilerStufe2 As Galnelio.Stufe.Modulverteiler, ByVal p_sindYSteckereVorhanden As Boolean, ByVal p_CosPhiWarnung As Boolean, _
                    ByVal p_DCFreischalterStufe As Galnelio.Stufe.Freischalter, ByVal p_Verkabelung As Verkabelung, ByVal p_Reduzierungskasten As Galnelio.Stufe.Reduzierer, _
                    ByVal p_AdapterStufe As Galnelio.Stufe.Adapter, ByVal p_arrAnschlussklemmen As Anschlussklemmenliste, ByVal p_EnergieErtragUndedaempft As Decimal, _
                    ByVal p_PerformanceRatio_prozent As Decimal, ByVal p_SolarLeistung As Decimal, ByVal p_Leistungsgrad_WR_in_Bezug_zu_allen_Modulen As Decimal)
        ' Runs the parameterless constructor first so its defaults are in place, and the
        ' assignments below then overwrite them with the given parts. Power factor and curtailment
        ' are not among the parameters, so a copy keeps whatever that constructor leaves in them.
        Me.New()
        m_YSteckerStufe = p_YStecker
        m_PVModul = p_PVModul
        m_Wechselrichter = p_Wechselrichter
        m_EinspeisemgmZusatzartikel = p_EinspeisemgmZusatzartikel
        m_ModulverteilerStufe1 = p_ModulverteilerStufe1
        m_ModulverteilerStufe2 = p_ModulverteilerStufe2
        m_CosPhiWarnung = p_CosPhiWarnung
        m_DCFreischalterStufe = p_DCFreischalterStufe
        m_Verkabelung = p_Verkabelung
        m_Reduzierungskasten = p_Reduzierungskasten
        m_AdapterStufe = p_AdapterStufe
        m_arrAnschlussklemmen = p_arrAnschlussklemmen
        ' The figures from here on are set through their properties rather than their backing
        ' fields, so whatever those setters do also runs for the copy.
        EnergieErtragUndedaempft = p_EnergieErtragUndedaempft
        PerformanceRatio_prozent = p_PerformanceRatio_prozent
        SolarLeistung = p_SolarLeistung
        Leistungsgrad_WR_in_Bezug_zu_allen_Modulen = p_Leistungsgrad_WR_in_Bezug_zu_allen_Modulen
    End Sub

#Region "Kopiert die Klasse"
    ''' <summary>
    ''' Kopiert die Klasse des Datensatzes selbst.
    ''' </summary>
    ''' <returns>Die Kopie des Datensatzes (es werden keine Unterobjekte kopiert)</returns>
    Public Function Copy() As Verschaltung

        ' Each optional part is taken over only when it is present. A CType to its own declared
        ' type returns the same reference, so the copy points at the very stage objects of the
        ' original, and an absent part stays Nothing.
        Dim aYStecker As Galnelio.Stufe.YStecker = Nothing
        If Not YSteckerStufe Is Nothing Then
            aYStecker = CType(Me.YSteckerStufe, Galnelio.Stufe.YStecker)
        End If
        Dim aModulverteiler1 As Galnelio.Stufe.Modulverteiler = Nothing
        If Not ModulverteilerStufe1 Is Nothing Then
            aModulverteiler1 = CType(Me.ModulverteilerStufe1, Galnelio.Stufe.Modulverteiler)
        End If
        Dim aModulverteiler2 As Galnelio.Stufe.Modulverteiler = Nothing
        If Not ModulverteilerStufe2 Is Nothing Then
            aModulverteiler2 = CType(Me.ModulverteilerStufe2, Galnelio.Stufe.Modulverteiler)
        End If
        Dim aDCFreischalter As Galnelio.Stufe.Freischalter = Nothing
        If Not DCFreischalterStufe Is Nothing Then
            aDCFreischalter = CType(Me.DCFreischalterStufe, Galnelio.Stufe.Freischalter)
        End If
        Dim aReduzierungskasten As Galnelio.Stufe.Reduzierer = Nothing
        If Not Reduzierungskasten Is Nothing Then
            aReduzierungskasten = CType(Me.Reduzierungskasten, Galnelio.Stufe.Reduzierer)
        End If

        Dim aVerkabelung As Verkabelung = Nothing
        If Not Verkabelung Is Nothing Then
            aVerkabelung = DirectCast(Me.Verkabelung, Verkabelung)
        End If
        Dim aAdapterstufe As Galnelio.Stufe.Adapter = Nothing
        If Not AdapterStufe Is Nothing Then
            aAdapterstufe = CType(Me.AdapterStufe, Galnelio.Stufe.Adapter)
        End If
        Dim aArrAnschlussklemmen As Anschlussklemmenliste = Nothing
        ' The guard reads the field while the cast reads ArrAnschlussklemmen, and that property
        ' returns the same field.
        If Not m_arrAnschlussklemmen Is Nothing Then
            aArrAnschlussklemmen = CType(Me.ArrAnschlussklemmen, Anschlussklemmenliste)
        End If

        ' Module, inverter and feed-in article are passed without a null check. DirectCast and
        ' CType let Nothing through, so a part missing from the original is also missing from the
        ' copy.
        Dim neueVerschaltung As New Verschaltung(aYStecker, DirectCast(Me.PVModul, PVModul), DirectCast(Me.Wechselrichter, Global.PVscout.Artikel.Wechselrichter), CType(Me.EinspeisemgmZusatzartikel, Artikel.Artikel), aModulverteiler1, aModulverteiler2, Me.sindYSteckereVorhanden, Me.CosPhiWarnung, _
                                               aDCFreischalter, _
                                               aVerkabelung, _
                                               aReduzierungskasten, _
                                               aAdapterstufe, _
                                               aArrAnschlussklemmen, _
                                               Me.EnergieErtragUndedaempft, _
                                               Me.PerformanceRatio_prozent, _
                                               Me.SolarLeistung, Me.Leistungsgrad_WR_in_Bezug_zu_allen_Modulen)

        ' Changing the contents of a stage through the copy also changes the original. Only
        ' assigning a new object to a property on one side leaves the other side untouched.
        Return neueVerschaltung
    End Function
#End Region

    ''' <summary>
    ''' Klemmenbelegung, Anschlussklemmenliste and the read-only Anschlussliste expose this same
    ''' list.
    ''' </summary>
    Public Property ArrAnschlussklemmen() As Anschlussklemmenliste
        Get
            Return m_arrAnschlussklemmen
        End Get
        Set(ByVal value As Anschlussklemmenliste)
            m_arrAnschlussklemmen = value
        End Set
    End Property

    ''' <summary>
    ''' Prüft ob alle Anschlussklemmen im Array die gleichen Anschlüsse hat, wie die erste Anschlussklemme
    ''' </summary>
    ''' <returns>False, wenn die Verschaltung fehlerhaft ist</returns>
    Public Function alleKlemmenGleichVerschaltet() As Boolean
        ' A missing terminal list counts as consistently wired. An empty list also returns True,
        ' because the loop body, the only place that reads element 0, never runs.
        If Me.m_arrAnschlussklemmen Is Nothing Then Return True
        For Each ak As Anschlussklemme In Me.m_arrAnschlussklemmen
            ' On the first pass the first terminal is compared with itself. For terminals A, B and
            ' C the checks are A against A, B against A, then C against A, and the first mismatch
            ' returns False.
            If Not Anschlussklemme.Equals(ak, Me.m_arrAnschlussklemmen(0)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Backed by the same field as Modul.
    ''' </summary>
    Public Property PVModul() As Artikel.PVModul
        Get
            Return m_PVModul
        End Get
        Set(ByVal value As Artikel.PVModul)
            m_PVModul = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the same field that getWechselrichter returns.
    ''' </summary>
    Public Property Wechselrichter() As Global.PVscout.Artikel.Wechselrichter
        Get
            Return m_Wechselrichter
        End Get
        Set(ByVal value As Global.PVscout.Artikel.Wechselrichter)
            m_Wechselrichter = value
        End Set
    End Property

    Public Property Verkabelung() As Verkabelung
        Get
            Return m_Verkabelung
        End Get
        Set(ByVal value As Verkabelung)
            m_Verkabelung = value
        End Set
    End Property

    ''' <summary>
    ''' StufeYStecker, YStecker, YSteckerStufe and YSteckerliste all read and write m_YSteckerStufe.
    ''' YSteckerliste holds one stage object, not a list.
    ''' </summary>
    Public Property StufeYStecker() As Galnelio.Stufe.YStecker
        Get
            Return m_YSteckerStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.YStecker)
            m_YSteckerStufe = value
        End Set
    End Property

    ' The same fields under the names the calculating methods use.
    Public Property Modul() As Artikel.PVModul
        Get
            Return m_PVModul
        End Get
        Set(ByVal value As Artikel.PVModul)
            m_PVModul = value
        End Set
    End Property

    Public Property Anschlussklemmenliste() As Anschlussklemmenliste
        Get
            Return m_arrAnschlussklemmen
        End Get
        Set(ByVal value As Anschlussklemmenliste)
            m_arrAnschlussklemmen = value
        End Set
    End Property

    Public Property YStecker() As Galnelio.Stufe.YStecker
        Get
            Return m_YSteckerStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.YStecker)
            m_YSteckerStufe = value
        End Set
    End Property

    Public Property YSteckerStufe() As Galnelio.Stufe.YStecker
        Get
            Return m_YSteckerStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.YStecker)
            m_YSteckerStufe = value
        End Set
    End Property

    Public Property YSteckerliste() As Galnelio.Stufe.YStecker
        Get
            Return m_YSteckerStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.YStecker)
            m_YSteckerStufe = value
        End Set
    End Property

    ''' <summary>
    ''' Only the first distributor level can be reached under this name; the second level is exposed
    ''' only as ModulverteilerStufe2.
    ''' </summary>
    Public Property Modulverteiler() As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
        Set(ByVal value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe1 = value
        End Set
    End Property

    ''' <summary>
    ''' Freischalter, Freischalterliste and DCFreischalterStufe all share m_DCFreischalterStufe.
    ''' </summary>
    Public Property Freischalter() As Galnelio.Stufe.Freischalter
        Get
            Return m_DCFreischalterStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.Freischalter)
            m_DCFreischalterStufe = value
        End Set
    End Property

    Public Property Freischalterliste() As Galnelio.Stufe.Freischalter
        Get
            Return m_DCFreischalterStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.Freischalter)
            m_DCFreischalterStufe = value
        End Set
    End Property

    Public Function getWechselrichter() As Global.PVscout.Artikel.Wechselrichter
        Return m_Wechselrichter
    End Function

    ''' <summary>
    ''' A wiring holds one module type, so every MPP tracker carries the same module.
    ''' </summary>
    Public Function getPVModulAnMPPT(ByVal p_MPPIndex As Integer) As Artikel.PVModul
        Return m_PVModul
    End Function

    Public Function Clone() As Object
        ' Returns the same shallow copy as Copy, typed as Object.
        Return Me.Copy()
    End Function

    Public Property Klemmenbelegung() As Anschlussklemmenliste
        Get
            Return m_arrAnschlussklemmen
        End Get
        Set(ByVal value As Anschlussklemmenliste)
            m_arrAnschlussklemmen = value
        End Set
    End Property

    ''' <summary>
    ''' PV power at STC in W, as calcGesamtPVLeistung_W works it out.
    ''' </summary>
    Public ReadOnly Property PvLeistungStc_W() As Decimal
        Get
            ' Computed anew on every read, since nothing is cached here.
            Return calcGesamtPVLeistung_W()
        End Get
    End Property

    Public Function getPvStc_kW() As Decimal
        ' Divides by the Decimal literal 1000D, so the result stays a Decimal. For example, 9850 W
        ' gives 9.85 kW.
        Return calcGesamtPVLeistung_W() / 1000D
    End Function

    ''' <summary>
    ''' Leistungsfaktor_CosPhi_absolut and LeistungsfaktorCosPhi_absolut are two names for one
    ''' field, and Copy does not pass that field on.
    ''' </summary>
    Public Property Leistungsfaktor_CosPhi_absolut() As Decimal
        Get
            Return m_LeistungsfaktorCosPhi_absolut
        End Get
        Set(ByVal value As Decimal)
            m_LeistungsfaktorCosPhi_absolut = value
        End Set
    End Property

    Public ReadOnly Property Anschlussliste() As Anschlussklemmenliste
        Get
            Return m_arrAnschlussklemmen
        End Get
    End Property

    ' ReadXml reads its values through these, each with the default for a missing or unreadable value.
    Private Shared Function KonvertiereDecimal(ByVal p_Wert As String, ByVal p_Standard As Decimal) As Decimal
        Return Galnelio.Helper.XML.XMLStringToDecimal(p_Wert, p_Standard)
    End Function

    Private Shared Function KonvertiereDouble(ByVal p_Wert As String, ByVal p_Standard As Double) As Double
        Return Galnelio.Helper.XML.XMLStringToDouble(p_Wert, p_Standard)
    End Function

    Private Shared Function KonvertiereBoolean(ByVal p_Wert As String, ByVal p_Standard As Boolean) As Boolean
        Return Galnelio.Helper.XML.XMLStringToBoolean(p_Wert, p_Standard)
    End Function

    Public Function Kopie() As Verschaltung
        ' Gives the same shallow result as Copy and Clone, so the sub-objects are shared here as
        ' well.
        Return Me.Copy()
    End Function

    Public Property ModulverteilerStufe1() As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe1
        End Get
        Set(ByVal value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe1 = value
        End Set
    End Property

    Public Property ModulverteilerStufe2() As Galnelio.Stufe.Modulverteiler
        Get
            Return m_ModulverteilerStufe2
        End Get
        Set(ByVal value As Galnelio.Stufe.Modulverteiler)
            m_ModulverteilerStufe2 = value
        End Set
    End Property

    Public Property AdapterStufe() As Galnelio.Stufe.Adapter
        Get
            Return m_AdapterStufe
        End Get
        Set(ByVal value As Galnelio.Stufe.Adapter)
            m_AdapterStufe = value
        End Set
    End Property

    Public ReadOnly Property sindYSteckereVorhanden() As Boolean
        Get
            ' True only when the stage exists, has a nonzero count, and has both its plug and its
            ' socket article set. For example, Anzahl 4 with YSteckerBuchse left as Nothing
            ' returns False.
            If YSteckerStufe Is Nothing OrElse YSteckerStufe.Anzahl = 0 Then
                Return False
            End If
            If YSteckerStufe.YSteckerStecker Is Nothing Then Return False
            If Not YSteckerStufe.YSteckerBuchse Is Nothing Then Return True
            Return False
        End Get
    End Property

    Public Property DCFreischalterStufe() As Galnelio.Stufe.Freischalter
        Get
            Return m_DCFreischalterStufe
        End Get
        Set(value As Galnelio.Stufe.Freischalter)
            m_DCFreischalterStufe = value
        End Set
    End Property

    Public Property Reduzierungskasten() As Galnelio.Stufe.Reduzierer
        Get
            Return m_Reduzierungskasten
        End Get
        Set(value As Galnelio.Stufe.Reduzierer)
            m_Reduzierungskasten = value
        End Set
    End Property

    Public Property LeistungsfaktorCosPhi_absolut() As Decimal
        Get
            Return m_LeistungsfaktorCosPhi_absolut
        End Get
        Set(value As Decimal)
            m_LeistungsfaktorCosPhi_absolut = value
        End Set
    End Property

    Public Property CosPhiWarnung() As Boolean
        Get
            Return m_CosPhiWarnung
        End Get
        Set(value As Boolean)
            m_CosPhiWarnung = value
        End Set
    End Property


    ''' <summary>
    ''' Copy does not hand this curtailment value on to the new object.
    ''' </summary>
    Public Property Abriegelung_Wechselrichter_Prozent() As Double
        Get
            Return m_Abriegelung_Wechselrichter_Prozent
        End Get
        Set(value As Double)
            m_Abriegelung_Wechselrichter_Prozent = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to a copy by reference, like the stages.
    ''' </summary>
    Public Property EinspeisemgmZusatzartikel() As Artikel.Artikel
        Get
            Return m_EinspeisemgmZusatzartikel
        End Get
        Set(value As Artikel.Artikel)
            m_EinspeisemgmZusatzartikel = value
        End Set
    End Property

    Public Overloads Function GetHashCode() As String Implements IVerschaltung.GetHashCode
        ' Returns a String key, unlike the Integer returned by Object.GetHashCode.
        Dim hashcode As String = String.Empty
        If Not m_arrAnschlussklemmen Is Nothing Then

            ' The array has five slots. During the terminal loop only slots 0 and 1 are filled,
            ' and slots 2 to 4 stay Nothing.
            Dim hashObjekte(4) As String
            For Each ak As Anschlussklemme In Me.m_arrAnschlussklemmen
                ' Each step feeds the previous result back in, so the key depends on terminal
                ' order. For terminals A then B, the second step hashes the first step's result
                ' together with B's hash, so the order B then A gives a different chain.
                hashObjekte(0) = hashcode
                hashObjekte(1) = ak.GetHashCode.ToString
                hashcode = Galnelio.Interface.HashBuilder.getHashCode(hashObjekte)
            Next

            ' In the final round the chained terminal value, the hashes of the stages that are
            ' present and the inverter's order number go into one last HashBuilder call.
            hashObjekte(0) = hashcode
            ' Slot 1 still holds the last terminal's hash from the loop, so it is cleared before
            ' the Y-connector stage may fill it.
            hashObjekte(1) = Nothing
            If Not Me.StufeYStecker Is Nothing Then
                hashObjekte(1) = Me.StufeYStecker.GetHashCode
            End If
            If Not Me.ModulverteilerStufe1 Is Nothing Then
                hashObjekte(2) = Me.ModulverteilerStufe1.GetHashCode
            End If
            If Not ModulverteilerStufe2 Is Nothing Then
                hashObjekte(3) = Me.ModulverteilerStufe2.GetHashCode
            End If
            If Not DCFreischalterStufe Is Nothing Then
                hashObjekte(3) = DCFreischalterStufe.GetHashCode
            End If
            ' The inverter enters the key through its order number rather than through its object
            ' hash.
            hashObjekte(4) = Me.Wechselrichter.Bestellnummer
            hashcode = Galnelio.Interface.HashBuilder.getHashCode(hashObjekte)
        Else
            ' Without a terminal list the key is String.Empty, whatever the stages hold.
            hashcode = String.Empty
        End If

        Return hashcode
    End Function

End Class
End Namespace
