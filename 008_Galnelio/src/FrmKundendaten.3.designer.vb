Partial Class FrmKundendaten
    Inherits FrmDatabase

End Class
