Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Geschrieben nach dem Aufrufer (Projekt.9.vb(120..122): Größe des Freischalters, der Sicherung
        ' und Überspannungsschutz ersetzt): der PV-Generator der Verschaltung und ihre Stränge.

        ''' <summary>Der PV-Generator der Verschaltung: ihr Modul (das am ersten MPP-Tracker).</summary>
        Public ReadOnly Property Generator As GeneratorDaten
            Get
                Return New GeneratorDaten(Modul)
            End Get
        End Property

        ''' <summary>Die Stränge aller Anschlussklemmen, je Strang mit seiner Modulzahl.</summary>
        Public ReadOnly Property Straenge As List(Of StrangEintrag)
            Get
                Dim liste As New List(Of StrangEintrag)
                If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return liste
                For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                    If klemme Is Nothing Then Continue For
                    For i As Integer = 1 To klemme.AnzStrings
                        liste.Add(New StrangEintrag With {.AnzahlModule = klemme.AnzModuleProString})
                    Next
                Next
                Return liste
            End Get
        End Property

        Public Class GeneratorDaten
            Private ReadOnly m_Modul As Galnelio.Artikel.PVModul

            Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul)
                m_Modul = p_Modul
            End Sub

            ''' <summary>Größte Spannung eines Moduls: die Leerlaufspannung bei Temperatur und Einstrahlung (0 ohne Modul).</summary>
            Public Function GibMaxSpannung(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
                If m_Modul Is Nothing Then Return 0D
                Return m_Modul.getUoc_V(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
            End Function

            ''' <summary>Größter Strom eines Moduls: der Kurzschlussstrom bei Temperatur und Einstrahlung (0 ohne Modul).</summary>
            Public Function GibMaxStrom(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
                If m_Modul Is Nothing Then Return 0D
                Return m_Modul.getIsc_A(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
            End Function
        End Class

        Public Class StrangEintrag
            Public Property AnzahlModule As Integer
        End Class

    End Class

End Namespace
