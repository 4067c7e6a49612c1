' Serializes a hook article to XML by adding this class's own fields to the base class output.
' WriteXml lets the base class write first into the same writer, then appends one element per
' field in a fixed order. The two object-valued members, GestellsystemArt and StatikWerteTabelle,
' each get a wrapper element whose content they write themselves, and each is skipped when unset.
' Numbers go through ToLocaleUniversalString, the enum is written as its member name and the
' article number as plain text.
Imports System.Xml

Imports Galnelio.Interface
Imports Galnelio.Helper
Imports Galnelio.Practices

Namespace Calnovia.Artikel


    Partial Public Class Haken
        Inherits Galnelio.Artikel.Haken



#Region "Felder"

#End Region

        Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
            ' Base content comes first, so every element below follows it inside the same current
            ' element.
            MyBase.WriteXml(p_writer)
            ' When unset, no GestellsystemArt element is written at all, so the output runs
            ' straight from the base content to Hakenbreite_mm.
            If Not m_GestellsystemArt Is Nothing Then
                p_writer.WriteStartElement("GestellsystemArt")
                ' The nested object writes inside the wrapper opened above, so the start and end
                ' calls must stay paired around it.
                m_GestellsystemArt.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
            p_writer.WriteElementString("Hakenbreite_mm", m_Hakenbreite_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Dicke_t_mm", m_Dicke_t_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel1_mm", m_Schenkel1_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel2Min_mm", m_Schenkel2Min_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel2Max_mm", m_Schenkel2Max_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel3_mm", m_Schenkel3_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel4Min_mm", m_Schenkel4Min_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schenkel4Max_mm", m_Schenkel4Max_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Fussplatte_mm", m_Fussplatte_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("E1_mm", m_E1_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("E2_mm", m_E2_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schraubenanzahl_stueck", m_Schraubenanzahl_stueck.ToLocaleUniversalString)
            p_writer.WriteElementString("Neigung_grad", m_Neigung_grad.ToLocaleUniversalString)
            p_writer.WriteElementString("FussplatteGeschw", m_FussplatteGeschw.ToLocaleUniversalString)

            p_writer.WriteElementString("Lloch_mm", m_Lloch_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("ElochAussen_mm", m_ElochAussen_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schnitt1EInnen_mm", m_Schnitt1EInnen_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Schnitt1EAussen_mm", m_Schnitt1EAussen_mm.ToLocaleUniversalString)
            ' Enum.GetName returns Nothing for a value that is not a defined Variante member, and
            ' WriteElementString then writes an empty element.
            p_writer.WriteElementString("KlickTopVariante", System.[Enum].GetName(GetType(Variante), m_KlickTopVariante))
            p_writer.WriteElementString("KlickTopArtikelnummer", m_KlickTopArtikelnummer)
            p_writer.WriteElementString("Trapzeblechhalter_a_mm", m_Trapzeblechhalter_a_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Trapzeblechhalter_b_mm", m_Trapzeblechhalter_b_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Trapzeblechhalter_c_mm", m_Trapzeblechhalter_c_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Trapzeblechhalter_d_mm", m_Trapzeblechhalter_d_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("SchraubenDurchmesser_mm", m_SchraubenDurchmesser_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("SchraubenLaenge_mm", m_SchraubenLaenge_mm.ToLocaleUniversalString)
            p_writer.WriteElementString("Wellenraster_cm", m_Wellenraster_cm.ToLocaleUniversalString)
            ' Like GestellsystemArt, the table leaves no trace in the output when it is Nothing,
            ' so it is the last element only when set.
            If Not m_StatikWerteTabelle Is Nothing Then
                p_writer.WriteStartElement("StatikWerteTabelle")
                m_StatikWerteTabelle.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub

    End Class
End Namespace
