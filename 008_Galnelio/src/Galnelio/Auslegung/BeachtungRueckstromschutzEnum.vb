' Exposes the BeachtungRueckstromschutz values KEIN, EINPOLIG and ZWEIPOLIG as shared read-only
' properties.
Namespace Galnelio.Auslegung
	''' <summary>
	''' Die Aufzählung enthält Arten der Beachtung des Rückstromschutzes.
	''' </summary>
	Public NotInheritable Class BeachtungRueckstromschutzEnum

	  ''' <summary>
	  ''' The private constructor stops instances from being created, so the values are reached only
	  ''' through the shared properties.
	  ''' </summary>
	  Private Sub New()
	  End Sub

    Public Shared ReadOnly Property KEIN As BeachtungRueckstromschutz
      Get
        Return BeachtungRueckstromschutz.KEIN
      End Get
    End Property

    Public Shared ReadOnly Property EINPOLIG As BeachtungRueckstromschutz
      Get
        Return BeachtungRueckstromschutz.EINPOLIG
      End Get
    End Property

    Public Shared ReadOnly Property ZWEIPOLIG As BeachtungRueckstromschutz
      Get
        Return BeachtungRueckstromschutz.ZWEIPOLIG
      End Get
    End Property

  End Class

End Namespace
