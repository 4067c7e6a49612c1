Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Kennwerte eines Modulverteilers (Generatoranschlusskasten), wie Auslegung und Druck sie lesen.
    ''' </summary>
    Public Interface IModulverteiler
        ReadOnly Property Bezeichnung As String
        ReadOnly Property Anschluss As Galnelio.Typ.Anschluss
        ReadOnly Property AnzahlEingaenge As Integer
        ReadOnly Property StrangSicherung As Boolean
        ReadOnly Property Ueberspannungsschutz As Boolean
    End Interface

End Namespace
