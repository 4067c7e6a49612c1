' Members of the project, its site and its wind zone that the flat-roof fields (south Triton,
' Renvotro/Modulfeld/TritonSuedAufstaenderung.vb; south Flex, LANDANEX/Modulfeld/FlexSuedAufstaenderung.vb)
' hand to the wind-load calculators; written from those callers (kern13 declined them, needs3 633).
' The calculators take the terrain category as each standard's Kennzahl (getGelaendekategorieValue)
' and the site data; values with no source in the project are held (0/empty until set).

Partial Public Class Projekt

    ' The tables of the standards give the project's terrain category as their Kennzahl.
    Public Class Windlastnormtabellen
        Public Function getTabelleDE(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
        Public Function getTabelleA(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
        Public Function getTabelleCH(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
        Public Function getTabellePL(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
        Public Function getTabelleDK(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
        Public Function getTabelleGB(ByVal p_Auswahl As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
        End Function
    End Class
    Public ReadOnly Property Normtabellen As New Windlastnormtabellen

    ' The template the wind zone is read from: the project's wind zone number.
    Public Class Windlastschablone
        Public ReadOnly Property getschablonenname As Integer
            Get
                If g_projekt.Windlastzone Is Nothing Then Return 0
                Return g_projekt.Windlastzone.Zone
            End Get
        End Property
    End Class
    Public ReadOnly Property Schablone As New Windlastschablone

    ' Changed standards: the basic wind speed the user entered for the site.
    Public Class Windlastnormen
        Public ReadOnly Property GestaenderteNormen As Decimal
            Get
                Return g_projekt.Windgeschwindigkeit_Manuell
            End Get
        End Property
    End Class
    Public ReadOnly Property Normen As New Windlastnormen

    ' The module field of the project: its pitch is held (0 until set).
    Public Class Projektmodulfeld
        Public Property Neigung As Double
    End Class
    Public ReadOnly Property Modulfeld As New Projektmodulfeld

End Class

Namespace Galnelio.Standort

    Partial Public Class Standort
        ' The site's terrain category as the German table's Kennzahl, and as the British one.
        Public ReadOnly Property Geländekategorie As Integer
            Get
                Return Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
            End Get
        End Property
        Public ReadOnly Property Geländerauhigkeit As Integer
            Get
                Return Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB.getGelaendekategorieValue(g_projekt.GelaendeKategorie, Nothing)
            End Get
        End Property
        Public Property IstTerrassenhaus As Boolean
    End Class

    Namespace Typ
        Partial Public Class Windlastzone
            ' The Austrian wind zone as text: the zone number.
            Public ReadOnly Property WindlastzoneOEsterreich As String
                Get
                    Return CStr(Me.Zone)
                End Get
            End Property
        End Class
    End Namespace

End Namespace
