' Derives Randbereich and Mittelbereich values for a flat roof from semicolon-separated tables
' stored as resource strings, with the table chosen by the roof's TraufbereichTyp. The public
' Shared functions reduce a small Decimal array to its maximum or minimum.
' getWerteListeRandbereich and getWerteListeMittelbereich build those arrays: they parse the
' resource text with einlesen, then either read fixed cells or interpolate linearly between rows
' 0, 2 and 4 using a ratio or the roof angle. No state is kept between calls, so the resource text
' is parsed again on every call.
Imports System.Globalization
Imports System.IO
Imports Galnelio.[Interface].Statik
Imports Galnelio.Typ.Statik

Public Class FlachdachBerechnung
    ''' <summary>
    ''' The class holds only Shared members, and this private constructor keeps it from being
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Starts from Decimal.MinValue so the first array element always replaces it. With the
    ''' two-element Randbereich array, the result is the larger of the column-0 and column-2 values.
    ''' </summary>
    Public Shared Function bestimmeMaximumRandbereich(ByVal p_Dach As IDach) As Decimal
        Dim result As Decimal = Decimal.MinValue
        For Each Wert As Decimal In getWerteListeRandbereich(p_Dach)
            If result < Wert Then
                result = Wert
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Mirrors the maximum: it starts at Decimal.MaxValue and keeps the smallest element of the
    ''' same array, so both functions see identical values for the same roof.
    ''' </summary>
    Public Shared Function bestimmeMinimumRandbereich(ByVal p_Dach As IDach) As Decimal
        Dim result As Decimal = Decimal.MaxValue
        For Each Wert As Decimal In getWerteListeRandbereich(p_Dach)
            If result > Wert Then
                result = Wert
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' getWerteListeMittelbereich puts 0.2 into its first two slots in every branch, so this result
    ''' is never below 0.2 and only exceeds it when the column-4 table value does.
    ''' </summary>
    Public Shared Function bestimmeMaximumMittelbereich(ByVal p_Dach As IDach) As Decimal
        Dim result As Decimal = Decimal.MinValue
        For Each Wert As Decimal In getWerteListeMittelbereich(p_Dach)
            If result < Wert Then
                result = Wert
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' For the same reason this minimum is never above 0.2. For example, a column-4 value of 0.5
    ''' gives 0.2 here and 0.5 from the maximum.
    ''' </summary>
    Public Shared Function bestimmeMinimumMittelbereich(ByVal p_Dach As IDach) As Decimal
        Dim result As Decimal = Decimal.MaxValue
        For Each Wert As Decimal In getWerteListeMittelbereich(p_Dach)
            If result > Wert Then
                result = Wert
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns the column-0 and column-2 cells of the parsed table, either read directly or
    ''' interpolated over rows 0, 2 and 4.
    ''' </summary>
    Private Shared Function getWerteListeRandbereich(ByVal p_Dach As IDach) As Decimal()
        Dim Liste As String = ""
        Dim Werte As Decimal()
        ' The result stays Nothing for any TraufbereichTyp that no Case below handles.
        getWerteListeRandbereich = Nothing

        Select Case p_Dach.TraufbereichTyp
            ' The scharfkantig table needs no input from the roof, so the first parsed row is used
            ' as it stands.
            Case TraufbereichTyp.FlachdachScharfkantig
                Liste = My.Resources.Resourcen.FlachdachScharfkantig
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                Werte = New Decimal(1) {}
                Werte(0) = Tabelle(0, 0)
                Werte(1) = Tabelle(0, 2)
                Return Werte

            Case TraufbereichTyp.FlachdachMitAttika
                Liste = My.Resources.Resourcen.FlachdachMitAttika
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                ' This ratio is the interpolation key, with rows 0, 2 and 4 standing for ratios
                ' 0.025, 0.05 and 0.1. Ratios below 0.025 take row 0 and ratios above 0.1 take row
                ' 4.
                Dim Verhaeltnis As Decimal = p_Dach.AttikaHoehe_m / p_Dach.GOK_m
                Dim Wert1 As Decimal
                Dim Wert2 As Decimal

                ' At exactly 0.05 both this branch and the next give row 2, so the overlapping
                ' boundary yields the same value either way.
                If Verhaeltnis >= 0.05 AndAlso Verhaeltnis <= 0.1 Then
                    ' This is linear interpolation: row 2 minus the slope times the distance from
                    ' 0.05. For example, T(2,0) = -1.2, T(4,0) = -0.8 and a ratio of 0.075 give
                    ' -1.2 - (-0.4 * 0.5) = -1.0. The Double literals make the expression Double,
                    ' hence the CDec.
                    Wert1 = CDec(((Tabelle(2, 0) - Tabelle(4, 0)) / 0.05 * (Verhaeltnis - 0.05) - Tabelle(2, 0)) * -1)
                ElseIf Verhaeltnis <= 0.05 AndAlso Verhaeltnis >= 0.025 Then
                    Wert1 = CDec(((Tabelle(0, 0) - Tabelle(2, 0)) / 0.025 * (Verhaeltnis - 0.025) - Tabelle(0, 0)) * -1)
                ElseIf Verhaeltnis > 0.1 Then
                    Wert1 = Tabelle(4, 0)
                Else
                    Wert1 = Tabelle(0, 0)
                End If

                ' The same breakpoints apply to column 2, so both values always come from the same
                ' position between rows.
                If Verhaeltnis >= 0.05 AndAlso Verhaeltnis <= 0.1 Then
                    Wert2 = CDec(((Tabelle(2, 2) - Tabelle(4, 2)) / 0.05 * (Verhaeltnis - 0.05) - Tabelle(2, 2)) * -1)
                ElseIf Verhaeltnis <= 0.05 AndAlso Verhaeltnis >= 0.025 Then
                    Wert2 = CDec(((Tabelle(0, 2) - Tabelle(2, 2)) / 0.025 * (Verhaeltnis - 0.025) - Tabelle(0, 2)) * -1)
                ElseIf Verhaeltnis > 0.1 Then
                    Wert2 = Tabelle(4, 2)
                Else
                    Wert2 = Tabelle(0, 2)
                End If

                Werte = New Decimal(1) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Return Werte

            Case TraufbereichTyp.FlachdachAbgerundet
                Liste = My.Resources.Resourcen.FlachdachAbgerundet
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                ' Here the key is Gradzahl_Grad divided by GOK_m, with breakpoints 0.05, 0.1 and
                ' 0.2 mapped to rows 0, 2 and 4.
                Dim Verhaeltnis As Decimal = p_Dach.Gradzahl_Grad / p_Dach.GOK_m
                Dim Wert1 As Decimal
                Dim Wert2 As Decimal

                If Verhaeltnis <= 0.2 AndAlso Verhaeltnis >= 0.1 Then
                    Wert1 = CDec(((Tabelle(2, 0) - Tabelle(4, 0)) / 0.1 * (Verhaeltnis - 0.1) - Tabelle(2, 0)) * -1)
                ElseIf Verhaeltnis <= 0.1 AndAlso Verhaeltnis >= 0.05 Then
                    Wert1 = CDec(((Tabelle(0, 0) - Tabelle(2, 0)) / 0.05 * (Verhaeltnis - 0.05) - Tabelle(0, 0)) * -1)
                ElseIf Verhaeltnis > 0.2 Then
                    Wert1 = Tabelle(4, 0)
                Else
                    Wert1 = Tabelle(0, 0)
                End If

                If Verhaeltnis <= 0.2 AndAlso Verhaeltnis >= 0.1 Then
                    Wert2 = CDec(((Tabelle(2, 2) - Tabelle(4, 2)) / 0.1 * (Verhaeltnis - 0.1) - Tabelle(2, 2)) * -1)
                ElseIf Verhaeltnis <= 0.1 AndAlso Verhaeltnis >= 0.05 Then
                    Wert2 = CDec(((Tabelle(0, 2) - Tabelle(2, 2)) / 0.05 * (Verhaeltnis - 0.05) - Tabelle(0, 2)) * -1)
                ElseIf Verhaeltnis > 0.2 Then
                    Wert2 = Tabelle(4, 2)
                Else
                    Wert2 = Tabelle(0, 2)
                End If

                Werte = New Decimal(1) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Return Werte

            Case TraufbereichTyp.FlachdachAbgeschrägt
                Liste = My.Resources.Resourcen.FlachdachAbgeschrägt
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                ' The angle itself is the key: 30, 45 and 60 map to rows 0, 2 and 4, each step 15
                ' wide. Angles below 30 use row 0 and angles above 60 use row 4.
                Dim Dachneigung As Decimal = p_Dach.Gradzahl_Grad
                Dim Wert1 As Decimal
                Dim Wert2 As Decimal

                If Dachneigung <= 60 AndAlso Dachneigung >= 45 Then
                    ' Only Integer and Decimal operands appear, so the arithmetic stays Decimal
                    ' and needs no CDec. For example, 52.5 lies halfway between 45 and 60 and
                    ' gives the mean of rows 2 and 4.
                    Wert1 = ((Tabelle(2, 0) - Tabelle(4, 0)) / 15 * (Dachneigung - 45) - Tabelle(2, 0)) * -1
                ElseIf Dachneigung <= 45 AndAlso Dachneigung >= 30 Then
                    Wert1 = ((Tabelle(0, 0) - Tabelle(2, 0)) / 15 * (Dachneigung - 30) - Tabelle(0, 0)) * -1
                ElseIf Dachneigung > 60 Then
                    Wert1 = Tabelle(4, 0)
                Else
                    Wert1 = Tabelle(0, 0)
                End If

                If Dachneigung <= 60 AndAlso Dachneigung >= 45 Then
                    Wert2 = ((Tabelle(2, 2) - Tabelle(4, 2)) / 15 * (Dachneigung - 45) - Tabelle(2, 2)) * -1
                ElseIf Dachneigung <= 45 AndAlso Dachneigung >= 30 Then
                    Wert2 = ((Tabelle(0, 2) - Tabelle(2, 2)) / 15 * (Dachneigung - 30) - Tabelle(0, 2)) * -1
                ElseIf Dachneigung > 60 Then
                    Wert2 = Tabelle(4, 2)
                Else
                    Wert2 = Tabelle(0, 2)
                End If

                Werte = New Decimal(1) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Return Werte
        End Select
    End Function

    ''' <summary>
    ''' Returns three values, two fixed 0.2 entries and one column-4 table value, which the min/max
    ''' functions reduce together.
    ''' </summary>
    Private Shared Function getWerteListeMittelbereich(ByVal p_Dach As IDach) As Decimal()
        Dim Liste As String = ""
        Dim Werte As Decimal()
        getWerteListeMittelbereich = Nothing

        Select Case p_Dach.TraufbereichTyp
            ' For the scharfkantig and Attika tables, the column-4 value of row 0 is used
            ' directly; AttikaHoehe_m plays no part in this value.
            Case TraufbereichTyp.FlachdachScharfkantig
                Liste = My.Resources.Resourcen.FlachdachScharfkantig
                Dim Wert1 As Decimal = 0.2D
                Dim Wert2 As Decimal = 0.2D
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                Dim Wert3 As Decimal = Tabelle(0, 4)
                Werte = New Decimal(2) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Werte(2) = Wert3
                Return Werte

            Case TraufbereichTyp.FlachdachMitAttika
                Liste = My.Resources.Resourcen.FlachdachMitAttika
                Dim Wert1 As Decimal = 0.2D
                Dim Wert2 As Decimal = 0.2D
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                Dim Wert3 As Decimal = Tabelle(0, 4)
                Werte = New Decimal(2) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Werte(2) = Wert3
                Return Werte

            Case TraufbereichTyp.FlachdachAbgerundet
                Liste = My.Resources.Resourcen.FlachdachAbgerundet
                Dim Wert1 As Decimal = 0.2D
                Dim Wert2 As Decimal = 0.2D
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                ' Uses the same key and breakpoints as the abgerundet branch of
                ' getWerteListeRandbereich, applied to column 4.
                Dim Verhaeltnis As Decimal = p_Dach.Gradzahl_Grad / p_Dach.GOK_m
                Dim Wert3 As Decimal

                If Verhaeltnis <= 0.2 AndAlso Verhaeltnis >= 0.1 Then
                    Wert3 = CDec(((Tabelle(2, 4) - Tabelle(4, 4)) / 0.1 * (Verhaeltnis - 0.1) - Tabelle(2, 4)) * -1)
                ElseIf Verhaeltnis <= 0.1 AndAlso Verhaeltnis >= 0.05 Then
                    Wert3 = CDec(((Tabelle(0, 4) - Tabelle(2, 4)) / 0.05 * (Verhaeltnis - 0.05) - Tabelle(0, 4)) * -1)
                ElseIf Verhaeltnis > 0.2 Then
                    Wert3 = Tabelle(4, 4)
                Else
                    Wert3 = Tabelle(0, 4)
                End If

                Werte = New Decimal(2) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Werte(2) = Wert3
                Return Werte

            Case TraufbereichTyp.FlachdachAbgeschrägt
                Liste = My.Resources.Resourcen.FlachdachAbgeschrägt
                Dim Wert1 As Decimal = 0.2D
                Dim Wert2 As Decimal = 0.2D
                Dim Tabelle As Decimal(,) = einlesen(Liste)
                Dim Dachneigung As Decimal = p_Dach.Gradzahl_Grad
                Dim Wert3 As Decimal

                ' Uses the same 30/45/60 degree breakpoints as the Randbereich branch, now on
                ' column 4.
                If Dachneigung <= 60 AndAlso Dachneigung >= 45 Then
                    Wert3 = ((Tabelle(2, 4) - Tabelle(4, 4)) / 15 * (Dachneigung - 45) - Tabelle(2, 4)) * -1
                ElseIf Dachneigung <= 45 AndAlso Dachneigung >= 30 Then
                    Wert3 = ((Tabelle(0, 4) - Tabelle(2, 4)) / 15 * (Dachneigung - 30) - Tabelle(0, 4)) * -1
                ElseIf Dachneigung > 60 Then
                    Wert3 = Tabelle(4, 4)
                Else
                    Wert3 = Tabelle(0, 4)
                End If

                Werte = New Decimal(2) {}
                Werte(0) = Wert1
                Werte(1) = Wert2
                Werte(2) = Wert3
                Return Werte
        End Select
    End Function

    ''' <summary>
    ''' Turns semicolon-separated text into a Decimal grid. Only lines whose eighth field parses as
    ''' a number become rows, so other lines are dropped and row indexes count kept lines only.
    ''' </summary>
    Private Shared Function einlesen(ByVal p_Liste As String) As Decimal(,)
        Dim Leser As New StringReader(p_Liste)
        Dim Zeilen As New List(Of String)
        Dim Zeile As String
        Dim Pruefwert As Decimal

        Do
            Zeile = Leser.ReadLine()
            If Zeile Is Nothing Then
                Exit Do
            End If
            ' Every line must have at least eight fields, or the index-7 access throws. This check
            ' uses the current culture's number format, unlike the cell parsing below.
            If Decimal.TryParse(Zeile.Split(";"c)(7), Pruefwert) Then
                Zeilen.Add(Zeile)
            End If
        Loop

        ' Text with no line passing the check yields Nothing instead of an empty grid.
        If Zeilen.Count = 0 Then
            Return Nothing
        End If

        ' The column count is taken from the first kept line.
        Dim Tabelle As Decimal(,) = New Decimal(Zeilen.Count - 1, Zeilen(0).Split(";"c).Length - 1) {}
        ' A fresh NumberFormatInfo with "." as the decimal separator makes cell parsing
        ' independent of the machine's culture settings.
        Dim Zahlenformat As New NumberFormatInfo()
        Zahlenformat.NumberDecimalSeparator = "."

        Dim Wert As Decimal
        For ZeilenIndex As Integer = 0 To Zeilen.Count - 1
            Dim Felder As String() = Zeilen(ZeilenIndex).Split(";"c)
            For SpaltenIndex As Integer = 0 To Felder.Length - 1
                If String.IsNullOrEmpty(CStr(SpaltenIndex)) Then
                    Wert = 0
                ElseIf Not Decimal.TryParse(Felder(SpaltenIndex), NumberStyles.Any, Zahlenformat, Wert) Then
                    Wert = 0
                End If
                Tabelle(ZeilenIndex, SpaltenIndex) = Wert
            Next
        Next

        Return Tabelle
    End Function
End Class
