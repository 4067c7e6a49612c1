' Partial form class that checks whether the required physical and electrical inputs of a PV
' module are filled in, and forwards a double-click on the overview list to the edit button's
' handler. The check marks each empty required field red and each filled one white, then returns
' whether all of them were filled. Because filled fields are set back to white, running the check
' again clears highlights left over from an earlier failed run.
Partial Public Class FrmPVModule
    Inherits FrmDatabase

    ''' <summary>
    ''' Checks all twelve fields instead of stopping at the first empty one, so every missing input
    ''' is highlighted in a single pass.
    ''' </summary>
    Private Function checkPflichteingaben() As Boolean

        Dim result As Boolean

        ' Starts as True, and any empty field sets it to False; nothing sets it back to True, so
        ' one empty field is enough to fail the check.
        result = True

        'GEWICHT
        If String.IsNullOrEmpty(Trim(tb_Gewicht.ValueString)) Then
            ' Trim makes a value made only of spaces count as empty, for example "  " in the
            ' weight field turns it red.
            tb_Gewicht.BackColor = Color.Red
            result = False
        Else
            tb_Gewicht.BackColor = Color.White
        End If

        'LAENGE
        If String.IsNullOrEmpty(Trim(tb_Laenge.ValueString)) Then
            tb_Laenge.BackColor = Color.Red
            result = False
        Else
            tb_Laenge.BackColor = Color.White
        End If

        'UOC
        If String.IsNullOrEmpty(tb_Uoc.ValueString) Then
            ' This field and the other electrical fields are checked without Trim, so a value made
            ' only of spaces counts as filled.
            tb_Uoc.BackColor = Color.Red
            result = False
        Else
            tb_Uoc.BackColor = Color.White
        End If

        'UMPP
        If String.IsNullOrEmpty(tb_Umpp.ValueString) Then
            tb_Umpp.BackColor = Color.Red
            result = False
        Else
            tb_Umpp.BackColor = Color.White
        End If

        'IMPP
        If String.IsNullOrEmpty(tb_Impp.ValueString) Then
            tb_Impp.BackColor = Color.Red
            result = False
        Else
            tb_Impp.BackColor = Color.White
        End If

        'PMPP
        If String.IsNullOrEmpty(tb_Pmpp.ValueString) Then
            tb_Pmpp.BackColor = Color.Red
            result = False
        Else
            tb_Pmpp.BackColor = Color.White
        End If

        'ISC
        If String.IsNullOrEmpty(tb_Isc.ValueString) Then
            tb_Isc.BackColor = Color.Red
            result = False
        Else
            tb_Isc.BackColor = Color.White
        End If

        'UMAXSYSTEM
        If String.IsNullOrEmpty(tb_UmaxSystem.ValueString) Then
            tb_UmaxSystem.BackColor = Color.Red
            result = False
        Else
            tb_UmaxSystem.BackColor = Color.White
        End If

        'TKUOC
        If String.IsNullOrEmpty(tb_TKUoc.ValueString) Then
            tb_TKUoc.BackColor = Color.Red
            result = False
        Else
            tb_TKUoc.BackColor = Color.White
        End If

        'TKUMPP
        If String.IsNullOrEmpty(tb_TKUmpp.ValueString) Then
            tb_TKUmpp.BackColor = Color.Red
            result = False
        Else
            tb_TKUmpp.BackColor = Color.White
        End If

        'BREITE
        If String.IsNullOrEmpty(Trim(tb_Breite.ValueString)) Then
            tb_Breite.BackColor = Color.Red
            result = False
        Else
            tb_Breite.BackColor = Color.White
        End If

        'DICKE
        If String.IsNullOrEmpty(Trim(tb_Dicke.ValueString)) Then
            tb_Dicke.BackColor = Color.Red
            result = False
        Else
            tb_Dicke.BackColor = Color.White
        End If

        Return result
    End Function


#Region " *** lvListeOverview Event Handlers *** "

    Private Sub lvListeOverview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvListeOverview.DoubleClick
        ' Reuses the edit handler with the same sender and arguments, so a double-click on a list
        ' entry starts editing just as the edit button does.
        buEdit_Click(sender, e)
    End Sub

#End Region
End Class
