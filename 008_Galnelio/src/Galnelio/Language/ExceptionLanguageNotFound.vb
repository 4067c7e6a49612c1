Namespace Galnelio.Language
    Public Class ExceptionLanguageNotFound
        Inherits Exception

        Public Sub New(ex As Exception, p_sprache As System.Globalization.CultureInfo)
            ' Neither argument is stored. Message and InnerException keep their defaults.
            MyBase.New()
        End Sub
    End Class
End Namespace
