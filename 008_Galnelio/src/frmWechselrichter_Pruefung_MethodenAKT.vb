' Checks that the form's mandatory text boxes are filled. Each checked box is painted red when its
' text is empty and white when it holds any text, and a Boolean reports whether all unconditional
' checks passed. The function belongs to the partial FrmWechselrichter form, which inherits
' FrmDatabase, and it works only on controls of that form. Fields 01 to 17 are always examined,
' while fields 18 to 39 are examined only when txtFeld03 is empty. No check stops early, so one
' call marks every empty box at once.
Imports Galnelio

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Returns True only when txtFeld01 through txtFeld17 all hold text. The method shows no
    ''' message, so the red and white backgrounds are its only visible feedback. Calling it again
    ''' after edits recolours the same boxes, so a box filled in the meantime turns from red back to
    ''' white.
    ''' </summary>
    Private Function checkPflichteingaben() As Boolean

        ' The result is set through the function name and starts as True. Each failing check only
        ' ever sets it to False and nothing sets it back, so a single empty box makes the whole
        ' result False, whatever the order of the checks.
        checkPflichteingaben = True

        ' String.IsNullOrEmpty treats only a zero-length or Nothing text as missing. A box holding
        ' a single space therefore passes: " " counts as filled, turns white and leaves the result
        ' unchanged.
        If String.IsNullOrEmpty(Me.txtFeld01.Text) Then
            Me.txtFeld01.BackColor = Color.Red
            ' No Exit or Return follows, so the remaining boxes are still checked and coloured.
            ' For example, with txtFeld01 and txtFeld05 both empty, both turn red in the same
            ' call.
            checkPflichteingaben = False
        Else
            ' The white branch resets a box that an earlier call flagged red, once the user has
            ' typed into it. Every filled box gets white explicitly, whatever background it had
            ' before.
            Me.txtFeld01.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld02.Text) Then
            Me.txtFeld02.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld02.BackColor = Color.White
        End If

        ' txtFeld03 is checked here like the other unconditional fields. Its emptiness also
        ' decides further down whether fields 18 to 39 are checked at all.
        If String.IsNullOrEmpty(Me.txtFeld03.Text) Then
            Me.txtFeld03.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld03.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld04.Text) Then
            Me.txtFeld04.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld04.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld05.Text) Then
            Me.txtFeld05.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld05.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld06.Text) Then
            Me.txtFeld06.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld06.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld07.Text) Then
            Me.txtFeld07.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld07.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld08.Text) Then
            Me.txtFeld08.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld08.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld09.Text) Then
            Me.txtFeld09.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld09.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld10.Text) Then
            Me.txtFeld10.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld10.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld11.Text) Then
            Me.txtFeld11.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld11.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld12.Text) Then
            Me.txtFeld12.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld12.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld13.Text) Then
            Me.txtFeld13.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld13.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld14.Text) Then
            Me.txtFeld14.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld14.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld15.Text) Then
            Me.txtFeld15.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld15.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld16.Text) Then
            Me.txtFeld16.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld16.BackColor = Color.White
        End If

        If String.IsNullOrEmpty(Me.txtFeld17.Text) Then
            Me.txtFeld17.BackColor = Color.Red
            checkPflichteingaben = False
        Else
            Me.txtFeld17.BackColor = Color.White
        End If

        'Weitere Pflichtfelder nur, wenn Feld 3 leer ist
        If String.IsNullOrEmpty(Me.txtFeld03.Text) Then

            ' This block is reached only when txtFeld03 is empty, and in that case the earlier
            ' check has already set the result to False. So fields 18 to 39 change only their
            ' colours here, not the returned value. When txtFeld03 has text, none of these boxes
            ' is touched and each keeps the background it had before the call.
            If String.IsNullOrEmpty(Me.txtFeld18.Text) Then
                Me.txtFeld18.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld18.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld19.Text) Then
                Me.txtFeld19.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld19.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld20.Text) Then
                Me.txtFeld20.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld20.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld21.Text) Then
                Me.txtFeld21.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld21.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld22.Text) Then
                Me.txtFeld22.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld22.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld23.Text) Then
                Me.txtFeld23.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld23.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld24.Text) Then
                Me.txtFeld24.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld24.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld25.Text) Then
                Me.txtFeld25.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld25.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld26.Text) Then
                Me.txtFeld26.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld26.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld27.Text) Then
                Me.txtFeld27.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld27.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld28.Text) Then
                Me.txtFeld28.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld28.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld29.Text) Then
                Me.txtFeld29.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld29.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld30.Text) Then
                Me.txtFeld30.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld30.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld31.Text) Then
                Me.txtFeld31.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld31.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld32.Text) Then
                Me.txtFeld32.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld32.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld33.Text) Then
                Me.txtFeld33.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld33.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld34.Text) Then
                Me.txtFeld34.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld34.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld35.Text) Then
                Me.txtFeld35.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld35.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld36.Text) Then
                Me.txtFeld36.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld36.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld37.Text) Then
                Me.txtFeld37.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld37.BackColor = Color.White
            End If

            If String.IsNullOrEmpty(Me.txtFeld38.Text) Then
                Me.txtFeld38.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld38.BackColor = Color.White
            End If

            ' txtFeld39 is the last box checked, and after it the function returns the accumulated
            ' result. For example, the result is False when only txtFeld03 is empty, and True when
            ' boxes 01 to 17 all hold text, whatever boxes 18 to 39 contain.
            If String.IsNullOrEmpty(Me.txtFeld39.Text) Then
                Me.txtFeld39.BackColor = Color.Red
                checkPflichteingaben = False
            Else
                Me.txtFeld39.BackColor = Color.White
            End If

        End If

    End Function

End Class
