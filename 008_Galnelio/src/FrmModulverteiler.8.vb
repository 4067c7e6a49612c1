' Declares, inside the partial FrmModulverteiler form, two delegate signatures whose handlers take
' a sender plus one Modulverteiler or a list of them.
Imports Galnelio.Artikel
Imports Galnelio.Interface
Imports PDFTextstyle = Infragistics.Documents.Report.Text.TextStyle
Imports PDFDocument = Infragistics.Documents.Report.Report

Partial Public Class FrmModulverteiler
   Inherits FrmDatabase

#Region "Delegates"

   Public Delegate Sub schreibeModulverteilerInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_Modulverteiler As Modulverteiler)
   ''' <summary>
   ''' Same shape as the single-item delegate, but the second argument is a List(Of Modulverteiler),
   ''' so one call carries several items.
   ''' </summary>
   Public Delegate Sub schreibeModulverteilerListeInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_Modulverteiler As List(Of Modulverteiler))

#End Region

End Class
