' Gathers the captions, unit labels, format strings and compass bitmap used when the AC connection
' plan is printed, plus the Language_Resources class with two string-connection texts. Every
' property is a stateless key lookup. The Resources members pass resourceCulture, while
' Language_Resources passes Resources.Culture. Because the format strings are plain resource text,
' a translation that changes a pattern or placeholder changes the printed numbers or makes
' formatting fail.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte des AC-Anschlussplans im Ausdruck (PrintRangeACPlan), Einträge in Resources.resx: jeder
    ''' Textschlüssel trägt seinen eigenen Namen; die Zahlenformate (Number0..2 für ToString, US_Number0..3
    ''' für String.Format) die Nachkommastellen, die ihr Name nennt. Kompass ist ein Platzhalterbild.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' Used as a numeric ToString pattern. An entry that is not a valid custom or standard
        ''' pattern prints literal characters instead of digits, and Nothing makes ToString fall
        ''' back to the general format.
        ''' </summary>
        Friend ReadOnly Property Number0() As String
            Get
                Return ResourceManager.GetString("Number0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Number1() As String
            Get
                Return ResourceManager.GetString("Number1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Number2() As String
            Get
                Return ResourceManager.GetString("Number2", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Used as a composite format for String.Format, so the entry needs a placeholder such as
        ''' index zero. Unbalanced braces make String.Format throw FormatException, and Nothing as
        ''' the format raises ArgumentNullException.
        ''' </summary>
        Friend ReadOnly Property US_Number0() As String
            Get
                Return ResourceManager.GetString("US_Number0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property US_Number1() As String
            Get
                Return ResourceManager.GetString("US_Number1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property US_Number2() As String
            Get
                Return ResourceManager.GetString("US_Number2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property US_Number3() As String
            Get
                Return ResourceManager.GetString("US_Number3", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' A plain key lookup with resourceCulture. Like every text member here, it returns Nothing
        ''' for a key that is absent from the resource set and its fallback chain.
        ''' </summary>
        Friend ReadOnly Property DruckInfoBox() As String
            Get
                Return ResourceManager.GetString("DruckInfoBox", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WrnourLeistungTraeger() As String
            Get
                Return ResourceManager.GetString("WrnourLeistungTraeger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S223_phases_simetric() As String
            Get
                Return ResourceManager.GetString("S223_phases_simetric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S222_phase() As String
            Get
                Return ResourceManager.GetString("S222_phase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S193_inv() As String
            Get
                Return ResourceManager.GetString("S193_inv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property S173_PAC() As String
            Get
                Return ResourceManager.GetString("S173_PAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Power_rating() As String
            Get
                Return ResourceManager.GetString("Power_rating", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Phases() As String
            Get
                Return ResourceManager.GetString("Phases", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PDC_Power() As String
            Get
                Return ResourceManager.GetString("PDC_Power", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PAC() As String
            Get
                Return ResourceManager.GetString("PAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Number_Phases() As String
            Get
                Return ResourceManager.GetString("Number_Phases", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Line_Line_Output() As String
            Get
                Return ResourceManager.GetString("Line_Line_Output", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Counter_Fail_Safe_Box() As String
            Get
                Return ResourceManager.GetString("Counter_Fail_Safe_Box", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The literal must match the resx entry name character for character, because lookups are
        ''' case-sensitive by default; renaming the entry without changing this literal makes the
        ''' property return Nothing.
        ''' </summary>
        Friend ReadOnly Property ExceptionAnschlussDacheinleitungVerteilungKonnteNichtGezeichnetWerdenWegenFehler() As String
            Get
                Return ResourceManager.GetString("ExceptionAnschlussDacheinleitungVerteilungKonnteNichtGezeichnetWerdenWegenFehler", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The unit label is looked up like any caption, so the unit text can differ from culture
        ''' to culture.
        ''' </summary>
        Friend ReadOnly Property kWp() As String
            Get
                Return ResourceManager.GetString("kWp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nominal_Power_1() As String
            Get
                Return ResourceManager.GetString("Nominal_Power_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Power_250() As String
            Get
                Return ResourceManager.GetString("Power_250", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property N_A() As String
            Get
                Return ResourceManager.GetString("N_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Kompass() As System.Drawing.Bitmap
            Get
                ' Cast to Bitmap: Nothing if the entry is absent, InvalidCastException if the
                ' entry is stored as another type.
                Return CType(ResourceManager.GetObject("Kompass", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

    ''' <summary>Die Sprachtexte des AC-Anschlussplans (Einträge Language_Resources_* in Resources.resx, jeder trägt seinen eigenen Namen).</summary>
    Friend NotInheritable Class Language_Resources

        ''' <summary>
        ''' The property name leaves out the prefix that the resx key carries, so searching the resx
        ''' by property name will not find the entry.
        ''' </summary>
        Friend Shared ReadOnly Property angeschlossene_strings() As String
            Get
                ' ResourceManager and Culture are reached through the Resources qualifier because
                ' this class lies outside the Resources module.
                Return Resources.ResourceManager.GetString("Language_Resources_angeschlossene_strings", Resources.Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property Stringangeschlossen() As String
            Get
                Return Resources.ResourceManager.GetString("Language_Resources_Stringangeschlossen", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
