Namespace Galnelio.Typ

    ''' <summary>
    ''' Einheit eines Artikels oder eines Anzeigewertes, mit Textschlüsseln für Kurz- und Langtext
    ''' und der Anzahl der Nachkommastellen. Unit.Equals und die Operatoren = und &lt;&gt; vergleichen
    ''' die Werte; als Schlüssel eines Dictionary (UnitConverter) zählt die Instanz, so dass jede
    ''' mit New Unit() angelegte Trennlinie ein eigener Eintrag ist.
    ''' </summary>
    <DebuggerDisplay("{TextKeyKurz}")>
    Public Class Unit

        Public Shared ReadOnly STUECK As New Unit("UNIT_STUECK_KURZ", "UNIT_STUECK_LANG", 0)
        Public Shared ReadOnly STANGE As New Unit("UNIT_STANGE_KURZ", "UNIT_STANGE_LANG", 0)
        Public Shared ReadOnly METER_KEINE_NKST As New Unit("UNIT_METER_KURZ", "UNIT_METER_LANG", 0)
        Public Shared ReadOnly METER_EINE_NKST As New Unit("UNIT_METER_KURZ", "UNIT_METER_LANG", 1)
        Public Shared ReadOnly METER_ZWEI_NKST As New Unit("UNIT_METER_KURZ", "UNIT_METER_LANG", 2)
        Public Shared ReadOnly METER_DREI_NKST As New Unit("UNIT_METER_KURZ", "UNIT_METER_LANG", 3)
        Public Shared ReadOnly MILLIMETER_DREI_NKST As New Unit("UNIT_MILLIMETER_KURZ", "UNIT_MILLIMETER_LANG", 3)
        Public Shared ReadOnly ZENTIMETER_DREI_NKST As New Unit("UNIT_ZENTIMETER_KURZ", "UNIT_ZENTIMETER_LANG", 3)
        Public Shared ReadOnly KILOMETER_DREI_NKST As New Unit("UNIT_KILOMETER_KURZ", "UNIT_KILOMETER_LANG", 3)
        Public Shared ReadOnly INCH_DREI_NKST As New Unit("UNIT_INCH_KURZ", "UNIT_INCH_LANG", 3)
        Public Shared ReadOnly FOOT_DREI_NKST As New Unit("UNIT_FOOT_KURZ", "UNIT_FOOT_LANG", 3)
        Public Shared ReadOnly YARD_DREI_NKST As New Unit("UNIT_YARD_KURZ", "UNIT_YARD_LANG", 3)
        Public Shared ReadOnly MEILE_DREI_NKST As New Unit("UNIT_MEILE_KURZ", "UNIT_MEILE_LANG", 3)
        Public Shared ReadOnly QUADRATMETER As New Unit("UNIT_QUADRATMETER_KURZ", "UNIT_QUADRATMETER_LANG", 2)
        Public Shared ReadOnly KILOGRAMM_ZWEI_NKST As New Unit("UNIT_KILOGRAMM_KURZ", "UNIT_KILOGRAMM_LANG", 2)
        Public Shared ReadOnly GRAMM As New Unit("UNIT_GRAMM_KURZ", "UNIT_GRAMM_LANG", 3)
        Public Shared ReadOnly TONNE As New Unit("UNIT_TONNE_KURZ", "UNIT_TONNE_LANG", 3)

        ' Kurznamen der Einheitenumrechner: dieselben Instanzen wie oben.
        Public Shared ReadOnly mm As Unit = MILLIMETER_DREI_NKST
        Public Shared ReadOnly cm As Unit = ZENTIMETER_DREI_NKST
        Public Shared ReadOnly m As Unit = METER_DREI_NKST
        Public Shared ReadOnly g As Unit = GRAMM
        Public Shared ReadOnly kg As Unit = KILOGRAMM_ZWEI_NKST
        Public Shared ReadOnly t As Unit = TONNE

        Public Property TextKeyKurz As String
        Public Property TextKeyLang As String
        Public Property Decimals As Integer

        ''' <summary>Leere Einheit, z.B. eine Trennlinie im Einheitenumrechner.</summary>
        Public Sub New()
            Me.New(String.Empty, String.Empty, 0)
        End Sub

        Public Sub New(ByVal p_TextKeyKurz As String, ByVal p_TextKeyLang As String, ByVal p_Decimals As Integer)
            TextKeyKurz = p_TextKeyKurz
            TextKeyLang = p_TextKeyLang
            Decimals = p_Decimals
        End Sub

        Public Function toString_KurzText() As String
            Return Galnelio.Sprache.Sprache.getText(TextKeyKurz)
        End Function

        Public Function toString_LangText() As String
            Return Galnelio.Sprache.Sprache.getText(TextKeyLang)
        End Function

        Public Overrides Function ToString() As String
            Return toString_KurzText()
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Unit, ByVal p_objB As Unit) As Boolean
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False
            Return p_objA.TextKeyKurz = p_objB.TextKeyKurz AndAlso p_objA.TextKeyLang = p_objB.TextKeyLang AndAlso p_objA.Decimals = p_objB.Decimals
        End Function

        Public Shared Operator =(ByVal p_objA As Unit, ByVal p_objB As Unit) As Boolean
            Return Unit.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Unit, ByVal p_objB As Unit) As Boolean
            Return Not Unit.Equals(p_objA, p_objB)
        End Operator

    End Class

End Namespace
