' Measures the chart legend and counts data series, using properties the class exposes under the
' names "Datenreihe<n>Punkte" and "Datenreihe<n>LegendTitle". These properties are found by
' reflection. The two legend functions read five series numbers from the index array, skip any
' series whose point array is Nothing or empty, and measure each title in SchriftartGlobal on a
' throwaway bitmap. getSizeLegend combines the two results. The counting functions walk
' m_DatenpunktenreihenTyp and m_DatenpunktenreihenZuWelcherYAchse, whose keys are zero-based
' series numbers and whose values encode the series type and axis.
Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl


#Region "m_Datenpunktetyp"

#End Region

#Region "m_DatenpunktenreihenZuWelcherYAchse"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' gibt die Höhe des Diagramms zurück
    ''' </summary>
    ''' <returns>Höhe des Diagramms</returns>
    Public Function getHeight() As Decimal

        ' The Integer control height is widened to Decimal so it can be mixed with the Decimal
        ' legend measurements.
        Return Me.Height
    End Function

    ''' <summary>
    ''' gibt die Breite des Diagramms zurück
    ''' </summary>
    ''' <returns>Breite des Diagramms</returns>
    Public Function getWidth() As Decimal

        Return Me.Width
    End Function

    ''' <summary>
    ''' berechnet die Breite&Höhe der Legende (gibt die Größe als SizeF zurück, width= Breite, height= Höhe)
    ''' </summary>
    Public Function getSizeLegend(ByVal index() As Integer) As SizeF

        ' Width and height are measured independently, so each call builds its own bitmap and
        ' repeats the property scan; both use the same index array.
        Dim gr As New SizeF(getWidthLegende(index), getHeightLegende(index))
        Return gr
    End Function

    ''' <summary>
    ''' ermittelt die Höhe der Legende
    ''' </summary>
    Public Function getHeightLegende(ByVal index() As Integer) As Decimal
        ' The suffix completes the title property name, e.g. index(0) = 2 reads
        ' "Datenreihe3LegendTitle".
        Dim zweck As String = "LegendTitle"

        getHeightLegende = 0

        ' The bitmap only supplies a Graphics for MeasureString. It is created outside the Try, so
        ' a control with zero width or height makes the Bitmap constructor throw to the caller.
        Dim bild As New Bitmap(Me.Width, Me.Height)
        Dim grafik As Graphics = Graphics.FromImage(bild)

        ' A horizontal legend is a single row, so its height is the tallest title plus the top
        ' margin above and below it.
        If LegendeHorizontal Then
            Try
                ' Exactly five entries are read, so index must hold at least five elements;
                ' index(i) + 1 gives the number of the "Datenreihe" property.
                For indexLegendenEntry As Integer = 0 To 4
                    ' Every public property is scanned, and only the one whose name matches the
                    ' series number is used.
                    For Each eigenschaft As Reflection.PropertyInfo In Me.GetType().GetProperties()
                        If eigenschaft.Name = "Datenreihe" & (index(indexLegendenEntry) + 1).ToString() & "Punkte" Then
                            Dim daten() As PointF = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
                            If Not daten Is Nothing Then
                                If daten.Length > 0 Then
                                    'An den entsprachenden stellen/Inhalte ausgeben
                                    If getHeightLegende < CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(indexLegendenEntry) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Height) Then
                                        getHeightLegende = CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(indexLegendenEntry) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Height)
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next

                ' Example: titles 13 and 15 high with margin 4 give 15 + 2*4 = 23. With no series
                ' that has points the result is 8.
                getHeightLegende += 2 * getObererRandLegende
            Catch ex As Exception
                ' After an error the message is shown and the value accumulated so far is
                ' returned.
                MsgBox(ex.Message)
            End Try
        Else
            Try
                ' A vertical legend stacks the entries, with one margin at the top and one below
                ' each title. Example: two titles of 13 with margin 4 give 4 + 17 + 17 = 38.
                getHeightLegende = getObererRandLegende

                For indexLegendenEntry As Integer = 0 To 4
                    For Each eigenschaft As Reflection.PropertyInfo In Me.GetType().GetProperties()
                        If eigenschaft.Name = "Datenreihe" & (index(indexLegendenEntry) + 1).ToString() & "Punkte" Then
                            Dim daten() As PointF = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
                            If Not daten Is Nothing Then
                                If daten.Length > 0 Then
                                    getHeightLegende += CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(indexLegendenEntry) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Height)
                                    getHeightLegende += getObererRandLegende
                                End If
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        ' Disposed after the Try blocks, so the Graphics and bitmap are released on both the
        ' normal and the error path.
        grafik.Dispose()
        bild.Dispose()
    End Function

    ''' <summary>
    ''' ermittelt die Breite der Legende
    ''' </summary>
    Public Function getWidthLegende(ByVal index() As Integer) As Decimal
        Dim zweck As String = "LegendTitle"

        getWidthLegende = 0

        Dim bild As New Bitmap(Me.Width, Me.Height)
        Dim grafik As Graphics = Graphics.FromImage(bild)

        If LegendeHorizontal Then
            Try
                ' A horizontal row starts with one left margin, then each series adds its title
                ' width, the legend frame width and another left margin. Example: titles 40 and
                ' 60, frame 10, margin 5 give 5 + 55 + 75 = 135.
                getWidthLegende += getLinkerRandLegende

                For i As Integer = 0 To 4
                    For Each eigenschaft As Reflection.PropertyInfo In Me.GetType().GetProperties()
                        If eigenschaft.Name = "Datenreihe" & (index(i) + 1).ToString() & "Punkte" Then
                            Dim daten() As PointF = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
                            If Not daten Is Nothing Then
                                If daten.Length > 0 Then
                                    getWidthLegende += CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(i) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Width)
                                    getWidthLegende += getBreiteLegendenrahmen()
                                    getWidthLegende += getLinkerRandLegende
                                End If
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            Try
                ' A vertical legend is as wide as its widest title.
                For i As Integer = 0 To 4
                    For Each eigenschaft As Reflection.PropertyInfo In Me.GetType().GetProperties()
                        If eigenschaft.Name = "Datenreihe" & (index(i) + 1).ToString() & "Punkte" Then
                        Dim daten() As PointF = TryCast(eigenschaft.GetValue(Me, Nothing), PointF())
                        If Not daten Is Nothing Then
                            If daten.Length > 0 Then
                                If getWidthLegende < CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(i) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Width) Then
                                    getWidthLegende = CDec(grafik.MeasureString(CStr(Me.GetType.GetProperty("Datenreihe" & (index(i) + 1).ToString() & zweck).GetValue(Me, Nothing)), SchriftartGlobal).Width)
                                End If
                            End If
                        End If
                        End If
                    Next
                Next

                ' One frame and a left margin on each side are added to the widest title. Example:
                ' 60 + 10 + 2*5 = 80. This padding is added even when no series has points.
                getWidthLegende += getBreiteLegendenrahmen()
                getWidthLegende += 2 * getLinkerRandLegende
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        grafik.Dispose()
        bild.Dispose()
    End Function

    ''' <summary>
    ''' Ermittlung der Anzahl an Balkendiagrammreihen
    ''' </summary>
    Public Function getAnzahlBalkendiagramme() As Integer
        Dim anz As Integer
        ' Without a type table the count is 0. Otherwise each entry whose value converts to 1
        ' counts as a bar series, whether or not it holds points.
        If Not m_DatenpunktenreihenTyp Is Nothing Then
            anz = 0

            Dim eintraege As IEnumerator = m_DatenpunktenreihenTyp.GetEnumerator()
            eintraege.Reset()
            While eintraege.MoveNext()
                Dim v As DictionaryEntry = CType(eintraege.Current, DictionaryEntry)
                If CInt(v.Value) = 1 Then
                    anz += 1
                End If
            End While
        Else
            Return 0
        End If

        Return anz
    End Function

    ''' <summary>
    ''' Anzahl an Kennlinien, die an der y1-Achse hängen
    ''' </summary>
    Public Function getAnzahlKennlinienAnY1Achse() As Integer
        Dim anz As Integer
        If Not m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then
            anz = 0

            Dim eintraege As IEnumerator = m_DatenpunktenreihenZuWelcherYAchse.GetEnumerator()
            eintraege.Reset()
            While eintraege.MoveNext()
                ' The key plus one names the series property. If no property of that name exists,
                ' GetProperty returns Nothing and GetValue fails.
                Dim Daten() As PointF = TryCast(Me.GetType.GetProperty("Datenreihe" & (CType(eintraege.Current, DictionaryEntry).Key + 1).ToString() & "Punkte").GetValue(Me, Nothing), PointF())
                Dim v As DictionaryEntry = CType(eintraege.Current, DictionaryEntry)
                ' A value of 0 assigns the series to the y1 axis. The Length check sits in its own
                ' nested If because VB's And evaluates both operands, so it cannot guard against
                ' Daten being Nothing within the same condition.
                If CInt(v.Value) = 0 And Not Daten Is Nothing Then
                    If Daten.Length > 0 Then
                        anz += 1
                    End If
                End If
            End While
        Else
            Return 0
        End If

        Return anz
    End Function

#End Region

End Class
End Namespace
