Imports Galnelio.Dachzeichnung.Controls

Partial Class BezeichnungWechselrichterUndStrang

    Public Property WRNummer As Integer

    Public Property Bezeichnung As String

    Public Property WechselrichterBez As String

    Public Property WechselrichterNr As Integer

    Public Property StrangNr As Integer

    Public Property StrangBez As String

End Class
