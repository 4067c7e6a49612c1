' Holds one PV module from the older PVscout drawing data, adding spacing, orientation, string
' wiring, inverter and color values to what Item provides. The conversion function builds a new
' Galnelio.Dachzeichnung.Data.PVModul from these values. It resolves the inverter from its stored
' article number through a database lookup.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Interface.Strangverschaltung

Namespace PVscout.Dachzeichnung.Data
    Public Class PVModul
        Inherits PVscout.Dachzeichnung.Data.Item
        ''' <summary>
        ''' 2D-Modulabstand, wenn Draufsicht, 1D sonst
        ''' </summary>
        Private m_Modulabstand_mm As System.Drawing.Size
        ''' <summary>
        ''' Copied as-is into the converted module; Size is a structure, so the new module gets its
        ''' own copy.
        ''' </summary>
        Public Property ModulAbstand_mm As System.Drawing.Size
            Get
                Return Me.m_Modulabstand_mm
            End Get
            Set(value As System.Drawing.Size)
                Me.m_Modulabstand_mm = value
            End Set
        End Property

        Private m_Hochkant As Boolean
        Public Property Hochkant As Boolean
            Get
                Return Me.m_Hochkant
            End Get
            Set(value As Boolean)
                Me.m_Hochkant = value
            End Set
        End Property

        ''' <summary>
        ''' Wurde dieses Modul verschaltet? "ganz" oder teilweise
        ''' </summary>
        Private m_IstVerschaltet As Boolean
        Public Property IstVerschaltet As Boolean
            Get
                Return Me.m_IstVerschaltet
            End Get
            Set(value As Boolean)
                Me.m_IstVerschaltet = value
            End Set
        End Property

        ''' <summary>
        ''' fortlaufende Zahl
        ''' </summary>
        ''' <remarks>ehemals StrangPosition_i </remarks>
        Private m_StrangNummerFortlaufend As Integer
        ''' <summary>
        ''' Copied unchanged into the converted module, together with StrangNummerWR and
        ''' StrangColor.
        ''' </summary>
        Public Property StrangNummerFortlaufend As Integer
            Get
                Return Me.m_StrangNummerFortlaufend
            End Get
            Set(value As Integer)
                Me.m_StrangNummerFortlaufend = value
            End Set
        End Property

        ''' <summary>
        ''' fortlaufende Zahl pro Wechselrichter
        ''' </summary>
        ''' <remarks>ehemals zugehoeriger_Strang_i </remarks>
        Private m_StrangNummerWR As Integer
        Public Property StrangNummerWR As Integer
            Get
                Return Me.m_StrangNummerWR
            End Get
            Set(value As Integer)
                Me.m_StrangNummerWR = value
            End Set
        End Property

        Private m_WRArtikelnummer As String
        ''' <summary>
        ''' Used only during conversion, as the key for the inverter lookup; the new module receives
        ''' the inverter object rather than this number.
        ''' </summary>
        Public Property WRArtikelnummer As String
            Get
                Return Me.m_WRArtikelnummer
            End Get
            Set(value As String)
                Me.m_WRArtikelnummer = value
            End Set
        End Property

        Private m_WRNummer As Integer
        Public Property WRNummer As Integer
            Get
                Return Me.m_WRNummer
            End Get
            Set(value As Integer)
                Me.m_WRNummer = value
            End Set
        End Property

        ''' <summary>
        ''' ehemals StrangFarbe_E
        ''' </summary>
        Private m_StrangColor As Integer
        Public Property StrangColor As Integer
            Get
                Return Me.m_StrangColor
            End Get
            Set(value As Integer)
                Me.m_StrangColor = value
            End Set
        End Property

#Region "Wandlung PVscout Modul in neues Modul"
        ''' <summary>
        ''' wandelt Modul der alten PVscout-Generation in das neue Modul
        ''' </summary>
        Function wandleAltePVModuleInDZDLLPVModule() As Galnelio.Dachzeichnung.Data.PVModul
            ' Starts from a fresh module, so only the fields set below carry over and everything
            ' else keeps the new type's defaults.
            Dim x As New Galnelio.Dachzeichnung.Data.PVModul
            x.ID = Me.ID
            x.Name = Me.Name

            ' The new module's point list may be Nothing after construction; creating it first
            ' keeps the Add calls below from failing.
            If x.ListeEckpunkteVonLinksUnten_m Is Nothing Then
                x.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF)
            End If

            ' A missing source list leaves the target with an empty list rather than Nothing.
            ' Points are added one by one, and PointF is a structure, so the two modules share
            ' neither the list nor its points.
            If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
                For Each v As Drawing.PointF In Me.ListeEckpunkteVonLinksUnten_m
                    x.ListeEckpunkteVonLinksUnten_m.Add(v)
                Next
            End If

            x.ModulAbstand_mm = Me.m_Modulabstand_mm
            x.Hochkant = Me.m_Hochkant
            x.WRNummer = Me.m_WRNummer

            ' Any exception from the lookup is caught and leaves Wechselrichter as Nothing, so a
            ' failed lookup does not stop the conversion; callers must allow for a module without
            ' an inverter.
            Try
                x.Wechselrichter = ModPVscout.getWechselrichterAusDB(Me.m_WRArtikelnummer)
            Catch ex As Exception
                x.Wechselrichter = Nothing
            End Try

            x.StrangNummerWR = Me.m_StrangNummerWR
            x.StrangNummerFortlaufend = Me.m_StrangNummerFortlaufend
            x.StrangColor = Me.m_StrangColor

            Return x
        End Function
#End Region

        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub WriteXml(ByVal writer As Xml.XmlWriter)

        End Sub


    End Class
End Namespace
