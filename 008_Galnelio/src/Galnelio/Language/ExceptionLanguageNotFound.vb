Namespace Galnelio.Language
    Public Class ExceptionLanguageNotFound
        Inherits Exception

        Public Sub New(ex As Exception, p_sprache As System.Globalization.CultureInfo)
            ' The culture goes into Message and ex becomes InnerException.
            MyBase.New(String.Format("Language not found: {0}", p_sprache), ex)
        End Sub
    End Class
End Namespace
