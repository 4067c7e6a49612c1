' Adds a nested class that holds one numeric value with its date and time, kept as two separate
' Date fields.
Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Public Class c_date
        ''' <summary>
        ''' Copies the three arguments as given; the date and time are never combined, so callers
        ''' must read both fields.
        ''' </summary>
        Public Sub New(ByVal p_Date As Date, ByVal p_Time As Date, ByVal p_Value As Double)
            m_value = p_Value
            m_date = p_Date
            m_time = p_Time
        End Sub

        Public m_value As Double
        Public m_date As Date
        Public m_time As Date
    End Class

End Class
