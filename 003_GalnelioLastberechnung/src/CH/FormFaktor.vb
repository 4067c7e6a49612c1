Option Strict On
Option Explicit On

Imports Galnelio.Statik

Namespace CH

''' <summary>
''' Berechnet den Formfaktor der Dachform nach dem Skript
''' </summary>
''' <remarks>Gültig nach EUROCODE 1, Part 1-3 Annex C</remarks>
''' <version>1.1.0</version>
''' <date> 23.01.204 </date>
Friend Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

    ' ================================================================================
    ' ======================== XML Write =============================================
    ' ================================================================================

    Private Shared c_XML_AttributName_GanzUntereGrenze As String = "Schwellwert_untere_Grenze_"

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' XmlWriter accepts attributes only before any content of the current element, so this
        ' attribute is written before the base class writes its part.
        p_writer.WriteAttributeString(c_XML_AttributName_GanzUntereGrenze, Xml.XmlConvert.ToString(c_UntereGrenze))
        MyBase.WriteXml(p_writer)
    End Sub

    ' ================================================================================
    ' ======================== Construtor/Destructor =================================
    ' ================================================================================

    ''' <summary>
    ''' Standart Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New() ' Default Construktor der Basisklasse Lastberechnung
    End Sub

    Public Sub New(ByVal p_Dach As [Interface].Statik.IDach)
        MyBase.New(p_Dach) ' der Basisklasse Lastberechnung
    End Sub

    ' ================================================================
    ' ==================== Formfaktor nach skript ====================
    ' ================================================================

    ' ---------------------------------------------------------------------
    ' Dieser Absatz ist identisch zum Absatz "Formfaktor Cosµ nach Excel-Vorlage

    ''' <summary>
    ''' Berechnung des Formfaktors nach Skript (Dachneigung >0°). Kein Arbeitsblatt in EXCEL vorhanden.
    ''' </summary>
    ''' <returns>cosµ-Neigungseinfluß</returns>
    ''' <remarks>
    ''' Schwachpunkt der Berechnung: Wind- oder Schneelast ungünstig unterschiedlich auf der 
    ''' Dachfläche verteilt. Formfaktor kann in Ausnahmen größer als 1 sein!
    ''' </remarks>
    ''' <history>
    ''' 07.06.2006 Verbatim-Kommentare zu Grenzen korrigiert und übernommen.
    ''' </history>
    Public Overrides Function berechne() As Decimal
        ' Hip roofs use their own pitch bands, and all other roof types fall through to the
        ' general bands below.
        If m_Dach.Dachtyp = Typ.Statik.Dachtyp.Walmdach Then
            Select Case True
                ' Select Case True takes the first case that matches, so the thresholds must stay
                ' in ascending order.
                Case m_Dach.Neigung_Grad <= c_UntereGrenze
                    Return c_Faktor
                Case m_Dach.Neigung_Grad <= c_MittlereGrenze
                    ' The factor rises linearly from c_Faktor by 0.2 for every c_UntereGrenze
                    ' degrees above the lower threshold. A pitch of twice the lower threshold
                    ' therefore gives c_Faktor + 0.2.
                    Return CDec(Convert.ToDouble(c_Faktor) + (0.2 * Convert.ToDouble(m_Dach.Neigung_Grad - c_UntereGrenze) / Convert.ToDouble(c_UntereGrenze)))
                Case Else
                    Return Math.Max(0D, 1D * (c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze)
            End Select
        End If

        Select Case True
            Case m_Dach.Neigung_Grad <= c_MittlereGrenze
                Return c_Faktor
            Case m_Dach.Neigung_Grad <= c_ObereGrenze
                ' The factor falls linearly and reaches 0 exactly at c_ObereGrenze.
                Return c_Faktor * (c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze
            Case Else
                ' Above the upper threshold, no snow is assumed to stay on the roof.
                Return 0
        End Select

    End Function

End Class

End Namespace
