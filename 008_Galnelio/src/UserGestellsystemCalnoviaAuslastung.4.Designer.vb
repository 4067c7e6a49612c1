Partial Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Private WithEvents lvAuslastungSchienenGt As System.Windows.Forms.ListView
    Private WithEvents lvAuslastungSchieneMt As System.Windows.Forms.ListView
    Private WithEvents lvAuslastungBFM As System.Windows.Forms.ListView
End Class
