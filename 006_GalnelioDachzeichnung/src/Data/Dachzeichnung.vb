#Region "Imports"

Imports System.Drawing
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.DB.Typ
Imports Galnelio.Interface
Imports Galnelio.Interface.Dachkonstruktion
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Langtext.Winkeleisen
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Konstruktion

Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio.Verschattung.Rechnung.Shadow

#End Region

Namespace Data

    Partial Public Class Dachzeichnung
        Implements IXmlSerializable

#Region "Konstanten"

        ''' <summary>
        ''' The three placeholders are joined without gaps. For example, "A",
        ''' c_SeparatorKeyStrangVersch and "B" give "A@B".
        ''' </summary>
        Public Const c_FormatStrKeyStrangVersch As String = "{0}{1}{2}"
        ''' <summary>
        ''' The separator must not occur inside the parts joined by c_FormatStrKeyStrangVersch, or
        ''' the key cannot be split back into them.
        ''' </summary>
        Public Const c_SeparatorKeyStrangVersch As String = "@"

        Public Const c_AbstandWegVonDerAnschlussDose_cm As Decimal = 10

        Private Const c_MulitpikatorFuerNaechtesModul As Decimal = 0.6D

#End Region

#Region "Variablen"

        Private m_IstNeu As Boolean

        ''' <summary>
        ''' Datenbank-ID des Dachs
        ''' </summary>
        Private m_ID As Integer

        ''' <summary>
        ''' Name des Dachs
        ''' </summary> 
        Private m_Name As String

        ''' <summary>
        ''' Typ der Dachkonstruktion
        ''' </summary>
        Private m_DachKonstruktion As Galnelio.Typ.Dachkonstruktion

        ''' <summary>
        ''' Dachhöhe in mm.
        ''' </summary>
        Private m_Hoehe_mm As Integer

        ''' <summary>
        ''' Dachneigung in Grad.
        ''' </summary>
        Private m_DachNeigung_grad As Integer

        ''' <summary>
        ''' Ausrichtung des Daches in Grad, beginnend im Norden bei 0 im Uhrzeigersinn
        ''' </summary>
        Private m_Ausrichtung_grad As Integer

        ''' <summary>
        ''' Abstand der ersten Dachkonstruktion vom Dachanfang in cm
        ''' </summary>
        Private m_AbstandErsteDachkonstruktion_cm As Decimal

        ''' <summary>
        ''' Breite einer Dachkonstruktion in cm
        ''' </summary>
        Private m_BreiteDachkonstruktion_cm As Decimal

        ''' <summary>
        ''' Abstand zwischen 2 Dachkonstruktionen in cm
        ''' </summary>
        Private m_AbstandDachkonstruktion_cm As Decimal

        Private m_AbstandErsteHochSicke_cm As Decimal

        Private m_BreiteHochSicken_cm As Decimal

        Private m_AbstandHochSicken_cm As Decimal

        ''' <summary>
        ''' Dacheindeckung, die für die Zeichnung und die dazugehörige Bedarfsliste gilt
        ''' </summary>
        Private m_dacheindeckung As Galnelio.Typ.Dacheindeckung

        ''' <summary>
        ''' Gibt an ob die PV Module in Hochkant montiert sind. Oder nicht.
        ''' Dieser Member ist nicht mehr aktiv. Die Eigenschaft Dachparallel bestimmt jetzt, wie
        ''' die Module dargestellt werden (ob sie mit der Dachneigung abwärts laufen oder nicht)
        ''' </summary>
        <Obsolete("Diese Eigenschaft kann hier nichts aussagen, da auf einem Dach Module in verschiedenen Ausrichtungen montiert werden können")> _
        Private m_ModulAusrichtungHochkant As Boolean

        ''' <summary>
        ''' Gibt die Einflussfläche der Stellfläche/Dach in m2 an
        ''' </summary>
        Private m_EinflussFlaeche_m2 As Double

        ''' <summary>
        ''' Gibt die Attika-Höhe in Metern an
        ''' </summary>
        Private m_AttikaHoehe_m As Double

        ''' <summary>
        ''' Gibt den Winkel der Abschrägung an (Grad)
        ''' </summary>
        Private m_GradzahlAbschraegung_Grad As Double

        ''' <summary>
        ''' Gibt an ob die Module parallel zum Dach angeordnet sind.
        ''' True: Parallel; False: nicht Parallel
        ''' Dieser Wert ersetzt den Wert m_ModulAusrichtungHochkant.
        ''' </summary>
        Private m_Dachparallel As Boolean

        ''' <summary>
        ''' Gibt an ob die Hochsicken angezeigt werden sollen.
        ''' True: Wird angezeigt
        ''' False: Wird nicht angezeigt
        ''' </summary>
        Private m_HochsickenAnzeigen As Boolean

        ''' <summary>
        ''' die Bedarfsliste für die Dachzeichnung
        ''' </summary>
        Private m_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe

        ''' <summary>
        ''' Länge des Kabels in cm
        ''' Damit gemeint: das PV-Modul kann an verschiedenen Stellen mit einem Kabel in der Länge von x beschaltet werden...
        ''' </summary>
        ''' <remarks>Bisher kann nur 1 Kabellänge eingestellt werden und diese gilt für alle...</remarks>
        Private m_LaengeKabelAmModul_cm As Double

        ''' <summary>
        ''' Enthält Text für DruckDaten für Dach.
        ''' z.B. Hinweise zum Dach, welche auf dem Druckausdruck erscheinen
        ''' </summary>
        Private m_DruckDatenDachNotizen As String

#Region "Dehnungsfuge"

        ''' <summary>
        ''' Enthält die Data Dehnungsfuge
        ''' </summary>
        Private m_Dehnungsfuge As Dehnungsfuge

#End Region
#Region "Wartungsgang"

        ''' <summary>
        ''' Enthält die Data Wartungsgang
        ''' </summary>
        Private m_Wartungsgang As Wartungsgang

#End Region

        ''' <summary>
        ''' Enthält die Eckpunkte für das Dach
        ''' </summary> 
        Private m_listeDachEckpunkte As List(Of RoofPoint)

        Private m_listeDachEckpunkteOhneAusrichtungFuerFlachdach As List(Of RoofPoint)

        Private m_PVModul As IPVModul

        Private m_listePVModule As List(Of PVModul)

        Private m_listeModulfelder As List(Of Modulfield)

        Private m_ListeZusammengefassteModulfelder As List(Of ZusammengefasstesModulfeld)

        Private m_listeDachkonstruktion As List(Of Dachkonstruktion)

        Private m_listeSchienen As List(Of Rail)

        Private m_listeDachobjekte As List(Of Dachobjekt)

        Private m_listeSchatten As List(Of Shadow)

        Private m_listeDachhaken As List(Of RafterPoint)

        Private m_listeAnschlussDosenPVModul As List(Of AnschlussDosePVModul)

        Private m_listeKabelZwischenAnschlussDosenPVModul As List(Of Kabel)

        Private m_Verblechungen As List(Of Verblechung)

        Private m_Buegel As List(Of Buegel)

        Private m_Querlattung As List(Of Dachkonstruktion)

        ''' <summary>
        ''' When set, the next redraw computes modules anew instead of keeping the existing ones.
        ''' </summary>
        Private m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen As Boolean 'gibt an ob bei dachzeichnen_neu neue module berechnet werden müssen

        Private m_DachMussNeugezeichnetWerden As Boolean 'standort änderung
        Private m_StatikUngueltig_WegenStandortAenderung As Boolean
        Private m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung As Boolean
        Private m_StatikUngueltig_GeneratorDatenAenderung As Boolean

        Private m_Breitengrad As Single 'wird in der LoadPvDachDaten nicht geladen...

        Private m_StatikNeuBerechnenNotwendig As Boolean

        Private m_RandLinks_m As Double
        Private m_RandOben_m As Double
        Private m_RandRechts_m As Double
        Private m_RandUnten_m As Double

#Region "ScaleFactor"
        ''' <summary>
        ''' Scale Factor
        ''' </summary>
        Private m_ScaleFactor As Single

#End Region

#Region "ListOfErrorTextKeys"
        ''' <summary>
        ''' Schlüssel der Fehlertexte, z.B. wenn Schritt 2 nicht gesetzt ist
        ''' </summary>
        Private m_listOfErrorTextKeys As List(Of String)

#End Region

        Private m_Dachart As Galnelio.Typ.Dachart

        Private m_ModulBild As Image

        Private m_SichtbareBreiteZiegel_cm As Double

        Private m_SichtbareLaengeZiegel_cm As Double

        Private m_AbstandVertikalStartpunkt_cm As Double

        Private m_AbstandHorizontalStartpunkt_cm As Double

        Private m_StartPositionZiegelRaster As Galnelio.Dachzeichnung.Typ.StartPosition

        Private m_ListePvGeneratorEinheiten As List(Of IGeneratoreinheit)

        Private m_ListeDachabmessungen As List(Of Item)

#End Region

#Region "Schema"

        ''' <summary>
        ''' XmlSerializer does not use this schema for IXmlSerializable types, so returning Nothing
        ''' is the expected value.
        ''' </summary>
        Public Overridable Function GetSchema() As Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema

            Return Nothing

        End Function

#End Region

#Region "Lesen"
        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim strElement As String

            'Testen, ob es ein leeres Element ist
            If reader.IsEmptyElement Then
                reader.Read()
                Return
            End If

            ' This is set only once the element is known to have content, before any child is
            ' read.
            m_IstNeu = True

            strElement = reader.Name

            ' This moves past the start tag under its own name, so the loop below begins at the
            ' first child node.
            reader.ReadStartElement(strElement)

            Try
                ' Reading stops at the end tag that carries the same name as the opening element.
                ' Since the name is taken from the reader, this works whatever name the caller
                ' wrote the element under.
                Do Until reader.Name = strElement And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        ' ReadXmlSelect returning True means it has already moved the reader past
                        ' what it handled, so reading again here would skip the next node. On
                        ' False only the start tag is stepped over, so the children of an
                        ' unhandled element are still visited one by one by this loop.
                        If Me.ReadXmlSelect(reader) = True Then Continue Do
                        reader.Read()
                    Else
                        ' Read returns False at the end of the input. Reading then stops without
                        ' consuming an end tag.
                        If Not reader.Read() Then Return
                    End If
                Loop

                ' This consumes the closing tag, so the caller's reader is left on the node after
                ' this element, as XmlSerializer expects from ReadXml.
                reader.ReadEndElement()

            Catch ex As Exception
            End Try

        End Sub
#End Region

    End Class
End Namespace
