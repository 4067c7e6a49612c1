' Builds the inverter filter from the current state of the selection control's combo boxes, text
' boxes, check boxes and manufacturer list. A stored filter for the chosen tariff, when one
' exists, is returned unchanged and skips all other inputs. Otherwise each input is read into a
' local value with a default, and everything goes positionally into one FilterWechselrichter
' constructor call. Reading the filter also writes to the control: it may uncheck the power-filter
' box and fill an empty oversizing field.
Option Strict Off

Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.PVGenerator

Namespace GUI.Auslegung

Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Returns the saved filter only when the tariff option is set to yes and a tariff is selected;
    ''' if getFilter finds nothing for that name, the filter is built from the controls instead.
    ''' </summary>
    Public Function getFilterWechselrichterVonGUI() As FilterWechselrichter
        ' gespeicherter Filter
        If Me.rbChooseBetterTarifGewaehltbarJA.Checked AndAlso Me.cobWechselrichterTarif.SelectedItem IsNot Nothing Then
            Dim gespeicherterFilter As FilterWechselrichter = Me.m_GespeicherteFilter.getFilter(Me.cobWechselrichterTarif.SelectedItem.ToString())
            If gespeicherterFilter IsNot Nothing Then
                Return gespeicherterFilter
            End If
        End If

        Dim dreiphasen As Boolean = True
        ' Each of these yes/no combos starts as True and turns False only when its selected text
        ' equals the translated text, so no selection counts as yes.
        If Me.cobDreiphasen.SelectedItem IsNot Nothing AndAlso Me.cobDreiphasen.SelectedItem.ToString() = Galnelio.Sprache.Uebersetzung.getText("") Then
            dreiphasen = False
        End If

        ' Batterie und WallBox
        Dim batterie As Boolean = True
        If Me.cobBatterie.SelectedItem IsNot Nothing AndAlso Me.cobBatterie.SelectedItem.ToString() = Galnelio.Sprache.Uebersetzung.getText("") Then
            batterie = False
        End If

        Dim wallbox As Boolean = True
        If Me.cobWallbox.SelectedItem IsNot Nothing AndAlso Me.cobWallbox.SelectedItem.ToString() = Galnelio.Sprache.Uebersetzung.getText("") Then
            wallbox = False
        End If

        Dim speicher As Boolean = True
        If Me.cobSpeicher.SelectedItem IsNot Nothing AndAlso Me.cobSpeicher.SelectedItem.ToString() = Galnelio.Sprache.Uebersetzung.getText("") Then
            speicher = False
        End If

        ' AbsolutesMax
        Dim absoluteMax As Decimal = Decimal.MinValue
        ' The MinValue start is always replaced: empty text gives 0, and otherwise Decimal.Parse
        ' is used, which throws on text that is not a number.
        If String.IsNullOrEmpty(Me.txtAbsoluteMax.Text) = False Then
            absoluteMax = Decimal.Parse(Me.txtAbsoluteMax.Text)
        Else
            absoluteMax = 0
        End If

        Dim MpptBis As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(Me.txtMPPTMax.Text) = False Then
            MpptBis = Decimal.Parse(Me.txtMPPTMax.Text)
        Else
            MpptBis = 0
        End If

        Dim MpptVon As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(Me.txtMPPTMin.Text) = False Then
            MpptVon = Decimal.Parse(Me.txtMPPTMin.Text)
        Else
            MpptVon = 0
        End If

        'AC Leistung
        Dim vonACLeistungWR As Decimal = Decimal.MinValue
        If String.IsNullOrEmpty(Me.txtAClVon.Text) = False Then
            vonACLeistungWR = Decimal.Parse(Me.txtAClVon.Text)
        Else
            vonACLeistungWR = 0
        End If

        Dim netzklasse As Integer = Integer.MinValue
        If String.IsNullOrEmpty(Me.cobLognetzklasse.Text) = False Then
            netzklasse = Integer.Parse(Me.cobLognetzklasse.Text)
        Else
            netzklasse = 0
        End If

        ' Hersteller
        Dim herstellerGewaehlt As Boolean = False
        ' First checks whether any manufacturer is checked at all, for the condition below.
        For Each item As System.Windows.Forms.ListViewItem In Me.lvHersteller.Items
            If item.Checked Then
                herstellerGewaehlt = True
                Exit For
            End If
        Next

        Dim herstellerListe As New List(Of String)
        ' Only checked manufacturers are collected, and only when power filtering is on or at
        ' least one is checked; otherwise the list stays empty.
        If Me.cbnachLeistungFiltern.Checked OrElse herstellerGewaehlt Then
            For Each item As System.Windows.Forms.ListViewItem In Me.lvHersteller.Items
                If item.Checked Then
                    herstellerListe.Add(item.Text)
                End If
            Next
        End If

        ' solar edge optimierer
        Dim solarEdgeOptimizierer As SolarEdgeDCOptimizertyp = Nothing
        ' The optimizer type is taken only from an enabled, visible combo, and only for one of the
        ' four listed values; any other selection leaves it at Nothing.
        If Me.cobSolarEdgeOptimierer.Enabled AndAlso Me.cobSolarEdgeOptimierer.Visible Then
            If CType(Me.cobSolarEdgeOptimierer.SelectedItem, SolarEdgeDCOptimizertyp) = SolarEdgeDCOptimizertyp.OP Then
                solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.OP
            End If
            If CType(Me.cobSolarEdgeOptimierer.SelectedItem, SolarEdgeDCOptimizertyp) = SolarEdgeDCOptimizertyp.OPA Then
                solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.OPA
            End If
            If CType(Me.cobSolarEdgeOptimierer.SelectedItem, SolarEdgeDCOptimizertyp) = SolarEdgeDCOptimizertyp.P Then
                solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.P
            End If
            If CType(Me.cobSolarEdgeOptimierer.SelectedItem, SolarEdgeDCOptimizertyp) = SolarEdgeDCOptimizertyp.P_3TH Then
                solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.P_3TH
            End If
        End If

        If solarEdgeOptimizierer IsNot Nothing Then
            ' For OP, OPA and P the power-filter box is unchecked here, after the manufacturer
            ' list was built. Example: box checked and OP chosen gives a list from the checked
            ' manufacturers but False for the power-filter argument below.
            If solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.OP OrElse solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.OPA OrElse solarEdgeOptimizierer = SolarEdgeDCOptimizertyp.P Then
                Me.cbnachLeistungFiltern.Checked = False
            End If
        End If

        ' überdimensionierung
        Dim UeberdimensionierungProzent As Decimal = Decimal.One
        ' An empty oversizing field is filled with 1 on screen and 1 is used; otherwise the text
        ' is parsed.
        If String.IsNullOrEmpty(Me.tbUeberdimensionierung.Text) Then
            Me.tbUeberdimensionierung.Text = CStr(UeberdimensionierungProzent)
        Else
            UeberdimensionierungProzent = Decimal.Parse(Me.tbUeberdimensionierung.Text)
        End If

        'Länder freigabe:
        Dim laender As String = ""
        ' Country text is passed only when a country is selected and country release is checked;
        ' otherwise an empty string.
        If Me.cblaender.SelectedItem IsNot Nothing AndAlso Me.cbLaenderfreigabe.Checked Then
            laender = Me.cblaender.Text
        End If

        ' The project country comes from the global project's location and stays Nothing when the
        ' project has no location.
        Dim projektLand As Galnelio.Artikel.Laenderfreigabe.Land = Nothing
        If ModPVscout.g_projekt.Standort IsNot Nothing Then
            projektLand = CType(ModPVscout.g_projekt.Standort.Land, Galnelio.Artikel.Laenderfreigabe.Land)
        End If

        Dim laenderfreigabeBeachten As Boolean = False
        laenderfreigabeBeachten = Me.cbLaenderfreigabe.Checked

        'nsr
        Dim nsr As EntscheidungErweitert = Nothing
        ' NSR defaults to NEIN. With the check active, it becomes JA only when the selected text
        ' matches the translation. Otherwise the selected item is cast straight to the enum.
        nsr = EntscheidungErweitert.NEIN
        If NSRPruefungAktiv() Then
            If NSRAuswahlAktiv() Then
                If Me.cobNSR.SelectedItem = Galnelio.Sprache.Uebersetzung.getText("") Then
                    nsr = EntscheidungErweitert.JA
                End If
            End If
        Else
            If NSRAuswahlAktiv() AndAlso Me.cobNSR.SelectedItem IsNot Nothing Then
                nsr = CType(Me.cobNSR.SelectedItem, EntscheidungErweitert)
            End If
        End If

        'Datenbank
        Dim gewaehlteDatenbank As Datenbank = Datenbank.ALLE
        ' Without a selection every database is searched.
        If Me.cobDatenbank.SelectedItem IsNot Nothing Then
            gewaehlteDatenbank = CType(Me.cobDatenbank.SelectedItem, Datenbank)
        End If

        Dim erweitert As Boolean = False

        ' Arguments are positional and must match the constructor's order. The grid class argument
        ' is taken from the combo's selected item rather than its text, and m_NSRBeachten is read
        ' from the control's field.
        Return New FilterWechselrichter(absoluteMax, MpptBis, Me.cbAbsoluteMaxlimitie.Checked, MpptVon, vonACLeistungWR, Me.cbMpptMin.Checked, dreiphasen, Me.cbACMax.Checked, batterie, Me.cbACMin.Checked, wallbox, Me.cbACLeistung.Checked, CInt(Me.cobLognetzklasse.SelectedItem), Me.cobLognetzklasse.Enabled, speicher, Me.cbBevoRzugeSpeicherWR.Checked, gewaehlteDatenbank, Me.cbnachLeistungFiltern.Checked, herstellerListe, getGewaehlteWechselrichterArtikelnummern(), UeberdimensionierungProzent, Me.cbUeberdimensionierung.Checked, m_NSRBeachten, Me.cbWandlung.Checked, CType(Me.cobEinspeiseRegelung.SelectedItem, Einspeiseregelung), solarEdgeOptimizierer, laender, laenderfreigabeBeachten, projektLand, nsr, erweitert)
    End Function

End Class

End Namespace
