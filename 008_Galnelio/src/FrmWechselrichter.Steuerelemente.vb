' Gives designer controls of the form the read-only names that the form's other code uses, so that
' code can reach them. Each property returns its designer field as it stands and creates or caches
' nothing, so renaming a designer field means changing its property here as well. Several names
' can lead to one control: tbEtaMax and EtaMax both return tb_EtaMax. The properties add no
' checks; they only pass on whatever control the designer holds.
Partial Public Class FrmWechselrichter

    ' Die Übersichtsliste der Wechselrichter heißt in FrmWechselrichter.2 lvUebersicht; der
    ' Designer-Teil (FrmWechselrichter.designer.vb) hält sie als lvListeOverview.
    Private ReadOnly Property lvUebersicht As Galnelio.Controls.ListView
        Get
            ' ListView1 in FrmWechselrichter.Ergaenzung also returns lvListeOverview, so both
            ' names fill and read one and the same list.
            Return lvListeOverview
        End Get
    End Property

    ' Die Prüfungen der Wirkungsgradkurven und Leistungen (FrmWechselrichter.7, .9, .10, .11) nennen die Felder des
    ' Designers (FrmWechselrichter.designer.vb, .3.Designer.vb) ohne den Unterstrich: EtaMax, Eta10, tbEta10_2,
    ' TextBoxNennDCLeistung (PdcNenn), TextBoxMaxACLeistung (PacMax) usw.

    Private ReadOnly Property tbEtaMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_EtaMax
        End Get
    End Property

    ''' <summary>
    ''' Same control as tbEtaMax. checkEta75_3 reads it as the upper bound: a 75 % point above a
    ''' maximum that is set turns the field red.
    ''' </summary>
    Private ReadOnly Property EtaMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_EtaMax
        End Get
    End Property

    ''' <summary>
    ''' The designer spells the first curve's fields with upper-case ETA (tb_ETA5 to tb_ETA100),
    ''' while tb_EtaMax and the second curve's fields use mixed case.
    ''' </summary>
    Private ReadOnly Property Eta5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA5
        End Get
    End Property

    Private ReadOnly Property Eta10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA10
        End Get
    End Property

    Private ReadOnly Property Eta20 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA20
        End Get
    End Property

    Private ReadOnly Property Eta30 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA30
        End Get
    End Property

    Private ReadOnly Property Eta50 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA50
        End Get
    End Property

    Private ReadOnly Property Eta100 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_ETA100
        End Get
    End Property

    ''' <summary>
    ''' Second curve. The hasEta*_2 checks read these designer fields directly, so a field renamed
    ''' in the designer breaks both places.
    ''' </summary>
    Private ReadOnly Property tbEta5_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta5_2
        End Get
    End Property

    Private ReadOnly Property tbEta10_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta10_2
        End Get
    End Property

    Private ReadOnly Property tbEta20_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta20_2
        End Get
    End Property

    Private ReadOnly Property tbEta30_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta30_2
        End Get
    End Property

    Private ReadOnly Property tbEta50_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta50_2
        End Get
    End Property

    Private ReadOnly Property tbEta100_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta100_2
        End Get
    End Property

    Private ReadOnly Property tbEta5_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_Eta5_3
        End Get
    End Property

    ''' <summary>
    ''' Nominal DC power maps to tb_PdcNenn. The AC and maximum powers below follow the same pattern
    ''' (Pac for AC, Pdc for DC).
    ''' </summary>
    Private ReadOnly Property TextBoxNennDCLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_PdcNenn
        End Get
    End Property

    Private ReadOnly Property TextBoxNennACLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_PacNenn
        End Get
    End Property

    Private ReadOnly Property TextBoxMaxDCLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_PdcMax
        End Get
    End Property

    Private ReadOnly Property TextBoxMaxACLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_PacMax
        End Get
    End Property

    ' FrmWechselrichter.7 zählt die MPP-Tracker ab 1 (TextBoxAnschlussklemmenMpp1 bis 3), der Designer ab 0.

    Private ReadOnly Property TextBoxMppTracker As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            ' Number of MPP trackers. It decides how many of the terminal fields below apply.
            Return tb_AnzahlMppTracker
        End Get
    End Property

    ''' <summary>
    ''' Shifts numbering by one: tracker 1 is designer index 0, so tracker 3 maps to
    ''' tb_AnzahlAnschlussklemmen2.
    ''' </summary>
    Private ReadOnly Property TextBoxAnschlussklemmenMpp1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_AnzahlAnschlussklemmen0
        End Get
    End Property

    Private ReadOnly Property TextBoxAnschlussklemmenMpp2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_AnzahlAnschlussklemmen1
        End Get
    End Property

    Private ReadOnly Property TextBoxAnschlussklemmenMpp3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tb_AnzahlAnschlussklemmen2
        End Get
    End Property

End Class
