' Looks up cable load ratings and permitted voltage drop. getStrombelastbarkeit_A picks a
' per-material, per-laying-method table from getArrStrombelastbarkeit and reads the entry at the
' position the cross-section holds in Konstanten.KabelQuerschnittStufen, so each table's order
' must follow that step list. getMaximaleSpannungsabfall_prozent maps power per phase to a
' percentage band.
Namespace Galnelio.Elektrotechnik
Module NormVorgaben

#Region "Strombelastbarkeit"

#Region "DIN VDE 0298 Teil 4 Tabelle 5"
    ''' <summary>
    ''' Returns an array of amperes, one per cross-section step, or throws NotImplementedException
    ''' for any other material and laying-method pair, so it never returns Nothing.
    ''' </summary>
    Public Function getArrStrombelastbarkeit(ByVal p_Kabelmaterial, ByVal p_Kabelverlegeart) As Decimal()
        If p_Kabelmaterial = Typ.Kabelmaterial.KUPFER And p_Kabelverlegeart = Typ.KabelVerlegeart.AUFPUTZIMROHRODERKANAL Then

                ' Surface-mounted tables hold 16 entries, covering only the first 16 cross-section
                ' steps.
                Dim arr(15) As Decimal
                arr(0) = 17.5
                arr(1) = 24
                arr(2) = 32
                arr(3) = 41
                arr(4) = 57
                arr(5) = 76
                arr(6) = 96
                arr(7) = 119
                arr(8) = 144
                arr(9) = 184
                arr(10) = 223
                arr(11) = 259
                arr(12) = 299
                arr(13) = 341
                arr(14) = 403
                arr(15) = 464

                Return arr

            ElseIf p_Kabelmaterial = Typ.Kabelmaterial.KUPFER And p_Kabelverlegeart = Typ.KabelVerlegeart.ERDVERLEGUNG Then

                ' Buried tables hold 18 entries, two steps more than surface-mounted ones.
                Dim arr(17) As Decimal
                arr(0) = 27
                arr(1) = 36
                arr(2) = 47
                arr(3) = 59
                arr(4) = 79
                arr(5) = 102
                arr(6) = 133
                arr(7) = 159
                arr(8) = 188
                arr(9) = 232
                arr(10) = 280
                arr(11) = 318
                arr(12) = 359
                arr(13) = 406
                arr(14) = 473
                arr(15) = 535
                arr(16) = 613
                arr(17) = 687

                Return arr

            ElseIf p_Kabelmaterial = Typ.Kabelmaterial.ALUMINIUM And p_Kabelverlegeart = Typ.KabelVerlegeart.AUFPUTZIMROHRODERKANAL Then

                ' These are the same values as the copper surface-mounted table.
                Dim arr(15) As Decimal
                arr(0) = 17.5
                arr(1) = 24
                arr(2) = 32
                arr(3) = 41
                arr(4) = 57
                arr(5) = 76
                arr(6) = 96
                arr(7) = 119
                arr(8) = 144
                arr(9) = 184
                arr(10) = 223
                arr(11) = 259
                arr(12) = 299
                arr(13) = 341
                arr(14) = 403
                arr(15) = 464

                Return arr


            ElseIf p_Kabelmaterial = Typ.Kabelmaterial.ALUMINIUM And p_Kabelverlegeart = Typ.KabelVerlegeart.ERDVERLEGUNG Then

                Dim arr(17) As Decimal
                ' -1 fills the first six steps, which have no rating; getStrombelastbarkeit_A
                ' passes this -1 through rather than returning 0.
                arr(0) = -1
                arr(1) = -1
                arr(2) = -1
                arr(3) = -1
                arr(4) = -1
                arr(5) = -1
                arr(6) = 102
                arr(7) = 123
                arr(8) = 144
                arr(9) = 179
                arr(10) = 215
                arr(11) = 245
                arr(12) = 275
                arr(13) = 313
                arr(14) = 364
                arr(15) = 419
                arr(16) = 484
                arr(17) = 553

                Return arr

            Else
                Throw New NotImplementedException
            End If

    End Function
    Public Function getStrombelastbarkeit_A(ByVal p_KabelMaterial As Typ.Kabelmaterial, ByVal p_KabelVerlegeart As Typ.KabelVerlegeart, ByVal p_KabelQuerschnitt As Decimal) As Decimal

        Dim arrStrombelastbarkeitTabelle() As Decimal
        Dim iIndexWertUnterer As Integer

        arrStrombelastbarkeitTabelle = getArrStrombelastbarkeit(p_KabelMaterial, p_KabelVerlegeart)
        If arrStrombelastbarkeitTabelle Is Nothing Then
            Return 0
        End If

        ' Needs an exact Decimal match with a listed step; any other cross-section gives -1 and
        ' the result 0.
        iIndexWertUnterer = Array.IndexOf(Konstanten.KabelQuerschnittStufen, p_KabelQuerschnitt)

        ' A step past the table's end yields 0, for example index 16 with a 16-entry
        ' surface-mounted table.
        If iIndexWertUnterer = -1 OrElse arrStrombelastbarkeitTabelle.GetLength(0) - 1 < iIndexWertUnterer Then
            Return 0
        End If

        Return arrStrombelastbarkeitTabelle(iIndexWertUnterer)

    End Function
#End Region

#End Region

#Region "Maximaler Spannungsabfall"

    ''' <summary>
    ''' Each bound is inclusive, so 250000 W gives 1 and 250001 W gives 1.25; the last branch
    ''' catches everything above 400000 W.
    ''' </summary>
    Function getMaximaleSpannungsabfall_prozent(ByVal p_LeistungProPhase_W As Decimal) As Decimal

        Dim dLeistung As Decimal

        dLeistung = p_LeistungProPhase_W

        If dLeistung <= 100000 Then
            Return 0.5

        ElseIf dLeistung <= 250000 Then
            Return 1

        ElseIf dLeistung <= 400000 Then
            Return 1.25

        ElseIf dLeistung > 400000 Then
            Return 1.5

        End If

    End Function

#End Region


End Module
End Namespace
