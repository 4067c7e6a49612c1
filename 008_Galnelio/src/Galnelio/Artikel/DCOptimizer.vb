' Describes a DC optimizer article by a type label, the module library that belongs to it and the
' manufacturer whose library comes first, on top of the shared Artikel data. Two shared factories
' build fixed lists of such articles through the three-argument constructor. WriteXml writes the
' base elements first and then Typ, SmartModuleLib and TopLibHersteller. ReadXmlSelect claims
' exactly those three names and hands any other element to the base.
Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' DC-Optimierer (Leistungsoptimierer am Modul, Modulwechselrichter). Die Datenbank der
    ''' Optimierer wird aus getHardcodedArtikel geschrieben (erzeugeDCOptimizerDB).
    ''' </summary>
    Public Class DCOptimizer
        Inherits Artikel

        Public Property Typ As String = String.Empty

        ''' <summary>Die Modul-Bibliothek (.smart), die zum Optimierer gehört.</summary>
        Public Property SmartModuleLib As String = String.Empty

        ''' <summary>Der Hersteller, dessen Bibliothek oben steht.</summary>
        Public Property TopLibHersteller As String = String.Empty

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sets only number, manufacturer and type; the two library fields keep their String.Empty
        ''' defaults until setSmartModuleLib or setTopLibHersteller is called.
        ''' </summary>
        Public Sub New(ByVal p_Artikelnummer As String, ByVal p_Hersteller As String, ByVal p_Typ As String)
            MyBase.New()
            Artikelnummer = p_Artikelnummer
            Hersteller = p_Hersteller
            Typ = p_Typ
        End Sub

        Public Sub setSmartModuleLib(ByVal p_Dateiname As String)
            SmartModuleLib = p_Dateiname
        End Sub

        ''' <summary>Stellt die Bibliothek des eigenen Herstellers nach oben.</summary>
        Public Sub setTopLibHersteller()
            ' Takes the manufacturer as it is at call time; a later change to Hersteller does not
            ' move TopLibHersteller with it.
            TopLibHersteller = Hersteller
        End Sub

        ''' <summary>
        ''' Die Optimierer, die das Programm mitbringt.
        ''' </summary>
        Public Shared Function getHardcodedArtikel() As List(Of DCOptimizer)
            ' Builds new objects on every call, so callers may change the returned list and its
            ' entries without affecting later calls.
            Return New List(Of DCOptimizer) From {
                New DCOptimizer("P300-5NC4ARS", "SolarEdge", "P300"),
                New DCOptimizer("P370-5NC4AFS", "SolarEdge", "P370"),
                New DCOptimizer("P404-5NC4AFS", "SolarEdge", "P404")}
        End Function

        ''' <summary>
        ''' Die Optimierer und Modulwechselrichter der ALVAVEL-Ausgabe.
        ''' </summary>
        Public Shared Function getHardcodedArtikelALVAVEL() As List(Of DCOptimizer)
            Return New List(Of DCOptimizer) From {
                New DCOptimizer("SM3320-15A", "Diodes Incorporated", "SM3320"),
                New DCOptimizer("MICRO-0.25-I-OUTD-US-208", "Power-One", "Aurora Micro Inverter"),
                New DCOptimizer("M215-60-2LL-S22", "Enphase", "M215")}
        End Function

#Region "XML"

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Typ"
                    Typ = p_reader.ReadElementString()
                Case "SmartModuleLib"
                    SmartModuleLib = p_reader.ReadElementString()
                Case "TopLibHersteller"
                    TopLibHersteller = p_reader.ReadElementString()
                Case Else
                    ' Returning the base result tells the caller whether the element was consumed;
                    ' the three cases above return True after reading their element.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("Typ", Typ)
            p_writer.WriteElementString("SmartModuleLib", SmartModuleLib)
            p_writer.WriteElementString("TopLibHersteller", TopLibHersteller)
        End Sub

#End Region

    End Class

End Namespace
