' Reads up to five curves through reflection on the control's own numbered properties, plus a
' table mapping curve indexes to Y axis 0 or 1. getReihenfolge orders curve indexes by the numeric
' value of each curve's property. getData uses that order to build a text DataObject holding each
' non-empty curve's name, X values and Y values, formatted for its axis. The other helpers count
' curves on the second axis that have data, report whether any curve has points, and paint
' mouse-following helplines onto a copy of the background image.
Imports System.Windows.Forms.DataObject
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Reflection
Namespace Galnelio.Controls.Diagramm

    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl

#Region " Fields "
#End Region

#Region " Properties "
        ''' <summary>
        ''' Cound of Curves which are assigned to the secound YAchse.
        ''' </summary>
        Public Function getAnzahlKennlinienAnY2Achse() As Integer

            ' With no axis table, no curve counts as being on the second axis.
            If m_DatenpunktenreihenZuWelcherYAchse Is Nothing Then
                Return 0
            End If

            Dim redusedcount As Integer = 0
            For Each de As DictionaryEntry In m_DatenpunktenreihenZuWelcherYAchse
                ' Hashtable keys are zero-based curve numbers, while the properties are named from
                ' 1, so key 0 reads "Datenreihe1Punkte".
                Dim point As PointF() = TryCast(Me.GetType().GetProperty("Datenreihe" & (de.Key + 1).ToString() & "Punkte").GetValue(Me, Nothing), PointF())

                ' Only entries mapped to axis 1 with an existing, non-empty point array are
                ' counted, so a Y2 curve without points is left out.
                If CInt(de.Value) = 1 And Not point Is Nothing Then
                    '...Nur anzeigen, wenn auch daten vorhanden
                    If point.Length > 0 Then
                        redusedcount += 1
                    End If
                End If
            Next

            Return redusedcount
        End Function

        ''' <summary>
        ''' Return a List of Numbers of Curves, sorted by the value of their property.
        ''' </summary>
        Public Function getReihenfolge(ByVal count As Integer) As Integer()
            ' Holds curve indexes; p holds their sort keys and is swapped in step, so each key
            ' stays with its index.
            Dim StandartAchse As Integer()
            Dim I As Integer

            'Liste erstellen, deren Index und Wert die Kennlinie bezeichnet
            ReDim StandartAchse(count)
            ' Arrays are sized by upper bound, so count = 4 gives five slots, indexes 0 to 4.
            Dim p(count) As Integer

            For I = 0 To count
                StandartAchse(I) = I
                p(I) = CInt(Me.GetType().GetProperty("Kennlinie" & (I + 1).ToString() & "").GetValue(Me, Nothing))
            Next

            ' Exchange sort, ascending by key. With count 2 and keys 3, 1, 2, K=0 swaps with m=1
            ' (indexes 1,0,2, keys 1,3,2). K=1 then swaps with m=2 (indexes 1,2,0, keys 1,2,3), so
            ' 1,2,0 is returned.
            For K As Integer = 0 To count
                For m As Integer = K + 1 To count
                    If p(K) > p(m) Then
                        Dim holdSK As Integer = StandartAchse(K)
                        Dim holdPK As Integer = p(K)

                        StandartAchse(K) = StandartAchse(m)
                        p(K) = p(m)

                        StandartAchse(m) = holdSK
                        p(m) = holdPK
                    End If
                Next
            Next

            Return StandartAchse
        End Function
#End Region

#Region " Kopieren Variablendeklaration "
        ''' <summary>
        ''' Delivers the Data of this control by a DataObject.
        ''' </summary>
        ''' <param name="setInClipboard">Sets the Data directly
        ''' into clipboard if true.</param>
        Public Function getData(setInClipboard As Boolean) As DataObject
            Dim da As DataObject
            Dim i As Integer
            Dim x As String = ""
            Dim cols(4) As Integer
            Dim properties As PropertyInfo()
            Dim property_ As PropertyInfo
            Dim nameProperty As PropertyInfo
            Dim points As PointF()
            Dim format As String
            Dim cn As String

            ' Curves 0 to 4 in key order; this order decides the order of the curves in the copied
            ' text.
            cols = getReihenfolge(4)
            properties = Me.GetType().GetProperties()

            For i = 0 To 4
                ' Scans every public property for the current curve's point array; a curve whose
                ' points are missing or empty adds nothing.
                For Each property_ In properties
                    If property_.Name = "Kennlinie" & (cols(i) + 1).ToString() & "Punkte" Then
                        format = ""
                        points = TryCast(property_.GetValue(Me, Nothing), PointF())
                        If points IsNot Nothing Then
                            If points.Length > 0 Then
                                ' Default name; it is replaced by the curve's own property value
                                ' when that is non-empty, and any exception while reading it keeps
                                ' the default.
                                cn = "Kennlinie" & (cols(i) + 1).ToString()
                                Try
                                    nameProperty = Me.GetType().GetProperty("Kennlinie" & (cols(i) + 1).ToString() & "")
                                    If Not String.IsNullOrEmpty(CStr(nameProperty.GetValue(Me, Nothing))) Then
                                        cn = CStr(nameProperty.GetValue(Me, Nothing))
                                    End If
                                Catch ex As Exception
                                End Try
                                x &= cn

                                ' Axis 0 uses NumberFormatY1 and axis 1 uses NumberFormatY2. Any
                                ' other value leaves format empty, so ToString uses its general
                                ' format. The chosen format applies to both X and Y values.
                                Select Case CInt(m_DatenpunktenreihenZuWelcherYAchse(cols(i)))
                                    Case 0
                                        x &= ""
                                        format = Me.NumberFormatY1
                                    Case 1
                                        x &= ""
                                        format = Me.NumberFormatY2
                                End Select

                                x &= ""
                                x &= ""
                                ' All X values of a curve are written before any of its Y values.
                                For ipoint As Integer = 0 To points.Length - 1
                                    x = x & "" & points(ipoint).X.ToString(format)
                                Next
                                x &= ""
                                x &= ""
                                For ipoint As Integer = 0 To points.Length - 1
                                    'Hier wird Dezimaltrenner aus den länderspez. Einstellungen bestimmt
                                    x = x & "" & points(ipoint).Y.ToString(format)
                                Next
                                x &= ""
                            End If
                        End If
                    End If
                Next
            Next

            ' The text is always returned in a DataObject; only with setInClipboard is it put on
            ' the clipboard, and then the event is raised.
            da = New DataObject(DataFormats.Text, x)
            If setInClipboard Then
                My.Computer.Clipboard.SetDataObject(da)
                RaiseEvent DataCopyedToClipboard(Me, da)
            End If
            Return da
        End Function

        ''' <summary>
        ''' Searches all Diagramm Curves and check if one of them
        ''' has Data and will be draw.
        ''' </summary>
        Private Function getDiagrammDraw() As Boolean
            Dim i As Integer
            Dim properties As PropertyInfo()
            Dim property_ As PropertyInfo
            Dim points As PointF()

            properties = Me.GetType().GetProperties()

            ' Returns as soon as one of curves 1 to 5 has a point, and False when none does or no
            ' matching property exists.
            For Each property_ In properties
                For i = 0 To 4
                    If property_.Name = "Kennlinie" & (i + 1).ToString() & "Punkte" Then
                        points = TryCast(property_.GetValue(Me, Nothing), PointF())
                        If points IsNot Nothing Then
                            If points.Length > 0 Then
                                Return True
                            End If
                        End If
                    End If
                Next
            Next

            Return False
        End Function
#End Region

#Region " Methodes "

        ''' <summary>
        ''' Draws a helpline on the diagramm. (Usually follow the mouse).
        ''' </summary>
        ''' <param name="p_mouseEventX">XPosition of the mouse in Pixel.</param>
        ''' <param name="p_mouseEventY">YPosition of the mouse in Pixel.</param>
        ''' <param name="p_yFaktor">Factor to calc to the real value.</param>
        Private Sub zeichneHilfsLinen(ByVal p_mouseEventX As Decimal, ByVal p_mouseEventY As Decimal, ByVal p_yFaktor As Decimal, ByVal p_AchseFormatString As String)
            Try
                'wenn maus sich innerhalb des Diagrammrahmens befindet
                If p_mouseEventX < m_xmax And p_mouseEventX > m_xmin And p_mouseEventY > m_ymax And p_mouseEventY < m_ymin Then
                    Dim image As Bitmap
                    Dim g As Graphics
                    Dim gb As Pen
                    ' Draws on a copy of the current background; if none is set, the constructor
                    ' throws and the catch leaves the control unchanged.
                    image = New Bitmap(Me.BackgroundImage)
                    g = Graphics.FromImage(image)
                    gb = New Pen(Me.HilfslinienFarbe, Me.HilfslinienBreite)
                    gb.DashStyle = Me.HilfslinienStil
                    'Vertikale Linie in Bitmap
                    g.DrawLine(gb, CSng(p_mouseEventX), CSng(m_ymax), CSng(p_mouseEventX), CSng(m_ymin))
                    g.DrawLine(gb, CSng(m_xmin), CSng(p_mouseEventY), CSng(m_xmax), CSng(p_mouseEventY))

                    Using sb As New SolidBrush(Me.ForeColor)
                        ' Converts pixels to values relative to the origin, with Y inverted:
                        ' m_yUrsprung 300, mouse Y 250 and p_yFaktor 0.1 give Y 5. The label sits
                        ' 9 pixels right of and 13 above the cursor.
                        g.DrawString("X: " & ((p_mouseEventX - m_xUrsprung) * m_xFaktor).ToString(Me.NumberFormat) & "  Y: " & ((m_yUrsprung - p_mouseEventY) * p_yFaktor).ToString(p_AchseFormatString) & " ", Me.Font, sb, CSng(p_mouseEventX + 9), CSng(p_mouseEventY - 13))
                    End Using
                    g.Dispose()
                    gb.Dispose()
                    ' The old image is disposed only after the new one is assigned, so the control
                    ' never holds a disposed bitmap.
                    Dim altesBild As Image = Me.BackgroundImage
                    Me.BackgroundImageLayout = ImageLayout.Center
                    Me.BackgroundImage = image
                    If altesBild IsNot Nothing Then altesBild.Dispose()
                End If
            Catch ex As Exception
                ' Any drawing failure is swallowed apart from an empty console line.
                Console.WriteLine("")
            End Try
        End Sub

#End Region

    End Class

End Namespace
