Imports System.Drawing
Imports System.Xml.Serialization
Imports Galnelio.Interface.BillOfMaterials

Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' Ein Gestellsystem, wie es die Dachzeichnung und die Gestellauswahl sehen: Abstände und
    ''' Grenzen der Modulbelegung, das Setzen der Module und die Stückliste.
    ''' </summary>
    Public Interface IGestellsystem
        Inherits IXmlSerializable

        ReadOnly Property IModulfeld As IModulfeld
        ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        ReadOnly Property NeigungWinkel_Grad As Integer
        ReadOnly Property GesamtHoehe_mm As Double
        ReadOnly Property Befestigungsmittelabmessung_m As SizeF
        ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        ReadOnly Property MaximaleFelddimension_m As SizeF
        ReadOnly Property MinimaleFelddimension_m As SizeF
        ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal
        ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal
        ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF
        ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal

        Function Copy() As Object
        Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)

        ''' <summary>
        ''' Setzt die Module nach den Parametern selbst in die Dachzeichnung (roofElemente);
        ''' False, wenn das Gestellsystem das nicht kann.
        ''' </summary>
        Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean
        Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean
    End Interface

End Namespace
