' Holds shared types for the module: an immutable pie-chart entry, a menu-item enumeration with
' fixed integer values, and two delegate signatures that each take one Boolean. None of these
' types refers to another, so nothing here depends on the order of calls or on shared state.
Imports Galnelio.Auslegung.Verschaltung
Imports System.Xml.Serialization
Imports Infragistics.Win.UltraWinEditors
Imports velterex.dto
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Controls.Navigation
Imports Galnelio.Controls.Steuerung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Interface
Imports Galnelio.LU
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Navigation
Imports Galnelio.Sprache
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Typ

Partial Public Module ModPVscout
#Region "TypeDefs"
    ''' <summary>
    ''' Each entry pairs a label, a numeric value and a colour. Its fields are written only in the
    ''' constructor and read through read-only properties, so an entry cannot change after it is
    ''' built.
    ''' </summary>
    Public Class PieChartItem
        ''' <summary>
        ''' The initializers run first, but the only constructor then overwrites all three fields,
        ''' so these defaults never stay on a built instance.
        ''' </summary>
        Dim gItemText As String = String.Empty
        Dim gItemValue As Double = 0
        Dim gItemColor As Color = Color.White

        ''' <summary>
        ''' Stores the arguments as given, with no checks: a Nothing text, or a negative, zero or
        ''' NaN value, is kept and returned unchanged.
        ''' </summary>
        Public Sub New(ItemText As String, _
                       ItemValue As Double, _
                       ItemColor As Color)
            Me.gItemText = ItemText
            Me.gItemValue = ItemValue
            Me.gItemColor = ItemColor
        End Sub

        Public ReadOnly Property ItemText() As String
            Get
                Return gItemText
            End Get
        End Property

        Public ReadOnly Property ItemValue() As Double
            Get
                Return gItemValue
            End Get
        End Property

        Public ReadOnly Property ItemColor() As Color
            Get
                Return gItemColor
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Every entry has an explicit Integer value, running without gaps from 0 to 41, so reordering
    ''' the lines leaves each value unchanged. Any conversion to or from Integer relies on these
    ''' numbers staying fixed.
    ''' </summary>
    Public Enum MenuePunkt As Integer
        Project = 0
        Location = 1
        Verbrauch = 2
        Projektdaten = 3
        Kundendaten = 4
        PVSpeicher = 5
        PVSpeicherFilter = 6
        PVSpeicherErgebnis = 7
        PVSpeicherAlternativen = 8
        PVSpeicherPraesentation = 9
        PVGenerator = 10
        DachAuswahl = 11
        Generatorparameter = 12
        Roof = 13
        AddDisturb = 14
        ModulAuswahl = 15
        Gestellsystem = 16
        AddModul = 17
        Komplettsystem = 18
        Auslegung = 19
        AuslegungWRFilter = 20
        AuslegungErgebnis = 21
        AuslegungAlternativen = 22
        UserManuelleNachverschaltung = 23
        AuslegungStrangverschaltung = 24
        Verkabelung = 25
        ACAnschlussplan = 26
        Warenkorb = 27
        StuecklisteAktuell = 28
        StuecklisteManuell = 29
        Preiskalkulation = 30
        Monitoring = 31
        Wirtschaftlichkeit = 32
        WirtschaftlichkeitUndFinanzierung = 33
        Wirtschaftlichkeitsanalyse = 34
        Report = 35
        Ausdruck = 36
        Tools = 37
        Schnellauslegung = 38
        Solarmanager = 39
        SolarmanagerAuswahl = 40
        WirtschaftlichkeitEingaben = 41
    End Enum

    ''' <summary>
    ''' Both delegates have the same signature but are distinct types, so an instance of one cannot
    ''' be assigned to a variable of the other without creating a new delegate.
    ''' </summary>
    Public Delegate Sub doHistoryNextEventHandler(doWhat As Boolean)
    Public Delegate Sub doHistoryPreEventHandler(doWhat As Boolean)

#End Region

End Module
