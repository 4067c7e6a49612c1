Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachzeichnung

    Public Property yEckenversatzInMM As Object

    Public Property kniestockEckeInMM As Object

    Public Property rotationDXdiff As Object

    Public Property rotationDYdiff As Object

    Public Property myStartposition As Object

    Public Property Dachbezeichnung As Object

    Public Property vorversatzInMM As Integer

    Public Property rotationDXdiffInMM As Integer

    Public Property dachkantenversatzInMM As Integer

    Public Property rotationGrad As Integer

    Public Property ausVorlage As Boolean

    Public Property Languedo As Object

    Public Property DachBreite_m As Object

    Public Property DachHoehe_m As Object

    Public Property DachLaenge_m As Object

    Public Property Firsthoehe_m As Object

    Public Property Traufhoehe_m As Object

    Public Property Gebaeudehoehe_m As Object

    Public Property Dachkonstruktionsart As Global.Galnelio.Typ.Dachkonstruktion

    ''' <summary>
    ''' Copy through the drawing's own XML, so the copy shares no list or object with the original.
    ''' </summary>
    Public Sub New(ByVal p_Dachzeichnung As Dachzeichnung)
        Me.New()
        Dim text As New System.Text.StringBuilder()
        Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text)
            writer.WriteStartElement("Dachzeichnung")
            p_Dachzeichnung.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(text.ToString()))
            reader.MoveToContent()
            Me.ReadXml(reader)
        End Using
    End Sub

    Public Property Hoehe_m As Object

    Public Property AusrichtungIgnorieren As Boolean

    Public Property Dachgroesse As Object

    Public Property Gebaeudehoehe As Integer

    Public Function IstModulVerschaltungMoeglich() As Boolean
        Return Nothing
    End Function

    Public Property ModulNeigung_Grad As Object

    Public Property BaseModulAbmessung_m As SizeF

    Public Property RandLinks As Object

    Public Property RandRechts As Object

    Public Property RandUnten As Object

    Public Property RandOben As Object

    Public Property Trapez As Object

    Public Property Farbe As Integer

    Public Property Dachflaeche As SizeF

    ''' <summary>Writes one value of the drawing as an element of that name.</summary>
    Public Sub m_writeToXml(ByVal p_writer As System.Xml.XmlWriter, ByVal p_Name As String, ByVal p_Wert As String)
        p_writer.WriteElementString(p_Name, p_Wert)
    End Sub

    Public Property Dachflaeche_m2 As Object

    Public Property Standort As Object

    Public Function getDachabmessungen_mm() As System.Drawing.SizeF
        Return Nothing
    End Function

    Public Function getDachRechts_m() As Decimal
        Return Nothing
    End Function

    Public Function getDachOben_m() As Decimal
        Return Nothing
    End Function

    Public Function getDachLinks_m() As Decimal
        Return Nothing
    End Function

    Public Function getDachUnten_m() As Decimal
        Return Nothing
    End Function

    Public Function DachPunkteVonOben() As System.Drawing.PointF()
        Return Nothing
    End Function

    Public Function Kopie() As Object
        Return Nothing
    End Function

    Public Property DachkoordinatensystemMassstab As Object

    Public Property DachPerspektive As Object

    Public Property RoofRotation As Object

    Public Property ProjDachneigung As Object

    Public Property ProjDachausrichtung As Object

    Public Property ProjektNverschatteteStunden As Object

    Public Property DachzeichnungCheckSum As Object

    Public Property Dachtyp As Object

    Public Property DachzeichnungBreite As Integer

    Public Property DachzeichnungHoehe As Integer

    Public Property ProjektID As Object

    Public Property Sparrenabstand As Object

    Public Property Lattenabstand As Object

    Public Property StanderMaximalBelegung As Boolean

    Public Property DachmodulMasstabAuswahl As Object

    Public Property DachmodulMasstab As Object

    Public Property ZoomFaktor As Object

    Public Property HintergrundbildZoomFaktor As Object

    Public Property HintergrundbildTransparenz As Object

    Public Property PVModulTyp As Object

    Public Property WechselrichterKonfiguration As Object

    Public Property Drehwinkel As Single

    Public Property Ausrichtung As Single

    Public Property UnverschalteteModulanzahl As Integer

    Public Property PfettenVertikal As Boolean

    Public Property pvConfig As Object

    Public Property istBlechdach As Boolean

End Class

End Namespace
