' Stores a decimal value into the Dicke_mm property of a module passed as Object, through one
' shared helper of the drawing data class.
Imports System.Runtime.CompilerServices
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports Galnelio.Statik

Namespace PVscout.Dachzeichnung

    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetzeRahmenhoehe(ByVal modul As Object, ByVal wert As System.Decimal)
            ' DirectCast throws InvalidCastException unless modul is a PVModul, and Nothing makes
            ' the assignment fail with NullReferenceException.
            DirectCast(modul, Galnelio.Artikel.PVModul).Dicke_mm = wert
        End Sub

    End Class

End Namespace
