' Obrotor builds a bill of materials for one roof drawing, names its Gestellsystem by concrete
' type, answers type questions from GsysArt, and derives module geometry for Aufständerung from
' module size and angles. Bill building runs from the public overload, which finds the drawing by
' ID, into the private overload, which collects items from the drawing's own Gestellsystem. The
' geometry members share m_Modul, the Aufstaenderungswinkel, DachNeigung_Grad and the
' Sonnen-Einfallswinkel. Module height and width swap with the hochkant flag, and
' ModulAbmessungEffektiv_m and getLaengeRueckblech_m both build on that height.
Imports System.Collections.Generic
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Lastberechnung
Imports Galnelio.Stueckliste
Imports Galnelio.Statik

Namespace PVscout.BaseGestellsystem
    Partial Public Class Obrotor
        Inherits Global.PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable


#Region "Variablendeklaration"

#End Region


        ''' <summary>
        ''' The first drawing whose ID matches wins. With no list, a negative ID or no match,
        ''' r_bill is returned as passed, which may be Nothing.
        ''' </summary>
        Public Overloads Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            ' Both IDs must be zero or more; a negative ID skips the search entirely.
            If r_DachDaten IsNot Nothing AndAlso p_FeldID >= 0 AndAlso p_DachID >= 0 Then
                Dim o_dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
                ' Linear search, so with duplicate IDs the earlier list entry is used.
                For Each persitentDz As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                    If persitentDz.ID = p_DachID Then
                        o_dz = persitentDz
                        Exit For
                    End If
                Next
                If o_dz IsNot Nothing Then
                    ' The private overload takes the bill ByVal, so a bill it creates reaches the
                    ' caller only through this return value, not through r_bill.
                    Return berechneStueckliste(o_dz, p_FeldID, r_bill)
                End If
            End If
            Return r_bill
        End Function
        Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, _
                                                  ByVal p_FeldID As Integer, _
                                                  ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            ' The bill is created before any guard, so every early exit below still returns a
            ' non-Nothing bill.
            If r_bill Is Nothing Then
                r_bill = New Galnelio.Stueckliste.BillOfMaterials()
            End If

            Dim _PVModul As Galnelio.Artikel.PVModul = Nothing

            ' Only a PVModul yields parts. Any other module returns the bill unchanged.
            If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
                _PVModul = r_DatenDachzeichnung.PVModul
            Else
                Return r_bill
            End If

            ' The guard checks this instance's m_IGestellsystem, but the items below come from the
            ' drawing's Gestellsystem.
            If Me.m_IGestellsystem Is Nothing Then
                Return r_bill
            End If

            Dim elemente As List(Of IBillOfMaterialsItem)

            ' DirectCast throws InvalidCastException if the drawing's Gestellsystem does not
            ' implement IGestellsystem.
            elemente = DirectCast(r_DatenDachzeichnung.Gestellsystem, IGestellsystem).getStueckliste(r_DatenDachzeichnung)

            ' Items are appended in the order getStueckliste returns them.
            For Each bomitem As IBillOfMaterialsItem In elemente
                r_bill.addItem(bomitem)
            Next

            Return r_bill
        End Function

        Public Overrides Sub berechneUndSetzeStatik()
        End Sub

        Public Overrides ReadOnly Property GestellsystemName() As String
            Get
                Dim ergebnis As String = Art_Kennung
                ' The Ost-West check comes first and excludes every other suffix.
                If TypeOf Me.IGestellsystem Is Global.PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest Then
                    ergebnis &= " <" & "OW-Aufständerung" & "> "
                Else
                    ' Trapez in Querformat is tested before the Süd-Aufständerung type, so a match
                    ' here skips the second check.
                    If Me.istGestellTrapezQF() Then
                        ergebnis &= " <" & "Trapez" & "> "
                    ElseIf TypeOf Me.IGestellsystem Is Global.PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung Then
                        ergebnis &= " <" & Tools.ClsZufall.ergebnisMitZufall("Neu") & "> "
                    End If
                    If TypeOf Me.IGestellsystem Is Global.PVscout.Gestellsystem.Obrotor.Trapez Then
                        ergebnis &= " <" & Tools.ClsZufall.ergebnisMitZufall("Anpassung bald nutzen") & "> "
                    ElseIf Me.IGestellsystem Is Nothing Then
                        Return Art_Kennung
                    End If
                End If
                Return ergebnis
            End Get

        End Property

        Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        End Function

        Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        End Function


        Public Overrides Function getErrorTextKeyNeigung() As String
        End Function

        Public Overrides Function getIllu() As System.Drawing.Bitmap
        End Function

        Public Overrides Function getMaxDachNeigung_Grad() As Integer
        End Function

        Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        End Function

        Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
        End Function

        Public Overrides Function istAufstaenderung() As Boolean
            ' True only for AUFSTAENDERUNG_MACH1; the Ost-West Aufständerung type returns False
            ' here and is covered by istAufstaenderungOstWest.
            If Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1 Then
                Return True
            End If
            Return False
        End Function
        Public Function istGestellTrapezQF() As Boolean
            ' Trapez splits into QF and HF by istTrapezHF alone, so for a Trapez GsysArt exactly
            ' one of these two methods returns True.
            If Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ AndAlso Not Me.istTrapezHF Then
                Return True
            End If
            Return False
        End Function
        Public Function istGestellTrapezHF() As Boolean
            If Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ AndAlso Me.istTrapezHF Then
                Return True
            End If
            Return False
        End Function
        Public Function istAufstaenderungOstWest() As Boolean
            If Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
            Return False
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
            Return False
        End Function

        Public Overrides Function istEinlagig() As Boolean
            Return False
        End Function

        Public Overrides Function istEinlege() As Boolean
            Return False
        End Function

        Public Overrides Function istHochkantMontageZulaessig() As Boolean
        End Function

        Public Overrides Function istIndach() As Boolean
            Return False
        End Function

        Public Overrides Function istQuerMontageZulaessig() As Boolean
        End Function

        Public Overrides Function istZweilagig() As Boolean
            Return False
        End Function

        Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
        End Sub


        ''' <summary>
        ''' Vertikaler Abstand in Meter senkrecht zur Ausrichtung der Strings zwischen den Modulen
        ''' </summary>
        ''' <param name="p_Hochkant">Ist hochkant aktiv?</param>
        Private ReadOnly Property VertikalAbstandVonVorderkanteZuVorderkante_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Dim modulhoehe_m As Double = Me.getModulHoehe_m(p_Hochkant)
                Try
                    ' Trigonometric combination of the elevation angle alpha, the roof pitch beta
                    ' and the sun angle gamma, scaled by module height. With DachNeigung_Grad = 0,
                    ' Sin(beta) is 0 and the Double result becomes Infinity or NaN. Converting
                    ' that to Decimal throws OverflowException, and the Catch then returns 0.
                    Return Math.Sin(getAlpha(Me.m_AufstaenderungsWinkel)) * modulhoehe_m / Math.Sin(getBeta(Me.DachNeigung_Grad)) + Math.Cos(getBeta(Me.DachNeigung_Grad)) * (Math.Cos(getAlpha(Me.m_AufstaenderungsWinkel)) * modulhoehe_m - Math.Sin(getAlpha(Me.m_AufstaenderungsWinkel)) * modulhoehe_m * Math.Tan(getBeta(Me.DachNeigung_Grad))) + Math.Sin(getBeta(Me.DachNeigung_Grad)) * (Math.Cos(getAlpha(Me.m_AufstaenderungsWinkel)) * modulhoehe_m - Math.Sin(getAlpha(Me.m_AufstaenderungsWinkel)) * modulhoehe_m * Math.Tan(getBeta(Me.DachNeigung_Grad))) / Math.Tan(getBeta(Me.DachNeigung_Grad) + getGamma(Me.m_SonnenEinfallswinkel_Grad))
                Catch ex As Exception
                    Dim e As System.Exception = ex
                    Return 0
                End Try
            End Get
        End Property

        Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
            ' Converts degrees to radians; for example 30 becomes about 0.5236. The Double result
            ' is narrowed back to Decimal. getBeta and getGamma do the same for the other two
            ' angles.
            Return anstellwinkel_grad * System.Math.PI / 180
        End Function
        Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
            Return neigung_grad * System.Math.PI / 180
        End Function
        Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
            Return einfallwinkel_grad * System.Math.PI / 180
        End Function

        Private Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
            Dim grad_arm As Double = System.Math.PI / 180
            ' The effective height already includes Sin of the angle, so the length is
            ' height·sin·tan. Example: for 1.7 m and 10°, 1.7·0.17365 = 0.29520, times 0.17633
            ' gives 0.05205 after rounding to five places.
            Return Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(Me.Aufstaenderungswinkel_Grad * grad_arm), 5)
        End Function


        Private Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            ' Without a module the height is 0, which makes the effective height and the value at
            ' 188 zero as well.
            If Me.m_Modul Is Nothing Then
                Return 0
            End If

            ' For a 1700 × 1000 mm module, hochkant yields 1.0 m (breite) and otherwise 1.7 m
            ' (laenge). getModulBreite_m returns the other side.
            If p_Hochkant Then
                Return Me.m_Modul.breite_mm / 1000
            Else
                Return Me.m_Modul.laenge_mm / 1000
            End If

        End Function
        Private Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            If Me.m_Modul Is Nothing Then
                Return 0
            End If

            If p_Hochkant Then
                Return Me.m_Modul.laenge_mm / 1000
            Else
                Return Me.m_Modul.breite_mm / 1000
            End If
        End Function

        Public ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Get
                ' Width is taken as it stands; height is projected by Sin of the
                ' Aufstaenderungswinkel, so 1.7 m at 10° becomes about 0.2952 m. Both values are
                ' narrowed to Single by SizeF.
                Return New SizeF(Me.getModulBreite_m(p_Hochkant), Me.getModulHoehe_m(p_Hochkant) * Math.Sin(Me.Aufstaenderungswinkel_Grad * Math.PI / 180))
            End Get
        End Property

    End Class
End Namespace
