' Holds the position, module grid, module size, mounting choices and colour of one module field on
' a roof, and writes them as XML elements through IXmlSerializable. WriteXml emits a fixed
' sequence of elements whose names come from SPR.Lit, so any reader must expect the same order and
' names. Equal compares only placement, grid counts, module size and orientation.
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.WirtschaftlichkeitsRechnung
Imports Galnelio.FarbpaletteSupport
Imports Galnelio.SpracheSupport
Imports Galnelio.Dachzeichnung
Imports PVscout.Dachzeichnung

Namespace Galnelio.Dachzeichnung
    
    Partial Public Class ModulField
        Implements IXmlSerializable
        Public FeldIDalt As Integer  'nur zum Noteieren der ID bis zur Parallelverschiebung
        Public FeldID As Integer
        Public DachID As Integer 'ID des Elternelementes: Dach
        ''' <summary>
        ''' WriteXml does not write this list, FeldIDalt, IstNeu, IstHakenVerstaerkt,
        ''' AnzahlDachhakenProM2, MaxAbstandZwischenHaken_m or Gestellsystem, so these values are
        ''' not carried by this serialization.
        ''' </summary>
        Public arrPVmodule As New List(Of Integer)
        Public Left_mm As Single
        Public Top_mm As Single
        Public Right_mm As Single 'wird in Berechnungen zuerst errechnet und später erst registriert
        Public Bottom_mm As Single
        Private m_ModuleUebereinander As Integer 'Hochformat:  hinten 1  oben... 3  vorn / Querformat: links 1, rechts 2
        Private m_ModuleNebeneinander As Integer 'Hochformat: links 1 rechts.... / Querfomat: hinten 1, vorn 2,....
        Public ModulAbmessungen_mm As Size  'KleinOderGroßeOrientierung abgeglichen (was Höhe und was Breite ist kann zwischen 'Kleinmodul' und 'Großmodul' ausgetauscht werden.)
        Public ModulfeldFarbe As Color = Color.LightSkyBlue
        Private m_IstHochformat As Boolean
        Public IstNeu As Boolean = True 'Feld neü angelegt oder ist Struktur von alter Daten?
        Public Hakenname As String 'Name des Haken
        Public IstHakenVerstaerkt As Boolean 'führt zur Darstellung von 2 Hakenpaaren
        Public Stuetzenname As String
        Public AnzahlDachhakenProM2 As Single 'kann theoretisch abweichen, wenn mit Echtdaten gerechnet wird
        Public MaxAbstandZwischenHaken_m As Single
        Public MitAufsitz As Boolean
        Public ModulAbstand_mm As Size 'Horizontal / Vertikal
        Public Gestellsystem As BaseGestellsystem

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor. Fields keep their declared
        ''' defaults, so a new field starts with IstNeu True and the light sky blue colour.
        ''' </summary>
        Sub New()
        End Sub

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is supplied, which is the usual return for IXmlSerializable
            ' implementations.
            Return Nothing
        End Function

        ''' <summary>
        ''' Numbers and booleans go through XmlConvert, so they are written culture-independently:
        ''' True becomes "true", and 12.5 keeps its dot. For both Size values, Width is written
        ''' before Height.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString(SPR.Lit(12830), Xml.XmlConvert.ToString(DachID))
            writer.WriteElementString(SPR.Lit(13504), Xml.XmlConvert.ToString(FeldID))
            writer.WriteElementString(SPR.Lit(8834), Xml.XmlConvert.ToString(IstHochformat))
            writer.WriteElementString(SPR.Lit(13520), Xml.XmlConvert.ToString(Top_mm))
            writer.WriteElementString(SPR.Lit(13560), Xml.XmlConvert.ToString(Left_mm))
            writer.WriteElementString(SPR.Lit(13580), Xml.XmlConvert.ToString(Bottom_mm))
            writer.WriteElementString(SPR.Lit(13538), Xml.XmlConvert.ToString(Right_mm))
            writer.WriteElementString(SPR.Lit(13600), Xml.XmlConvert.ToString(ModuleUebereinander))
            writer.WriteElementString(SPR.Lit(13642), Xml.XmlConvert.ToString(ModuleNebeneinander))
            writer.WriteElementString(SPR.Lit(8864), Xml.XmlConvert.ToString(ModulAbmessungen_mm.Width))
            writer.WriteElementString(SPR.Lit(8904), Xml.XmlConvert.ToString(ModulAbmessungen_mm.Height))
            ' The colour is stored as its signed ARGB integer, so Color.LightSkyBlue is written as
            ' -7876870.
            writer.WriteElementString(SPR.Lit(13684), CStr(ModulfeldFarbe.ToArgb))
            writer.WriteElementString(SPR.Lit(8944), CStr(Hakenname))
            writer.WriteElementString(SPR.Lit(8966), CStr(Stuetzenname))
            writer.WriteElementString(SPR.Lit(8994), Xml.XmlConvert.ToString(MitAufsitz))
            writer.WriteElementString(SPR.Lit(13706), Xml.XmlConvert.ToString(ModulAbstand_mm.Width))
            writer.WriteElementString(SPR.Lit(13760), Xml.XmlConvert.ToString(ModulAbstand_mm.Height))
        End Sub

        ''' <summary>
        ''' This property and the two below pass values straight to their backing fields with no
        ''' checks, so zero or negative counts are accepted.
        ''' </summary>
        Public Property ModuleUebereinander() As Integer
            Get
                Return m_ModuleUebereinander
            End Get
            Set(ByVal value As Integer)
                m_ModuleUebereinander = value
            End Set
        End Property

        Public Property ModuleNebeneinander() As Integer
            Get
                Return m_ModuleNebeneinander
            End Get
            Set(ByVal value As Integer)
                m_ModuleNebeneinander = value
            End Set
        End Property

        Public Property IstHochformat() As Boolean
            Get
                Return m_IstHochformat
            End Get
            Set(ByVal value As Boolean)
                m_IstHochformat = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when top, left, both module counts, module size and orientation all match.
        ''' Right_mm, Bottom_mm, the IDs, colour, spacing and mounting are not compared, so two
        ''' fields that differ only in Right_mm count as equal. Size equality checks both Width and
        ''' Height, and the Single fields are compared exactly. mf must not be Nothing, because its
        ''' members are read directly.
        ''' </summary>
        Public Function Equal(ByVal mf As ModulField) As Boolean
            If Not Top_mm = mf.Top_mm Then Return False
            If Not Left_mm = mf.Left_mm Then Return False
            If Not ModuleUebereinander = mf.ModuleUebereinander Then Return False
            If Not ModuleNebeneinander = mf.ModuleNebeneinander Then Return False
            If Not ModulAbmessungen_mm = mf.ModulAbmessungen_mm Then Return False
            If Not IstHochformat = mf.IstHochformat Then Return False
            Return True
        End Function
    End Class
End Namespace
