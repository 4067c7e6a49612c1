Imports Galnelio.Controls.Navigation



Partial Public Class FrmStandortLI
    'Dieses Formular enthält das Schneelastzonenkarte-LI
    'und das Windlastzonenkarte-LI Panel. Die Windlast-, und 
    'Schneelastzone muss für ein Landwirtschaftsgebäude
    'vom Benutzer ausgewählt werden.

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Kann direkt im Designer nicht angegeben
        ' werden, darum in Sourcecode erledigen.
        initRegisterkarte()
    End Sub

    ''' <summary>
    ''' The second argument is the tab ID. The Click handler compares SelectedID against these
    ''' strings, so they must stay equal to the Case labels there.
    ''' </summary>
    Private Sub initRegisterkarte()
        userRegisterkarten.addRegisterkarte("Registerkarte1", "pSchneelastzonenKarteLI")
        userRegisterkarten.addRegisterkarte("Registerkarte2", "pWindlastzonenKarteLI")
    End Sub

    Private Sub userRegisterkarten_Click(sender As Object, e As EventArgs) Handles userRegisterkarten.Click
        Dim activeRegisterKarte As String = userRegisterkarten.SelectedID

        ' An ID that matches neither case leaves both maps as they are.
        Select Case activeRegisterKarte

            Case "pSchneelastzonenKarteLI"

                Me.pSchneelastzonenKarteLI.Visible = True
                ' Both maps sit at almost the same place in panDummyTop, so the z-order decides
                ' which one is on top.
                pSchneelastzonenKarteLI.BringToFront()

            Case "pWindlastzonenKarteLI"

                Me.pWindlastzonenKarteLI.Visible = True
                pWindlastzonenKarteLI.BringToFront()

        End Select
    End Sub

#Region "Events"

    Public Event SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone)

    ''' <summary>
    ''' These are compared with Color.Equals, which also checks the name state. A named colour such
    ''' as Color.White never equals a GetPixel result, so these fields must hold ARGB colours.
    ''' </summary>
    Private m_SLZ1Color, m_SLZBackGround As Color
    Private m_WLZ1Color, m_WLZBackGround As Color

    Private Sub initSchneelast()
        labAktuelleZone.Text = String.Empty
    End Sub

    Private Sub pSchneelastzonenKarte_MouseMove(sender As Object, e As MouseEventArgs) Handles pSchneelastzonenKarteLI.MouseMove
        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteLI.BackgroundImage
            ' Mouse coordinates are used directly as bitmap coordinates. This works because the
            ' image layout is None, so the image is drawn unscaled at 0,0. A point outside the
            ' bitmap makes GetPixel throw, and that is caught below.
            Dim c As Color = bmp.GetPixel(e.X, e.Y)

            ' The exact colour is checked first. The row search only runs for pixels that are
            ' neither the zone colour nor the background, such as borders or lettering.
            If c.Equals(m_SLZ1Color) Then
                Me.Cursor = Cursors.Hand    ' Was anderes als Default heisst AUF den Button
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_1.ToString())
                Return
            End If

            If c.Equals(m_SLZBackGround) Then
                Me.Cursor = Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_UNBEKANNT.ToString())
                Return
            End If

            ' The search returns only 1 or -1, so Is < 1 stands for "not found".
            Dim result As Integer = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
            Select Case result
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_UNBEKANNT.ToString())
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(14), Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_1.ToString())
            End Select

            If result = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand    ' Was anderes als Default heisst AUF den Button
            End If

        Catch ex As Exception
            ' After an exception the label and cursor keep their previous state.
            Console.WriteLine(ex.Message & " : " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Methode behandelt das MouseUp-Ereignis der Schneelastzonen-Karte.
    ''' In Artende werden aufgrund der Mausklickkoordinaten die korrespondierende
    ''' Schneelastzone bestimmt, welche dann per Event weitergereicht wird.
    ''' </summary>
    Private Sub pSchneelastzonenKarte_MouseUp(sender As Object, e As MouseEventArgs) Handles pSchneelastzonenKarteLI.MouseUp
        Try
            Dim bmp As Bitmap = pSchneelastzonenKarteLI.BackgroundImage
            Dim c As Color = bmp.GetPixel(e.X, e.Y)

            ' A click on the background colour is not handled separately here. The row search can
            ' still report zone 1 if that colour lies within 100 px.
            If c.Equals(m_SLZ1Color) Then
                RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_1)
                Return
            End If

            Dim result As Integer = sucheBekannteFarbeSchneeLast(bmp, e.X, e.Y)
            Select Case result
                Case 1
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_1)
                Case Else
                    RaiseEvent SchneelastzoneChanged(sender, Galnelio.Standort.Typ.Schneelastzone.SLZ_LI_UNBEKANNT)
            End Select
        Catch ex As Exception
            Console.WriteLine(ex.Message & " : " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Methode schaut nach, ob die Schneelastzone der angeklickten Position in Bmp-Datei einer bekannten
    ''' Zone zugeordet werden kann.
    ''' Fall ja --> Return 1
    ''' Fall nein --> Return -1
    ''' Tritt Fehler auf --> Return -1
    ''' </summary>
    Private Function sucheBekannteFarbeSchneeLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        ' This searches the same row only. It goes right from x up to x + 99 and stops at the
        ' bitmap width, then goes left down to x - 99 but never reaches column 0. Example: x = 430
        ' on a 460 px bitmap scans columns 430 to 459, then 430 down to 331.
        Dim neighbour As Color
        Dim tempX As Integer = x

        Try
            Do While tempX < bmp.Width AndAlso tempX < x + 100
                neighbour = bmp.GetPixel(tempX, y)
                Console.WriteLine(neighbour.R & " / " & neighbour.G & " / " & neighbour.B)
                If neighbour.Equals(m_SLZ1Color) Then
                    Return 1
                End If
                tempX += 1
            Loop

            tempX = x
            Do While tempX > 0 AndAlso tempX > x - 100
                neighbour = bmp.GetPixel(tempX, y)
                If neighbour.Equals(m_SLZ1Color) Then
                    Return 1
                End If
                tempX -= 1
            Loop

        Catch ex As Exception
            ' Any GetPixel failure, such as y outside the bitmap height, is reported as an unknown
            ' zone.
            Return -1
        End Try

        Return -1

    End Function
#End Region

#Region "Events Wind"

    Public Event WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)

    Private Sub pWindlastzonenKarte_MouseMove(sender As Object, e As MouseEventArgs) Handles pWindlastzonenKarteLI.MouseMove
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteLI.BackgroundImage
            Dim c As Color = bmp.GetPixel(e.X, e.Y)

            If c.Equals(m_WLZ1Color) Then
                Me.Cursor = Cursors.Hand    ' Was anderes als Default heisst AUF den Button
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_LI_1.ToString())
                Return
            End If

            If c.Equals(m_WLZBackGround) Then
                Me.Cursor = Cursors.Default
                labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_LI_UNBEKANNT.ToString())
                Return
            End If

            Dim result As Integer = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
            Select Case result
                Case Is < 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_LI_UNBEKANNT.ToString())
                Case 1
                    labAktuelleZone.Text = String.Format(PVscout.Sprache.Sprache.getText(13), Galnelio.Standort.Typ.Windlastzone.WLZ_LI_1.ToString())
            End Select

            If result = -1 Then
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Hand    ' Was anderes als Default heisst AUF den Button
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message & " : " & ex.StackTrace)
        End Try
    End Sub

    Private Sub pWindlastzonenKarte_MouseUp(sender As Object, e As MouseEventArgs) Handles pWindlastzonenKarteLI.MouseUp
        Try
            Dim bmp As Bitmap = pWindlastzonenKarteLI.BackgroundImage
            Dim c As Color = bmp.GetPixel(e.X, e.Y)

            If c.Equals(m_WLZ1Color) Then
                RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_LI_1)
                Return
            End If

            Dim result As Integer = sucheBekannteFarbeWindLast(bmp, e.X, e.Y)
            Select Case result
                Case 1
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_LI_1)
                Case Else
                    RaiseEvent WindlastzoneChanged(sender, Galnelio.Standort.Typ.Windlastzone.WLZ_LI_UNBEKANNT)
            End Select

        Catch ex As Exception
            Console.WriteLine(ex.Message & " : " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' This uses a 30 px window: x = 100 scans 100 to 129, then 100 down to 71. A pixel counts only
    ''' when it matches its left neighbour, so single zone-coloured pixels are skipped. There is no
    ''' Try here, and a failing GetPixel reaches the caller's Catch.
    ''' </summary>
    Private Function sucheBekannteFarbeWindLast(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim neighbour As Color
        Dim neighbourLeft As Color
        Dim tempX As Integer = Math.Max(x, 1)

        Dim umfang As Integer = 30

        ' Bis zum umfang nach rechts
        Do While tempX < bmp.Width AndAlso tempX < x + umfang
            neighbour = bmp.GetPixel(tempX, y)
            neighbourLeft = bmp.GetPixel(tempX - 1, y)

            If neighbour <> neighbourLeft Then
                tempX += 1
            ElseIf neighbour.Equals(m_WLZ1Color) Then
                Return 1
            Else
                tempX += 1
            End If
        Loop

        ' Bis zum umfang nach links
        tempX = x
        Do While tempX > 0 AndAlso tempX > x - umfang
            neighbour = bmp.GetPixel(tempX, y)
            neighbourLeft = bmp.GetPixel(tempX - 1, y)

            If neighbour <> neighbourLeft Then
                tempX -= 1
            ElseIf neighbour.Equals(m_WLZ1Color) Then
                Return 1
            Else
                tempX -= 1
            End If
        Loop

        Return -1

    End Function

#End Region


    ''' <summary>
    ''' Die Zonenkarte über p_Owner, mit p_Titel als Überschrift. p_Text, die Beschriftung der
    ''' angeklickten Karte in UserStandort, wird nicht angezeigt: der Fenstertext von FrmBase ist
    ''' schreibgeschützt, die Karte zeigt ihre Zone selbst in labAktuelleZone.
    ''' </summary>
    Public Sub New(ByVal p_Owner As Form, ByVal p_Titel As String, ByVal p_Text As String)
        Me.New()
        Me.Owner = p_Owner
        Me.Title = p_Titel
    End Sub

End Class
