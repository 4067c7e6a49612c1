Imports Galnelio.Interface.Strangverschaltung

Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Die Kombination als Strangverschaltung, wie die Dachzeichnung sie auf die Module schreibt
    ''' (Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails, aufgerufen von
    ''' ModPVscout.SchreibeKombinationInProjektFrmMain bei der Übernahme einer Alternative): die
    ''' berechneten Verschaltungen, aus denen die Auslegung diese Datensätze gebaut hat.
    ''' </summary>
    Partial Public Class Data
        Implements [Interface].Strangverschaltung.Kombination.IData

        ''' <summary>Die berechneten Verschaltungen (BerechneteVerschaltung) aller Verschaltungen der Kombination.</summary>
        Private ReadOnly Property IData_Verschaltungen As List(Of IVerschaltung) Implements [Interface].Strangverschaltung.Kombination.IData.Verschaltungen
            Get
                Dim liste As New List(Of IVerschaltung)
                For Each ver As Verschaltung In getVerschaltungen(False)
                    If ver IsNot Nothing AndAlso ver.BerechneteVerschaltung IsNot Nothing Then liste.Add(ver.BerechneteVerschaltung)
                Next
                Return liste
            End Get
        End Property

        ''' <summary>
        ''' Die Stränge dieser Verschaltungen, so gezählt, wie die Dachzeichnung sie durchnummeriert
        ''' (nur Klemmen mit Strängen und Modulen je Strang); sie bekommt je Strang eine Farbe.
        ''' </summary>
        Private ReadOnly Property IData_AnzahlStraenge As Integer Implements [Interface].Strangverschaltung.Kombination.IData.AnzahlStraenge
            Get
                Dim summe As Integer = 0
                For Each ver As IVerschaltung In IData_Verschaltungen
                    If ver.Anschlussklemmen Is Nothing OrElse ver.Anschlussklemmen.Anschlussklemmen Is Nothing Then Continue For
                    For Each klemme As [Interface].Strangverschaltung.Anschlussklemme.IData In ver.Anschlussklemmen.Anschlussklemmen
                        If klemme IsNot Nothing AndAlso klemme.AnzahlStrings > 0 AndAlso klemme.AnzahlModuleProString > 0 Then summe += klemme.AnzahlStrings
                    Next
                Next
                Return summe
            End Get
        End Property

    End Class

End Namespace
