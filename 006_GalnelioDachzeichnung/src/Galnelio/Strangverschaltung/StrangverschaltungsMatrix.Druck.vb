Imports Galnelio.Interface.Strangverschaltung

Namespace Global.Galnelio.Strangverschaltung

    ' Die Zeilen der Matrix (eine je Wechselrichter), wie der Ausdruck der Strangverschaltung sie
    ' liest; von seinen Aufrufern her geschrieben.
    Partial Public Class StrangverschaltungsMatrix

        ''' <summary>Eine Zeile der Matrix: der Wechselrichter mit seiner Nummer.</summary>
        Public Class Zeile
            Public Property WRNummer As Integer
            Public Property Wechselrichter As IWechselrichter
        End Class

        Private ReadOnly m_WechselrichterJeNummer As New Dictionary(Of Integer, IWechselrichter)

        ''' <summary>Merkt den Wechselrichter zur Nummer (der erste gegebene zählt).</summary>
        Private Sub merkeWechselrichter(ByVal p_WRNummer As Integer, ByVal p_WR As IWechselrichter)
            If p_WR IsNot Nothing AndAlso Not m_WechselrichterJeNummer.ContainsKey(p_WRNummer) Then
                m_WechselrichterJeNummer.Add(p_WRNummer, p_WR)
            End If
        End Sub

        ''' <summary>Die Zeile des Wechselrichters mit der Nummer p_WRNummer.</summary>
        Public Function getZeile(ByVal p_WRNummer As Integer) As Zeile
            Dim wr As IWechselrichter = Nothing
            m_WechselrichterJeNummer.TryGetValue(p_WRNummer, wr)
            Return New Zeile With {.WRNummer = p_WRNummer, .Wechselrichter = wr}
        End Function

        ''' <summary>Die höchste Zeilennummer (die höchste Wechselrichternummer).</summary>
        Public Function getAnzahlZeilen() As Integer
            Return Me.getMaximaleWechselrichterNummer()
        End Function

        ''' <summary>Die höchste Strangnummer des Wechselrichters der Zeile.</summary>
        Public Function getStrangnummerAnzahlProWechselrichter(ByVal p_WRNummer As Integer, ByVal p_Zeile As Zeile) As Integer
            Return Me.getMaximaleAnzahlStraengeEinesWechselrichter(p_WRNummer, Me.getWechselrichterArtikelNummer(p_WRNummer))
        End Function

    End Class

End Namespace
