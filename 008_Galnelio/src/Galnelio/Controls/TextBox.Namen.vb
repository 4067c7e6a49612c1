Namespace Galnelio.Controls

    Partial Class TextBox

        Private m_ToolTip As System.Windows.Forms.ToolTip

        ''' <summary>
        ''' Der Text des Felds als Zahl (ein Text, der keine Zahl ist, gilt als 0), wie
        ''' TextBoxDescValueUnitLanguage.Value.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As Decimal
            Get
                Dim zahl As Decimal
                Decimal.TryParse(Trim(Me.Text), zahl)
                Return zahl
            End Get
            Set(ByVal value As Decimal)
                Me.Text = value.ToString()
            End Set
        End Property

        ''' <summary>Der Text des Felds als Zahl; ein Text, der keine Zahl ist, gibt p_DefaultValue (wie TextBoxDescValueUnitLanguage).</summary>
        Public Function getValueAsDouble(Optional ByVal p_DefaultValue As Double = 0) As Double
            Dim result As Double
            If Double.TryParse(Trim(Me.Text), result) Then Return result
            Return p_DefaultValue
        End Function

        ''' <summary>Zeigt p_text als Tooltip des Felds.</summary>
        Public Sub setToolTip(ByVal p_text As String)
            If m_ToolTip Is Nothing Then
                m_ToolTip = New System.Windows.Forms.ToolTip()
            End If
            m_ToolTip.SetToolTip(Me, p_text)
        End Sub

    End Class

End Namespace
