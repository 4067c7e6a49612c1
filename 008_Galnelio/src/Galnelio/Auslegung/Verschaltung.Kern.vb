Namespace Galnelio.Auslegung

    ' Used by Projekt.9, which sizes a DC switch from the wiring's generator and strings.
    Partial Public Class Verschaltung

        ''' <summary>Der PV-Generator der Verschaltung: ihr Modul, dessen Kennwerte je Temperatur und Einstrahlung er gibt.</summary>
        Public ReadOnly Property Generator As VerschaltungGenerator
            Get
                Return New VerschaltungGenerator(Me.PVModul)
            End Get
        End Property

        ''' <summary>Die Stränge der Verschaltung, je belegter Anschlussklemme so viele, wie sie trägt, jeder mit ihrer Modulzahl.</summary>
        Public ReadOnly Property Straenge As List(Of VerschaltungStrang)
            Get
                Dim l_Straenge As New List(Of VerschaltungStrang)
                If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return l_Straenge
                For Each l_Klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                    If l_Klemme Is Nothing Then Continue For
                    For i As Integer = 1 To l_Klemme.AnzStrings
                        l_Straenge.Add(New VerschaltungStrang With {.AnzahlModule = l_Klemme.AnzModuleProString})
                    Next
                Next
                Return l_Straenge
            End Get
        End Property

        Public Class VerschaltungStrang
            Public Property AnzahlModule As Integer
        End Class

        Public Class VerschaltungGenerator
            Private ReadOnly m_Modul As Galnelio.Artikel.PVModul

            Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul)
                m_Modul = p_Modul
            End Sub

            ''' <summary>Die höchste Spannung eines Moduls (Leerlaufspannung) bei der Temperatur und Einstrahlung.</summary>
            Public Function GibMaxSpannung(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
                If m_Modul Is Nothing Then Return 0
                Return m_Modul.getUoc_V(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
            End Function

            ''' <summary>Der höchste Strom eines Moduls (Kurzschlussstrom) bei der Temperatur und Einstrahlung.</summary>
            Public Function GibMaxStrom(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, ByVal p_Einstrahlungsabhaengig As Boolean) As Decimal
                If m_Modul Is Nothing Then Return 0
                Return m_Modul.getIsc_A(p_Temperatur_grad, p_Einstrahlung_W_pro_qm, p_Einstrahlungsabhaengig)
            End Function
        End Class

    End Class

End Namespace
