' Gives module records value equality: Equals compares their technical, size and catalogue
' properties one by one, while GetHashCode uses only the ID, so any two records that Equals
' accepts also hash alike.
Imports System.Data.SqlClient
Imports Galnelio.Typ
Imports Galnelio.Interface

Partial Module ModDatenbankGarleRen

#Region "Datenbankobjekt"

    Partial Friend Class GarleRenModul

#Region "Equals"

        ''' <summary>
        ''' Überprüft, ob zwei Objekte identisch sind
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            If obj Is Nothing Then Return False
            ' TypeOf also accepts subclasses of GarleRenModul, so a derived record can compare equal
            ' to a base record.
            If Not TypeOf obj Is GarleRenModul Then Return False
            Dim LObj = DirectCast(obj, GarleRenModul)

            ' The checks stop at the first property that differs. Double values such as Dicke_mm
            ' and Leistung must match exactly, so 2.0 and 2.0000001 count as different.
            If Not Dicke_mm = LObj.Dicke_mm Then Return False
            If Not Zellenmaterial = LObj.Zellenmaterial Then Return False
            If Not Zelltechnologie = LObj.Zelltechnologie Then Return False
            If Not Leistung = LObj.Leistung Then Return False

            If Not ID = LObj.ID Then Return False
            If Not Bezeichnung = LObj.Bezeichnung Then Return False
            If Not Hersteller = LObj.Hersteller Then Return False
            If Not Breite_mm = LObj.Breite_mm Then Return False
            If Not Laenge_mm = LObj.Laenge_mm Then Return False
            If Not Flaeche_m2 = LObj.Flaeche_m2 Then Return False
            If Not GarleRen = LObj.GarleRen Then Return False
            If Not Gewicht_kg = LObj.Gewicht_kg Then Return False
            If Not erweitertes_Sortiment = LObj.erweitertes_Sortiment Then Return False
            If Not Artikel_Nr = LObj.Artikel_Nr Then Return False
            If Not Extern = LObj.Extern Then Return False
            If Not Aktuell = LObj.Aktuell Then Return False

            Return True

        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A record whose ID is Nothing hashes like one with an empty ID instead of throwing.
            ' VB's = also treats Nothing and an empty string as equal, so hashing stays consistent
            ' with Equals.
            Return If(ID, String.Empty).GetHashCode
        End Function
#End Region

        ''' <summary>
        ''' The colour list is not checked by Equals or GetHashCode, so records that differ only in
        ''' colours compare equal.
        ''' </summary>
        Public Property Farben As List(Of String)
        Public Property Hersteller As String
        Public Property Dicke_mm As Double
        Public Property Zellenmaterial As Galnelio.Typ.Zellenmaterial
        Public Property Zelltechnologie As Galnelio.Typ.Zellen
        Public Property Leistung As Double
        Public Property Extern As Boolean
        Public Property Aktuell As Boolean

    End Class

#End Region

End Module
