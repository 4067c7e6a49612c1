Partial Public Class FrmModulverteiler

    ''' <summary>Zeigt den Dialog modal über dem Fenster, das ihn anfordert (Menü der Datenbankeigenschaften im Hauptfenster).</summary>
    Public Sub DialogAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowDialog(TryCast(sender, System.Windows.Forms.IWin32Window))
    End Sub

    ''' <summary>Die eigenen Modulverteiler, die der Dialog bearbeitet hat.</summary>
    Public ReadOnly Property Modulverteilerliste As List(Of Galnelio.Artikel.Modulverteiler)
        Get
            Return Me.m_ModulverteilerListBenutzer
        End Get
    End Property

End Class
