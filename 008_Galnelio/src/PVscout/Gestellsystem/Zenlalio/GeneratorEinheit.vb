' Collects, from one generator unit, all units joined to it in a column (vertically) or in a row
' (horizontally) by walking neighbour links recursively. Each step casts the unit to
' GeneratorEinheitControl, adds it to one shared list and follows a neighbour only if that side's
' spacing status is at most einreihig and the neighbour is not listed yet. The same list is passed
' down every call and returned.
Namespace PVscout.Gestellsystem.Zenlalio
Public Class GeneratorEinheitSpalte
    Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitSpalte

    Public Sub New(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


    ''' <summary>
    ''' Every unit reached must be a GeneratorEinheitControl, or CType throws. Example with A above
    ''' B above C, starting at B: [B], then upward A gives [B,A], and A's lower neighbour B is
    ''' already listed, then downward C gives [B,A,C].
    ''' </summary>
    Protected Overrides Function erweitereSpalte(p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, p_Einheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            ' Nothing starts a new walk; a list passed in is extended in place.
            If p_Einheiten Is Nothing Then p_Einheiten = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)()
            ' Also keeps the start unit from being listed twice when the caller's list already
            ' holds it.
            If Not p_Einheiten.Contains(p_Einheit) Then p_Einheiten.Add(p_Einheit)
            'nach oben
            If CType(p_Einheit, GeneratorEinheitControl).hatOberenNachbar AndAlso CType(p_Einheit, GeneratorEinheitControl).StatusAbstandOben <= Galnelio.Dachzeichnung.AbstandStatus.einreihig AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar) Then
                p_Einheiten = erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).ObererNachbar, p_Einheiten)
            End If
            'nach unten
            If CType(p_Einheit, GeneratorEinheitControl).hatUnterenNachbar AndAlso CType(p_Einheit, GeneratorEinheitControl).StatusAbstandUnten <= Galnelio.Dachzeichnung.AbstandStatus.einreihig AndAlso Not p_Einheiten.Contains(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar) Then
                p_Einheiten = erweitereSpalte(CType(p_Einheit, GeneratorEinheitControl).UntererNachbar, p_Einheiten)
            End If
            Return p_Einheiten
        End Function


End Class
Public Class GeneratorEinheitReihe
    Inherits Galnelio.Dachzeichnung.Controls.PvGeneratorEinheitReihe

    Public Sub New(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
        MyBase.New(p_Einheit)
    End Sub


    ''' <summary>
    ''' Mirrors the column walk horizontally: the start unit comes first, then the left chain, then
    ''' the right chain.
    ''' </summary>
    Protected Overrides Function erweitereReihe(p_Modul As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, p_Module As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            If p_Module Is Nothing Then p_Module = New List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)()
            If Not p_Module.Contains(p_Modul) Then p_Module.Add(p_Modul)
            'nach links
            If CType(p_Modul, GeneratorEinheitControl).hatLinkenNachbar AndAlso CType(p_Modul, GeneratorEinheitControl).StatusAbstandLinks <= Galnelio.Dachzeichnung.AbstandStatus.einreihig AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar) Then
                p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitControl).LinkerNachbar, p_Module)
            End If
            'nach rechts
            If CType(p_Modul, GeneratorEinheitControl).hatRechtenNachbar AndAlso CType(p_Modul, GeneratorEinheitControl).StatusAbstandRechts <= Galnelio.Dachzeichnung.AbstandStatus.einreihig AndAlso Not p_Module.Contains(CType(p_Modul, GeneratorEinheitControl).RechterNachbar) Then
                p_Module = erweitereReihe(CType(p_Modul, GeneratorEinheitControl).RechterNachbar, p_Module)
            End If
            ' The Contains checks stop the recursion even when neighbour links point back to each
            ' other.
            Return p_Module
        End Function


End Class
End Namespace
