''' <summary>
''' Derives the largest and smallest external pressure coefficient of a monopitch roof for a roof
''' pitch in degrees, separately for the edge zone and the middle zone. Each public method asks a
''' value-list builder for the candidate coefficients, then scans them for the extreme. The builder
''' maps the pitch to a row key with alphan and reads the 0°, 180° and 90° wind-direction tables
''' from resource text through einlesen. It pulls each coefficient from a table with
''' getCPE10WertBereich, either directly or by linear interpolation. The tables are parsed again on
''' every call, and no state is kept between calls.
''' </summary>
Public Class PultdachBerechnung

    ''' <summary>
    ''' The constructor is private and every member is Shared, so the class is used only through its
    ''' static functions.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "Maximum - Randbereich"
    Public Shared Function bestimmeMaximumRandbereich(ByVal p_alpha_Grad As Decimal) As Decimal
        ' Seeding with Decimal.MinValue means the first of the nine candidates always replaces it,
        ' so the result is the largest coefficient in the list.
        Dim l_Win As Decimal = Decimal.MinValue
        Dim neuerWert As Decimal
        For Each neuerWert In getWerteListeRandbereich(p_alpha_Grad)
            If l_Win < neuerWert Then
                l_Win = CType(neuerWert, Decimal)
            End If
        Next neuerWert
        Return CType(l_Win, Decimal)
    End Function
#End Region

#Region "Minimum - Randbereich"
    Public Shared Function bestimmeMinimumRandbereich(ByVal p_alpha_Grad As Decimal) As Decimal
        ' Seeding with Decimal.MaxValue means the result is the smallest of the nine edge-zone
        ' candidates.
        Dim l_Winner As Decimal = Decimal.MaxValue
        Dim neuerWert As Decimal
        For Each neuerWert In getWerteListeRandbereich(p_alpha_Grad)
            If l_Winner > neuerWert Then
                l_Winner = CType(neuerWert, Decimal)
            End If
        Next neuerWert
        Return CType(l_Winner, Decimal)
    End Function
#End Region

#Region "Maximum - Mittelbereich"
    Public Shared Function bestimmeMaximumMittelbereich(ByVal p_alpha_Grad As Decimal) As Decimal
        Dim l_Winner As Decimal
        ' The six middle-zone values always replace this seed, so Decimal.MinValue is never
        ' returned.
        l_Winner = Decimal.MinValue
        Dim werteliste = getWerteListeMittelbereich(p_alpha_Grad)
        For i As Integer = 0 To werteliste.Length - 1
            If l_Winner < CType(werteliste(i), Decimal) Then
                l_Winner = CType(werteliste(i), Decimal)
            End If
        Next
        Return CType(l_Winner, Decimal)
    End Function
#End Region

#Region "Minimum - Mittelbereich"
    Public Shared Function bestimmeMinimumMittelbereich(ByVal p_alpha_Grad As Decimal) As Decimal
        Dim l_Winner As Decimal
        ' The smallest of the six middle-zone candidates wins.
        l_Winner = Decimal.MaxValue
        Dim werteliste = getWerteListeMittelbereich(p_alpha_Grad)
        For i As Integer = 0 To werteliste.Length - 1
            If l_Winner > CType(werteliste(i), Decimal) Then
                l_Winner = CType(werteliste(i), Decimal)
            End If
        Next
        Return CType(l_Winner, Decimal)
    End Function
#End Region

    ''' <summary>
    ''' Collects nine edge-zone coefficients. From the 0° table it takes columns 2 and 4 at keys
    ''' alpha_n and alpha_n + 0.5, from the 180° table columns 2 and 4, and from the 90° table
    ''' columns 2, 4 and 6. Column 1 is passed as the angle column for interpolation.
    ''' </summary>
    Private Shared Function getWerteListeRandbereich(ByVal p_alpha_Grad As Decimal) As Object
        Dim p_1 As Decimal
        Dim p_2 As Decimal
        Dim p_3 As Decimal
        Dim p_4 As Decimal
        Dim p_5 As Decimal
        Dim p_6 As Decimal
        Dim p_7 As Decimal
        Dim p_8 As Decimal
        Dim p_9 As Decimal
        Dim alpha_n As Decimal
        Dim Daten As Decimal(,)
        Dim Werteliste() As Decimal

        ' The pitch is converted to a row key, for example 20° gives 3 because 15 <= 20 < 30.
        alpha_n = alphan(p_alpha_Grad)
        Daten = DruckbeiwerteAnstroemRichtung0GradEinlesen()
        p_1 = getCPE10WertBereich(alpha_n, 1, 2, Daten, p_alpha_Grad)
        p_2 = getCPE10WertBereich(CType(alpha_n + 0.5, Decimal), 1, 2, Daten, p_alpha_Grad)
        p_3 = getCPE10WertBereich(alpha_n, 1, 4, Daten, p_alpha_Grad)
        p_4 = getCPE10WertBereich(CType(alpha_n + 0.5, Decimal), 1, 4, Daten, p_alpha_Grad)

        ' Daten is reused, so each lookup must finish before the next table replaces it.
        Daten = DruckbeiwerteAnstroemRichtung180GradEinlesen()
        p_5 = getCPE10WertBereich(alpha_n, 1, 2, Daten, p_alpha_Grad)
        p_6 = getCPE10WertBereich(alpha_n, 1, 4, Daten, p_alpha_Grad)

        Daten = DruckbeiwerteAnstroemRichtung90GradEinlesen()
        p_7 = getCPE10WertBereich(alpha_n, 1, 2, Daten, p_alpha_Grad)
        p_8 = getCPE10WertBereich(alpha_n, 1, 4, Daten, p_alpha_Grad)
        p_9 = getCPE10WertBereich(alpha_n, 1, 6, Daten, p_alpha_Grad)


        '        Ausgabe
        Werteliste = New Decimal(8) {}
        Werteliste(0) = p_1
        Werteliste(1) = p_2
        Werteliste(2) = p_3
        Werteliste(3) = p_4
        Werteliste(4) = p_5
        Werteliste(5) = p_6
        Werteliste(6) = p_7
        Werteliste(7) = p_8
        Werteliste(8) = p_9
        Return Werteliste
        '     Ende Ausgabe
    End Function

    ''' <summary>
    ''' Collects six middle-zone coefficients: 0° column 6 at keys alpha_n and alpha_n + 0.5, 180°
    ''' column 6, and 90° columns 8 and 10.
    ''' </summary>
    Private Shared Function getWerteListeMittelbereich(ByVal p_alpha_Grad As Decimal) As Decimal()
        Dim p_1 As Decimal
        Dim p_2 As Decimal
        Dim p_3 As Decimal
        Dim p_4 As Decimal
        Dim p_5 As Decimal
        Dim p_6 As Decimal
        Dim alpha_n As Decimal
        Dim Daten As Decimal(,)
        Dim zeile As Integer
        Dim Werteliste() As Decimal

        alpha_n = alphan(p_alpha_Grad)
        Daten = DruckbeiwerteAnstroemRichtung0GradEinlesen()
        p_1 = getCPE10WertBereich(alpha_n, 1, 6, Daten, p_alpha_Grad)
        p_2 = getCPE10WertBereich(CType((alpha_n + 0.5), Decimal), 1, 6, Daten, p_alpha_Grad)

        Daten = DruckbeiwerteAnstroemRichtung180GradEinlesen()
        p_3 = getCPE10WertBereich(alpha_n, 1, 6, Daten, p_alpha_Grad)

        Daten = DruckbeiwerteAnstroemRichtung90GradEinlesen()
        p_4 = getCPE10WertBereich(alpha_n, 1, 8, Daten, p_alpha_Grad)
        p_5 = getCPE10WertBereich(alpha_n, 1, 10, Daten, p_alpha_Grad)

        ' p_6 is read straight from column 10 of the 90° table at the row keyed alpha_n + 0.5,
        ' without interpolation. If no row has that key, p_6 stays 0.
        For zeile = 0 To Daten.GetUpperBound(0)
            If Daten(zeile, 0) = alpha_n + 0.5 Then
                p_6 = Daten(zeile, 10)
                Exit For
            End If
        Next


        '        Ausgabe
        Werteliste = New Decimal(5) {}
        Werteliste(0) = p_1
        Werteliste(1) = p_2
        Werteliste(2) = p_3
        Werteliste(3) = p_4
        Werteliste(4) = p_5
        Werteliste(5) = p_6
        Return Werteliste
        '     Ende Ausgabe
    End Function


    ''' <summary>
    ''' Returns the coefficient from column p_SpaltenIndexCPEWert for the row whose first column
    ''' equals p_indexBasiswert. The first matching row is used, and if no row matches the value
    ''' stays 0.
    ''' </summary>
    Private Shared Function getCPE10WertBereich(ByVal p_indexBasiswert As Decimal, ByVal p_SpaltenindexGradZahl As Integer, ByVal p_SpaltenIndexCPEWert As Integer, ByVal p_werteliste As Object, ByVal p_alpha_Grad As Decimal) As Object
        Dim werte As Decimal(,) = DirectCast(p_werteliste, Decimal(,))
        Dim x1, x2, y1, y2 As Decimal
        Dim sp, sx1, sx2, sy1, sy2 As Integer
        Dim l_Ergebnis As Decimal

        ' At 5° or 75° the table value is returned unchanged.
        If p_alpha_Grad = 5 OrElse p_alpha_Grad = 75 Then
            'Tabellenwert ohne Interpolation
            For sp = 0 To werte.GetUpperBound(0)
                If werte(sp, 0) = p_indexBasiswert Then
                    l_Ergebnis = werte(sp, p_SpaltenIndexCPEWert)
                    Exit For
                End If
            Next
        Else
            'Suche nach Y2
            For sy2 = 0 To werte.GetUpperBound(0)
                ' For every other pitch, the row keyed one above the base supplies the upper point
                ' (x2, y2) and the base row supplies the lower point (x1, y1). The x values come
                ' from the angle column.
                If werte(sy2, 0) = p_indexBasiswert + 1 Then
                    y2 = werte(sy2, p_SpaltenIndexCPEWert)
                    Exit For
                End If
            Next

            'Suche nach Y1
            For sy1 = 0 To werte.GetUpperBound(0)
                If werte(sy1, 0) = p_indexBasiswert Then
                    y1 = werte(sy1, p_SpaltenIndexCPEWert)
                    Exit For
                End If
            Next

            'Suche nach X2
            For sx2 = 0 To werte.GetUpperBound(0)
                If werte(sx2, 0) = p_indexBasiswert + 1 Then
                    x2 = werte(sx2, p_SpaltenindexGradZahl)
                    Exit For
                End If
            Next

            'Suche nach X1
            For sx1 = 0 To werte.GetUpperBound(0)
                If werte(sx1, 0) = p_indexBasiswert Then
                    x1 = werte(sx1, p_SpaltenindexGradZahl)
                    Exit For
                End If
            Next

            'Berechnung
            l_Ergebnis = ((((y2 - y1) / (x2 - x1)) * (p_alpha_Grad - x1)) + y1)
        End If

        Return l_Ergebnis

    End Function

    ''' <summary>
    ''' Maps a pitch to a band number from 1 to 7. Lower bounds are inclusive and upper bounds
    ''' exclusive, so 10 gives 2 and 9.99 gives 1. Pitches below 0 or at 85 and above throw with a
    ''' resource message.
    ''' </summary>
    Private Shared Function alphan(ByVal alpha) As Object
        If ((alpha >= 0) And (alpha < 10)) Then
            Return 1
        End If
        If ((alpha >= 10) And (alpha < 15)) Then
            Return 2
        End If
        If ((alpha >= 15) And (alpha < 30)) Then
            Return 3
        End If
        If ((alpha >= 30) And (alpha < 45)) Then
            Return 4
        End If
        If ((alpha >= 45) And (alpha < 60)) Then
            Return 5
        End If
        If ((alpha >= 60) And (alpha < 75)) Then
            Return 6
        End If
        If ((alpha >= 75) And (alpha < 85)) Then
            Return 7
        End If
        Throw New Exception(My.Resources.Einstellungen.msg_PultdachBerechnung001)
    End Function

#Region "Werte"
    ''' <summary>
    ''' Each call re-parses the resource text, and the returned array is not cached.
    ''' </summary>
    Private Shared Function DruckbeiwerteAnstroemRichtung0GradEinlesen() As Decimal(,)
        Dim listestring As String = My.Resources.Resourcen.Pultdach0Grad
        Return einlesen(listestring)
    End Function
    Private Shared Function DruckbeiwerteAnstroemRichtung90GradEinlesen() As Decimal(,)
        Dim listestring As String = My.Resources.Resourcen.Pultdach90Grad
        Return einlesen(listestring)
    End Function
    Private Shared Function DruckbeiwerteAnstroemRichtung180GradEinlesen() As Decimal(,)
        Dim listestring As String = My.Resources.Resourcen.Pultdach180Grad
        Return einlesen(listestring)
    End Function

    ''' <summary>
    ''' Parses semicolon-separated text into a Decimal grid. Only lines whose first field parses as
    ''' a number are kept, so header or text lines are dropped. The result is Nothing when no line
    ''' qualifies.
    ''' </summary>
    Private Shared Function einlesen(ByVal p_Liste As Object) As Decimal(,)
        Dim sr As IO.StringReader
        Dim z As String
        Dim liste As List(Of String)
        Dim line As String
        Dim x As String
        Dim pruefwert As Decimal
        Dim ergebnisliste(,) As Decimal
        sr = New System.IO.StringReader(DirectCast(p_Liste, String))
        liste = New List(Of String)
        Do
            z = sr.ReadLine()
            If Not (z Is Nothing) Then
                ' This first-field check uses the current culture, while the cell values below use
                ' the configured decimal separator.
                x = z.Split(";")(0)
                If Decimal.TryParse(x, pruefwert) Then
                    liste.Add(z)
                End If
            Else
                Exit Do
            End If
        Loop
        If liste.Count = 0 Then
            Return Nothing
        End If

        ' The column count is the field count of the first kept line minus one, so the last field
        ' of each line is ignored. A line with fewer fields than the first leaves its remaining
        ' cells at 0.
        ReDim ergebnisliste(liste.Count - 1, liste(0).Split(";").Length - 2)
        Dim nfi As Globalization.NumberFormatInfo
        nfi = New Globalization.NumberFormatInfo()
        ' The decimal separator comes from a resource setting, so parsing does not depend on the
        ' machine culture.
        nfi.NumberDecimalSeparator = My.Resources.Einstellungen.msg_PultachBerechnung002

        Dim zeilencount As Integer
        Dim spaltencount As Integer
        Dim eintrag As Decimal
        Dim felder() As String
        For zeilencount = 0 To liste.Count - 1
            line = liste(zeilencount)
            felder = line.Split(";")
            For spaltencount = 0 To felder.Length - 2
                If String.IsNullOrEmpty(spaltencount) Then
                    eintrag = 0
                ElseIf Not Decimal.TryParse(felder(spaltencount), Globalization.NumberStyles.Any, nfi, eintrag) Then
                    ' A field that does not parse is stored as 0 rather than raising an error.
                    eintrag = 0
                End If
                ergebnisliste(zeilencount, spaltencount) = eintrag
            Next
        Next
        Return ergebnisliste
    End Function
#End Region


End Class
