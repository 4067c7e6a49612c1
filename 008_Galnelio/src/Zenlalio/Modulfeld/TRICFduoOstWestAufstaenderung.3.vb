' Derives hardware quantities for a module field, namely clamps, supports, connectors and mounting
' sets, and assigns each module a colour-coded ballast record. The counts come from the field's
' modules grouped by their MountingRail_DistanceStart value, and from the lengths of the rails
' measured in module widths taken from Gestellsystem. The quantity properties only read the
' modules and rails, so each call recomputes its value. setzeBallastwerte writes a new
' Ballastierung onto every module of type PVModulTRICF and replaces whatever was there.
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports S = Galnelio.Dachzeichnung
Imports System.Math
Imports Galnelio.Translation
Imports System.Drawing

Namespace Zenlalio.Modulfeld
    Partial Public Class TRICFduoOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Bauteile-Mengen"

        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim anzahlModule As Integer = 0

                ' Modules that share a start distance form one row. Group By only creates groups
                ' that have members, so no list here is ever empty, and no modules yields zero.
                Dim moduleNachRandabstand As Dictionary(Of Single, List(Of S.Controls.IGeneratorEinheit)) =
                    (From mod1 As S.Controls.IGeneratorEinheit In PVGeneratorEinheiten Order By mod1.MountingRail_DistanceStart
                     Group By mod1.MountingRail_DistanceStart Into Group
                     Order By MountingRail_DistanceStart).ToDictionary(Function(a) a.MountingRail_DistanceStart, Function(b) b.Group.ToList)

                Dim anzahlRandmodule As Integer


                For Each pvModuleMitGleichemRand As List(Of S.Controls.IGeneratorEinheit) In moduleNachRandabstand.Values
                    ' einen Rand mitzählen, da durch Mittelklemmen verdeckt
                    ' dann pro Rand pro Modul 2 Klemmen und auf einer Seite nochmals 2 verdeckt, also 4 Klemmen pro Rand
                    anzahlRandmodule = (From pv In pvModuleMitGleichemRand Where pv Is pvModuleMitGleichemRand.First()).Count

                    ' Each remaining module adds four clamps. For example, a row of 5 modules
                    ' gives (5 - 1) * 4 = 16.
                    anzahlModule += (pvModuleMitGleichemRand.Count - anzahlRandmodule) * 4
                Next


                Return anzahlModule
            End Get
        End Property


        Private ReadOnly Property AnzahlStuetzen As Integer
            Get
                ' Hammerfuss und Stütze sind 1 Set.....hier wird nur Anzahl dazu addiert und die Anzahlberechnung der Schrauben usw. muss sich auch darauf beziehen.
                ' 1 Stütze pro Modul ist vorgesehen in der Auslegungswerkzeug: Relevante Befestigungselemente: 
                ' Die Anzahl der Haltestützen ist variabel, da nicht jedes Modul gleichzeitig auch genau 1 Stütze benötigt. 

                Dim stuetzenAnzahl As Integer = 0

                Dim pvZuRandabstand As Dictionary(Of Single, List(Of S.Controls.PVModul)) =
                    (From mod1 As S.Controls.PVModul In PvModule Order By mod1.MountingRail_DistanceStart
                     Group By mod1.MountingRail_DistanceStart Into Group
                     Order By MountingRail_DistanceStart).ToDictionary(Function(a) a.MountingRail_DistanceStart, Function(b) b.Group.ToList)

                For Each modulgruppe As List(Of S.Controls.PVModul) In pvZuRandabstand.Values
                    ' Each row needs one more support than it has modules. For example, rows of 3
                    ' and 3 give 4 + 4 = 8.
                    stuetzenAnzahl += modulgruppe.Count + 1
                Next

                Dim anzahlStuetzeSchiene As Integer = 0
                For Each schiene As S.Controls.Rail In Schienen
                    ' A partly covered module width still counts as a whole one. For example, a
                    ' rail 2.5 widths long needs 3.
                    Dim length As Double = Ceiling(schiene.Laenge / Gestellsystem.PVModuleWidth)
                    anzahlStuetzeSchiene += CInt(length)
                Next

                ' The larger of the two estimates wins. Following the examples above, the row
                ' estimate gives Ceiling(8 / 2) = 4, which beats the rail estimate of 3, so the
                ' result is 4.
                Return Max(CInt(Ceiling(stuetzenAnzahl / 2)), anzahlStuetzeSchiene)
            End Get
        End Property

        Private ReadOnly Property AnzahlVerbinder As Integer
            Get
                ' Fuß, Stütze sind ein 1 Set
                ' 1 Stütze pro Modul ist vorgesehen in der Auslegungswerkzeug: Relevante Befestigungselemente: 
                ' Die Anzahl der Haltestützen ist variabel, da nicht jedes Modul gleichzeitig auch genau 1 Stütze benötigt. 
                ' zusätzlichen Schienen 1 Verbinder

                Dim verbinderAnzahl As Integer = 0
                For Each schiene As S.Controls.Rail In Schienen
                    Dim length As Double = Ceiling(schiene.Laenge / Gestellsystem.PVModuleWidth)
                    ' The rail needs one connector between each pair of its module-width segments.
                    ' For example, 2.5 widths gives 3 segments and 2 connectors.
                    verbinderAnzahl += CInt(length - 1)
                Next

                ' Each rail also needs two more connectors, so the 2.5-width rail comes to 2 + 2 =
                ' 4.
                Return verbinderAnzahl + Schienen.Count * 2
            End Get
        End Property

        Private ReadOnly Property AnzahlMontageSetAuflastung As Integer
            Get
                Dim anzahlModule As Integer = 0

                ' The filter is always true, so this is simply the number of modules.
                anzahlModule = PvModule.Where(Function(p) True).Count

                ' Math.Round rounds halves to the nearest even number, so 5 modules give 2 sets
                ' while 7 modules give 4.
                anzahlModule = CInt(Round(anzahlModule / 2))


                Return anzahlModule
            End Get
        End Property
#End Region

#Region "zusätzlichee Berechungen: Ballast, VerschattungskL, Dimensionierung"
        Private Sub setzeBallastwerte()

            Dim _ballasts =
               (From modul1 As S.Controls.PVModul In PvModule Order By modul1.MountingRail_DistanceStart
                Group By modul1.MountingRail_DistanceStart Into Group
                Order By MountingRail_DistanceStart).ToDictionary(Function(a) a.MountingRail_DistanceStart, Function(b) b.Group.ToList)

            Dim weight = Gestellsystem.Ballast_maxWeightPerM2(True) / 100 * 0.5

            For Each modulgruppe As Zenlalio.Dachzeichnung.Controls.PVModulTRICF In PvModule.OfType(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
                Dim bla = New PVscout.Gestellsystem.Zenlalio.Ballastierung
                Dim category As Drawing.Color = Drawing.Color.Green
                ' Normal areas keep the default green, corner areas get red, edge areas orange and
                ' obstruction areas gray.
                Select Case modulgruppe.Bereich
                    Case PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck
                        category = Drawing.Color.Red
                    Case PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Rand
                        category = Drawing.Color.Orange
                    Case PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer
                        category = Drawing.Color.Gray
                    Case PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal
                End Select
                ' The building height is divided by 1000 before it is passed on. The CType cast
                ' throws if Roofelemente is not an S.RoofElemente.
                Dim anzahlBallastSetzen As Double = Gestellsystem.anzahlBallastSetzenProModul(
                    modulgruppe.Bereich, Gestellsystem.Windlastzone, CType(Roofelemente, S.RoofElemente).parentRoof.Gebaeudehoehe / 1000,
                    Gestellsystem.PoleDistance, Gestellsystem.Ballast_RandabstandNotwendigZuAeussersterStuetze,
                    Gestellsystem.Aufstaenderungswinkel_Grad
                    )
                ' The ballast value is rounded to two decimals before it is stored.
                bla.Ballast_kg = Round(anzahlBallastSetzen, 2)
                bla.KennzeichnungsFarbe = category
                bla.Bezeichnung = Translator.Translate("")

                ' A fresh Ballastierung object is created for each module, so no two modules share
                ' a ballast record.
                modulgruppe.Ballastierung = bla
            Next

        End Sub

#End Region

    End Class
End Namespace
