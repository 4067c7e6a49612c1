Partial Public Class FrmModulverteilerInfo

    ''' <summary>
    ''' Die Info zu einem Modulverteiler einer Verschaltung, wie die Auslegungszeile sie öffnet:
    ''' p_Index wählt den ersten (MV1) oder zweiten (MV2) Modulverteiler; p_Parent ist der Besitzer
    ''' des Fensters.
    ''' </summary>
    Public Sub New(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Index As Galnelio.Typ.PerepherieIndex, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungsNummer As Integer, ByVal p_Parent As System.Windows.Forms.Form)

        InitializeComponent()
        Me.Owner = p_Parent

        Dim stufe As Galnelio.Auslegung.Stufe.Modulverteiler = p_Verschaltung.MV1
        If p_Index IsNot Nothing AndAlso p_Index.Equals(Galnelio.Typ.PerepherieIndex.MV2) Then
            stufe = p_Verschaltung.MV2
        End If
        If stufe Is Nothing OrElse stufe.Artikel Is Nothing Then Exit Sub

        Me.labModulverteilerherstellerWert.Text = stufe.Artikel.Hersteller
        Me.labModulverteilertypWert.Text = stufe.Artikel.getBeschreibung1()
        Me.labAnschlussTyp.TextKeyValue = stufe.Artikel.DCAnschluss.ToString()

    End Sub

End Class
