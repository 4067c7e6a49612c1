' Validates the electrical values entered for a PV module on this form: short-circuit current
' against MPP current, and MPP voltage against open-circuit voltage. Each check returns True or
' False and paints a failing text box red. When its own box passes, it restores the window colour.
' For comparison errors it also posts a resource message through setStatus and m_toString. Paired
' checks apply one rule from either field's side, and no check changes the entered values.
Imports Galnelio.Forms
Imports Galnelio.Controls
Imports Galnelio.Artikel

Partial Public Class FrmPVModule
    Inherits FrmDatabase


    ''' <summary>
    ''' Requires Isc/Impp between 1.0014 and 1.61. For example, Isc 9.5 with Impp 9.0 gives about
    ''' 1.056 and passes, while Isc 9.0 with Impp 5.0 gives 1.8 and fails. Unlike the other checks,
    ''' it marks or clears both boxes together.
    ''' </summary>
    Private Function checkVerhaeltnissIscZuImpp() As Boolean
        Dim isc_impp As Decimal
        Dim b As Boolean
        b = True
        ' With Impp at zero the ratio stays 0, which is below the lower bound, so the check fails
        ' instead of dividing by zero.
        If txtImpp.getValueAsDecimal(Decimal.Zero) <> 0D Then
            isc_impp = txtIsc.getValueAsDecimal(Decimal.Zero) / txtImpp.getValueAsDecimal(Decimal.Zero)
        End If

        If isc_impp > 1.61D OrElse isc_impp < 1.0014D Then
            txtIsc.BackColor = Color.Red
            txtImpp.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtIsc.BackColor = SystemColors.Window
            txtImpp.BackColor = SystemColors.Window
        Else
            setStatus(m_toString.Invoke(My.Resources.string_84218))
        End If
        Return b
    End Function

    Private Function checkImpp() As Boolean
        Dim b As Boolean
        b = True

        ' Blank boxes fail at once without a status message, and only the blank ones turn red.
        If String.IsNullOrEmpty(txtImpp.Text) OrElse String.IsNullOrEmpty(txtIsc.Text) Then
            If String.IsNullOrEmpty(txtImpp.Text) Then
                txtImpp.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtIsc.Text) Then
                txtIsc.BackColor = Color.Red
            End If
            Return False
        End If

        ' Impp must be nonzero and strictly below Isc, so equal values fail. On success only
        ' txtImpp is reset, and txtIsc keeps whatever colour it had.
        If txtImpp.getValueAsDecimal(Decimal.Zero) = 0D OrElse txtImpp.getValueAsDecimal(Decimal.Zero) >= txtIsc.getValueAsDecimal(Decimal.Zero) Then
            txtImpp.BackColor = Color.Red
            setStatus(m_toString.Invoke(My.Resources.string_84294))
            b = False
        End If

        If b Then
            txtImpp.BackColor = SystemColors.Window
        End If
        Return b
    End Function

    Private Function checkIsc() As Boolean
        Dim b As Boolean
        b = True

        If String.IsNullOrEmpty(txtImpp.Text) OrElse String.IsNullOrEmpty(txtIsc.Text) Then
            If String.IsNullOrEmpty(txtImpp.Text) Then
                txtImpp.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtIsc.Text) Then
                txtIsc.BackColor = Color.Red
            End If
            Return False
        End If

        ' Mirror of checkImpp from the Isc side, with the same message. Only txtIsc is coloured
        ' here.
        If txtIsc.getValueAsDecimal(Decimal.Zero) = 0D OrElse txtIsc.getValueAsDecimal(Decimal.Zero) <= txtImpp.getValueAsDecimal(Decimal.Zero) Then
            setStatus(m_toString.Invoke(My.Resources.string_84294))
            txtIsc.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtIsc.BackColor = SystemColors.Window
        End If
        Return b
    End Function

    Private Function checkUmppOnly() As Boolean
        Dim b As Boolean
        b = True

        ' Checks Umpp on its own, without Uoc. A blank or zero value fails, and neither case posts
        ' a status message.
        If String.IsNullOrEmpty(txtUmpp.Text) Then
            txtUmpp.BackColor = Color.Red
            Return False
        End If

        If txtUmpp.getValueAsDecimal(Decimal.Zero) = 0D Then
            txtUmpp.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtUmpp.BackColor = SystemColors.Window
        End If
        Return b
    End Function

    Private Function checkUmpp() As Boolean
        Dim b As Boolean
        b = True

        If String.IsNullOrEmpty(txtUmpp.Text) OrElse String.IsNullOrEmpty(txtUoc.Text) Then
            If String.IsNullOrEmpty(txtUmpp.Text) Then
                txtUmpp.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtUoc.Text) Then
                txtUoc.BackColor = Color.Red
            End If
            Return False
        End If

        ' Umpp must be nonzero and strictly below Uoc. For example, 30 against 37 passes, while 37
        ' against 37 fails.
        If txtUmpp.getValueAsDecimal(Decimal.Zero) = 0D OrElse txtUmpp.getValueAsDecimal(Decimal.Zero) >= txtUoc.getValueAsDecimal(Decimal.Zero) Then
            setStatus(m_toString.Invoke(My.Resources.string_84360))
            txtUmpp.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtUmpp.BackColor = SystemColors.Window
        End If
        Return b
    End Function

    Private Function checkUocOnly() As Boolean
        Dim b As Boolean
        b = True

        ' Same single-field test as checkUmppOnly, applied to Uoc.
        If String.IsNullOrEmpty(txtUoc.Text) Then
            txtUoc.BackColor = Color.Red
            Return False
        End If

        If txtUoc.getValueAsDecimal(Decimal.Zero) = 0D Then
            txtUoc.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtUoc.BackColor = SystemColors.Window
        End If
        Return b
    End Function

    Private Function checkUoc() As Boolean
        Dim b As Boolean
        b = True

        If String.IsNullOrEmpty(txtUmpp.Text) OrElse String.IsNullOrEmpty(txtUoc.Text) Then
            If String.IsNullOrEmpty(txtUmpp.Text) Then
                txtUmpp.BackColor = Color.Red
            End If
            If String.IsNullOrEmpty(txtUoc.Text) Then
                txtUoc.BackColor = Color.Red
            End If
            Return False
        End If

        ' Counterpart of checkUmpp from the Uoc side: Uoc must exceed Umpp, and only txtUoc is
        ' recoloured.
        If txtUoc.getValueAsDecimal(Decimal.Zero) = 0D OrElse txtUoc.getValueAsDecimal(Decimal.Zero) <= txtUmpp.getValueAsDecimal(Decimal.Zero) Then
            setStatus(m_toString.Invoke(My.Resources.string_84360))
            txtUoc.BackColor = Color.Red
            b = False
        End If

        If b Then
            txtUoc.BackColor = SystemColors.Window
        End If
        Return b
    End Function
End Class
