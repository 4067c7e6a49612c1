Namespace PVscout.BaseGestellsystem
Partial Public Class Obrotor
    Inherits Dachzeichnung.BaseGestellsystem
    Implements ICloneable

    ''' <summary>
    ''' Name des Elements, in dem das Modul abgelegt wird
    ''' </summary>
    Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
    ''' <summary>
    ''' Der Winddruck in kN/m²
    ''' </summary>
    Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
    ''' <summary>
    ''' die Schneelast in kN/Quadratmeter
    ''' </summary>
    Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
    ''' <summary>
    ''' Name des Elements, in dem die Neigung in Grad abgelegt wird
    ''' </summary>
    Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"

    ''' <summary>
    ''' Name des Attributes, in dem der typ abgelegt wird.
    ''' </summary>
    Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

    'Standards
    Private m_Modul As Galnelio.Artikel.PVModul
    Private m_Winddruck_kN_pro_m2 As Decimal
    Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
    Private m_Dachneigung_Grad As Decimal

    Private m_HoeheAttikaNord_mm As Double
    Private m_HoeheAttikaSued_mm As Double
    Private m_HoeheAttikaWest_mm As Double
    Private m_HoeheAttikaOst_mm As Double

    'Optionen
    Private m_OptionBSMA As Global.Obrotor.Typ.Bautenschutz
    Private m_OptionKabelklemmen As Boolean
    Private m_OptionErdung As Boolean

    'Stückliste
    Private m_TempStueckliste As Dictionary(Of String, Double)
    Private m_TempStuecklisteKostenpflichtig As Dictionary(Of String, Double)

    Private m_ReihenverbinderGeschraubt As Boolean

    Private m_ModultraegerVormontiert As Boolean
    Private m_AnzahlBiegeWerkzeuge As Integer

    Private m_ReihenTeilung As Double
    Private m_SteinGroessePrimaer As Double
    Private m_SteinGroesseSekondaer As Double
    Private m_GsysArt As Global.Obrotor.Typ.Gestellsystem
    Private m_AufstaenderungsWinkel As Integer
    Private m_SonnenEinfallswinkel_Grad As Integer
    Private m_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez
    Private m_istTrapezHF As Boolean

    Private m_CpWertGlobalH As Double
    Private m_CpWertGlobalV As Double

    Private m_BallastGleitenEinzel As Double
    Private m_BallastGleitenGesamt As Double
    Private m_BallastGleitenAnzahlModule As Integer

#Region "Serialisierung"

    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Dim ElementName As String
        Try

            ' An empty element has no end tag, so ReadStartElement and ReadEndElement would fail.
            ' Skip moves past it instead.
            If reader.IsEmptyElement Then
                'Element ist leer und kann daher übersprungen werden
                reader.Skip()
                Exit Sub
            End If

            ' The start tag's name is kept so the loop ends only at an end tag with the same name.
            ElementName = reader.Name
            reader.ReadStartElement(ElementName)
            'Hinweis: innerhalb der Schleife wird stets zum nächsten Tag gesprungen
            While Not (reader.Name = ElementName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                If reader.NodeType <> System.Xml.XmlNodeType.Element Then
                    ' Text, whitespace and comment nodes are passed over. If input ends here, the
                    ' method returns without reading an end tag.
                    If Not reader.Read Then Exit Sub
                ElseIf Not ReadXmlElement(reader) Then
                    ' ReadXmlElement returned False, so it did not consume the element. Reading
                    ' one node moves past it and keeps the loop from stopping on it forever.
                    reader.Read()
                End If
            End While

            ' This consumes the closing tag, so the caller's reader sits after this element.
            reader.ReadEndElement()

        Catch ex As Exception
            ' Any error is shown to the user and then rethrown, so the caller does not continue
            ' with a half-loaded object.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            Throw
        End Try

    End Sub

#End Region


End Class
End Namespace
