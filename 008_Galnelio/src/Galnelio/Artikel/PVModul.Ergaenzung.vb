Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ''' <summary>
        ''' Die Kennung des Moduls in den Listen des Moduleditors (FrmPVModule.3 buCopy_Click gibt einer Kopie eine neue,
        ''' wenn existiertPVModul sie schon vergeben findet); Guid.Empty, bis eine vergeben wird.
        ''' </summary>
        Public Property ID As Guid
    End Class
End Namespace
