' Defines the selectable versions of an article as four shared instances, each keyed by its own
' name, and works out which of them an article group may choose. getOptionen picks the list from
' the group and, for row connectors, from the sheet-metal hanger already chosen. GetListe returns
' the same result as a List.
Namespace Obrotor.Ballastberechnung
    ''' <summary>
    ''' Version eines Obrotor-Artikels (Blechaufhängung, Reihenverbinder, Rückwandblech)
    ''' </summary>
    Public Class ArtikelVersion
        Inherits Galnelio.Typ.Base

        Public Shared ReadOnly OBROTOR_ARTIKELOPTION_VERSION13 As New ArtikelVersion("OBROTOR_ARTIKELOPTION_VERSION13")
        Public Shared ReadOnly OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig As New ArtikelVersion("OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig")
        Public Shared ReadOnly OBROTOR_ARTIKELOPTION_VERSION14 As New ArtikelVersion("OBROTOR_ARTIKELOPTION_VERSION14")
        Public Shared ReadOnly OBROTOR_ARTIKELOPTION_VERSION14_zweiteilig As New ArtikelVersion("OBROTOR_ARTIKELOPTION_VERSION14_zweiteilig")

        ''' <summary>
        ''' Parameterless form, used by ArtikelOption.ReadXml to create an empty value that its
        ''' ReadXml then fills.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Protected Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Die wählbaren Versionen einer Artikelgruppe. Reihenverbinder richten sich nach der
        ''' Blechaufhängung: zur Version 13 passt nur der Reihenverbinder der Version 13.
        ''' </summary>
        Public Shared Function getOptionen(ByVal p_Typ As ArtikelVersion_Typ, ByVal p_Blechaufhaengung As ArtikelVersion) As ArtikelVersion()
            ' Every call builds a new array, so callers may change it freely. Example: for the
            ' row-connector group with the hanger at version 14 the result is {13, 14}, and with
            ' the hanger at version 13 it is only {13}. The back-wall group and any other value
            ' fall to Case Else, the only branch that offers the two-piece versions.
            Select Case p_Typ
                Case ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_BLECHAUFHAENGUNG
                    Return New ArtikelVersion() {OBROTOR_ARTIKELOPTION_VERSION13, OBROTOR_ARTIKELOPTION_VERSION14}
                Case ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_REIHENVERBINDER
                    ' The comparison uses the = operator that Galnelio.Typ.Base provides.
                    If p_Blechaufhaengung = OBROTOR_ARTIKELOPTION_VERSION13 Then
                        Return New ArtikelVersion() {OBROTOR_ARTIKELOPTION_VERSION13}
                    End If
                    Return New ArtikelVersion() {OBROTOR_ARTIKELOPTION_VERSION13, OBROTOR_ARTIKELOPTION_VERSION14}
                Case Else
                    Return New ArtikelVersion() {OBROTOR_ARTIKELOPTION_VERSION13, OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig,
                                                 OBROTOR_ARTIKELOPTION_VERSION14, OBROTOR_ARTIKELOPTION_VERSION14_zweiteilig}
            End Select
        End Function

        Public Shared Function GetListe(ByVal p_Typ As ArtikelVersion_Typ, ByVal p_Blechaufhaengung As ArtikelVersion) As List(Of ArtikelVersion)
            Return New List(Of ArtikelVersion)(getOptionen(p_Typ, p_Blechaufhaengung))
        End Function

    End Class
End Namespace
