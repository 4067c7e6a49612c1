Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Kabelmaterial mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Kabelmaterial
        Inherits Base

        Public Shared KUPFER As New Kabelmaterial("Kabelmaterial_KUPFER")
        Public Shared ALUMINIUM As New Kabelmaterial("Kabelmaterial_ALUMINIUM")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Elektrische Leitfähigkeit des Leitermaterials bei 20 °C in m/(Ohm·mm²): Kupfer 56,
        ''' Aluminium 35, ein unbekanntes Material 0.
        ''' </summary>
        Public ReadOnly Property Kappa_m_pro_ohm_qmm() As Decimal
            Get
                If Me.TextKey = KUPFER.TextKey Then Return 56D
                If Me.TextKey = ALUMINIUM.TextKey Then Return 35D
                Return 0D
            End Get
        End Property

        Public Function Copy() As Kabelmaterial
            Return New Kabelmaterial(Me.TextKey)
        End Function

    End Class

End Namespace
