Imports Galnelio.Helper
Imports Galnelio.Web
Imports Galnelio.Sprache

Partial Public Class FrmInternetUpdate
    Inherits FrmBase

End Class
