''' <summary>
''' Die Lizenz ist ungültig oder fehlt.
''' </summary>
Public Class LicenseNotValid
    Inherits Exception
End Class
