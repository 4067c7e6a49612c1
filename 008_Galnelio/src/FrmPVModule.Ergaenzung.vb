Partial Public Class FrmPVModule

    ''' <summary>Schaltet den Kopieren-Knopf (buCopy) ein oder aus.</summary>
    Private WriteOnly Property enableBuCopy As Boolean
        Set(ByVal value As Boolean)
            buCopy.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Die eingegebenen Temperaturkoeffizienten (Strom: Isc, Impp; Spannung: Uoc, Umpp) als Zahl;
    ''' ein leeres oder nicht lesbares Feld gilt als 0.
    ''' </summary>
    Private ReadOnly Property TKIsc As Decimal
        Get
            Return leseZahl(Me.TextBox_TKIsc)
        End Get
    End Property

    Private ReadOnly Property TKImpp As Decimal
        Get
            Return leseZahl(Me.TextBox_TKImpp)
        End Get
    End Property

    Private ReadOnly Property TKUoc As Decimal
        Get
            Return leseZahl(Me.textBox_TK_UOC_stc)
        End Get
    End Property

    Private ReadOnly Property TKUmpp As Decimal
        Get
            Return leseZahl(Me.textBox_TK_Umpp)
        End Get
    End Property

    Private Shared Function leseZahl(ByVal p_Feld As System.Windows.Forms.TextBox) As Decimal
        Dim wert As Decimal
        If Decimal.TryParse(p_Feld.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, wert) Then Return wert
        Return 0D
    End Function

    ''' <summary>Zeigt den Dialog modal über dem Fenster, das ihn anfordert (Menü der Datenbankeigenschaften im Hauptfenster).</summary>
    Public Sub DialogAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowDialog(TryCast(sender, System.Windows.Forms.IWin32Window))
    End Sub

    ''' <summary>Die eigenen PV-Module, die der Dialog bearbeitet hat.</summary>
    Public ReadOnly Property PVModulListe As List(Of Galnelio.Artikel.PVModul)
        Get
            Return Me.m_PVModuleListBenutzer
        End Get
    End Property

End Class
