Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Strangverschaltung

    Public Shared Property IWechselrichter As Object

End Class

End Namespace
