Partial Class FrmVerkabelung

    ' Die Liste der Kabelstrecken heißt in den Teilen der Maske lvVerkabelung bzw.
    ' p_emCtrlKabelstreckenListe; der Designer legt sie als lvStrings an.
    Private ReadOnly Property lvVerkabelung As Galnelio.Controls.ListView
        Get
            Return lvStrings
        End Get
    End Property

    Private ReadOnly Property p_emCtrlKabelstreckenListe As Galnelio.Controls.ListView
        Get
            Return lvStrings
        End Get
    End Property

    ' Die Namensteile der eingebetteten Steuerelemente je Kabelstrecke (Länge, Typ, Querschnitt) und
    ' der Trenner vor der Zeilennummer: Länge und Typ heißen wie die Namen in FrmVerkabelung.vb
    ' (c_ControlName…); Querschnitt und Trenner haben dort keinen und halten ihren eigenen Namen.
    ' filllv nennt jedes Steuerelement Namensteil & Trenner & Zeile (z. B. "comboKabeltyp_0"): die
    ' Handler finden die Nachbarn der Zeile über den Namensteil und die Zeile hinter dem Trenner,
    ' UserVerkabelungitem.setzeGueltigeKabel liest Typ und Länge unter RESOURCES.GUI_CONST.
    Friend Const STR_SEPARATOR As String = "_"
    Private Const STR_TEXTBOX_KABELLAENGE As String = c_ControlNameKabelLaenge
    Private Const STR_COMBO_KABELLAENGE As String = c_ControlNameComboKabellaenge
    Private Const STR_COMBO_KABELTYP As String = c_ControlNameComboKabeltyp
    Private Const STR_COMBO_KABELQUERSCHNITT As String = "comboKabelquerschnitt"

    ' Teil 5 fragt die Namen der Nachbar-Steuerelemente einer Längenauswahl und die Auswahl eines
    ' Kabeltyps unter diesen Namen; Teil 4 hat sie als replaceComboBoxName… und setComboSelectedIndex.
    Private Function getEmCtrlNameKabeltyp(ByVal p_comboKabellaenge As ComboBox) As Object
        Return replaceComboBoxNameKabelLaengeToKabeltyp(p_comboKabellaenge)
    End Function

    Private Function getEmCtrlNameKabelquerschnitt(ByVal p_comboKabellaenge As ComboBox) As Object
        Return replaceComboBoxNameKabelLaengeToKabelquerschnitt(p_comboKabellaenge)
    End Function

    Private Sub selectKabeltyp(ByVal p_comboKabeltyp As ComboBox)
        setComboSelectedIndex(p_comboKabeltyp)
    End Sub

    ' Teil 5 nennt die Vorgaben für alle Strecken (Länge als Text bei Meterware, Länge zur Auswahl,
    ' Querschnitt) txtKabellaenge, comboKabellaenge und comboKabelQuerschnitt.
    Private ReadOnly Property txtKabellaenge As Galnelio.Controls.TextBoxMaskedLanguage
        Get
            Return tbKabellaengeStandard
        End Get
    End Property

    Private ReadOnly Property comboKabellaenge As Galnelio.Controls.ComboBox
        Get
            Return comboKabelLaengeStandard
        End Get
    End Property

    Private ReadOnly Property comboKabelQuerschnitt As Galnelio.Controls.ComboBox
        Get
            Return comboQuerschnittStandard
        End Get
    End Property

    ''' <summary>Die einfache Länge der Strecke in m.</summary>
    Private Function getKabelLaenge_m(ByVal p_Strecke As Galnelio.Interface.Elektrik.IStrecke) As Decimal
        If p_Strecke Is Nothing Then Return 0D
        Return CDec(p_Strecke.EinfacheLaenge_m)
    End Function

End Class
