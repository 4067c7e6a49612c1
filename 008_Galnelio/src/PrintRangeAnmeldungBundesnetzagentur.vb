''' <summary>
''' Reuses the base print range from PrintRangeAnmeldungBundesnetzagentur2011 by handing all
''' seventeen constructor arguments to it unchanged and in the same order, and alters only two
''' Boolean overrides: addInformationOnTheLeftBottom always returns False while
''' shouldPrintInformationOnTheLeftBottom always returns True, so any base code that reads these two
''' answers gets these constant values.
''' </summary>
Public Class PrintRangeAnmeldungBundesnetzagentur
    Inherits Galnelio.Druck.PrintRangeAnmeldungBundesnetzagentur2011

    Public Sub New(ByVal p_EEGAntrag As Boolean, ByVal p_Ueberschrift As List(Of String), ByVal p_Paragraph1 As String, ByVal p_Paragraph2 As String, ByVal p_NummeriertePunkte As Dictionary(Of Integer, List(Of List(Of String))), _
                   ByVal p_Strasse As String, ByVal p_Flurstueck As String, ByVal p_PLZ As String, ByVal p_Ort As String, ByVal p_NennleistungModule As Decimal, ByVal p_Rueckfragen As String, _
                   ByVal p_Email As String, ByVal p_Telefonisch As String, ByVal p_TelefonischZeit As String, ByVal p_Fax As String, ByVal p_FaxKosten As String, ByVal p_Schriftlich As String)
        MyBase.New(p_EEGAntrag, p_Ueberschrift, p_Paragraph1, p_Paragraph2, p_NummeriertePunkte, _
                   p_Strasse, p_Flurstueck, p_PLZ, p_Ort, p_NennleistungModule, p_Rueckfragen, p_Email, p_Telefonisch, p_TelefonischZeit, p_Fax, p_FaxKosten, p_Schriftlich)
    End Sub

    Public Overrides Function addInformationOnTheLeftBottom() As Boolean
        Return False
    End Function

    Public Overrides Function shouldPrintInformationOnTheLeftBottom() As Boolean
        Return True
    End Function

End Class
