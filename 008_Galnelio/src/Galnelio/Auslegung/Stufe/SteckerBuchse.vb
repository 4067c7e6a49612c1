Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stecker-und-Buchse-Paar an einer Station der Verkabelung für die Auslegung.
    ''' </summary>
    Public Class SteckerBuchse
        Inherits Base
        Public Property PereferieID As Integer
        Public Property Stecker As Galnelio.Artikel.Verbindung
        Public Property Buchse As Galnelio.Artikel.Verbindung

        ''' <summary>Die Station der Verkabelung (WR, DCF, MV1 ...), an der das Paar sitzt.</summary>
        Public Property Peripherie As Galnelio.Typ.PerepherieIndex

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Das Paar an der Station p_Peripherie, p_Anzahl mal (die Steckerliste der Verkabelung, Projekt.11,
        ''' gibt erst die Buchse, dann den Stecker).
        ''' </summary>
        Public Sub New(ByVal p_Buchse As Galnelio.Artikel.Verbindung, ByVal p_Stecker As Galnelio.Artikel.Verbindung, ByVal p_Peripherie As Galnelio.Typ.PerepherieIndex, ByVal p_Anzahl As Integer)
            Buchse = p_Buchse
            Stecker = p_Stecker
            Peripherie = p_Peripherie
            If p_Peripherie IsNot Nothing Then PereferieID = p_Peripherie.getWert()
            Anzahl = p_Anzahl
        End Sub

        ''' <summary>
        ''' Der 4fach-Konstruktor mit der Kennung der Station als Zahl (wie Datentypen.SteckerBuchse: p_PereferieID
        ''' ist die Fremdkennung der Peripherie), aus den Aufrufern in Projekt.10 geschrieben.
        ''' </summary>
        Public Sub New(ByVal p_Buchse As Galnelio.Artikel.Verbindung, ByVal p_Stecker As Galnelio.Artikel.Verbindung, ByVal p_PereferieID As Integer, ByVal p_Anzahl As Integer)
            Buchse = p_Buchse
            Stecker = p_Stecker
            PereferieID = p_PereferieID
            Anzahl = p_Anzahl
        End Sub
    End Class

End Namespace
