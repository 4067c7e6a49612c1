' Sets up the drawing control's toolbar and menu items. For each item it loads an icon from the
' assembly's embedded resources, sets text and tooltips from localized text IDs, and attaches the
' control's click handlers. Some items are shown or hidden based on feature checks (roof view,
' battery, rated-power proposal, tile grid plus licence) and on the global project's load profile,
' total rated power and annual consumption. When the gradient option is active, a vertical
' gradient bitmap sized to the strip becomes its background. Everything runs inside one Try whose
' Catch discards exceptions, so a failure silently skips all later steps.
Imports System.Math
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Galnelio
Imports Galnelio.Berechnung.Elektrik
Imports ReportPrintingFramework
Imports GUI.ModulPlan
Imports Velterex
Imports Velterex.Galnelio.Desktop.ModulPlan
Imports Galnelio.CAD
Imports Galnelio.CAD.AutoCAD

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl

#Region "Menüleiste aufbauen"

    ''' <summary>
    ''' Each call attaches every click handler again through AddHandler, so running it twice on the
    ''' same control would make each click run its handler twice. Call it once per control instance.
    ''' </summary>
    Private Sub init_menuLeiste()
        ' A missing resource name makes GetManifestResourceStream return Nothing and the Bitmap
        ' constructor then throws. The empty Catch below swallows that, leaving every item after
        ' the failing one without icon, text or handler.
        Try
            ' The strip must take the control width before the gradient bitmap further down is
            ' sized from iconLeiste.Width.
            iconLeiste.Size = New System.Drawing.Size(Me.Width, iconLeiste.Size.Height)

            ' Bearbeiten
            menuItemCut.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.57.gif"))
            ' The cut item only gets an icon and a handler here, with no text or tooltip.
            AddHandler menuItemCut.Click, AddressOf menuItemCut_Click

            ' The battery rated-power text box starts out showing localized text rather than a
            ' number.
            AkkuNennleistungtoolStripTextBox.Text = Galnelio.Sprache.Language.getText(4770)

            With m_btToolBarAzimuth
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.639.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(223566)
            End With

            ' Modul anbauen
            With menuItemModulAnbauenLinks
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.305.gif"))
                ' Each of the four attach-module items uses one text ID for both its label and its
                ' tooltip, so both always show the same wording.
                .Text = Galnelio.Sprache.Language.getText(223700)
                .ToolTipText = Galnelio.Sprache.Language.getText(223700)
                AddHandler .Click, AddressOf menuItemModulAnbauenLinks_Click
            End With

            With menuItemModulAnbauenRechts
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.308.gif"))
                .Text = Galnelio.Sprache.Language.getText(223836)
                .ToolTipText = Galnelio.Sprache.Language.getText(223836)
                AddHandler .Click, AddressOf menuItemModulAnbauenRechts_Click
            End With

            With menuItemModulAnbauenOben
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.306.gif"))
                .Text = Galnelio.Sprache.Language.getText(223970)
                .ToolTipText = Galnelio.Sprache.Language.getText(223970)
                AddHandler .Click, AddressOf menuItemModulAnbauenOben_Click
            End With

            With menuItemModulAnbauenUnten
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.307.gif"))
                .Text = Galnelio.Sprache.Language.getText(224102)
                .ToolTipText = Galnelio.Sprache.Language.getText(224102)
                AddHandler .Click, AddressOf menuItemModulAnbauenUnten_Click
            End With

            ' The 3D house button gets an icon and tooltip but no handler here.
            With m_btAnsicht3DHaus
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.523.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(224308)
            End With

            ' Modul verschieben
            With menuItemModulVerschiebenLinks
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.398.gif"))
                .Text = Galnelio.Sprache.Language.getText(225880)
                .ToolTipText = Galnelio.Sprache.Language.getText(225880)
                AddHandler .Click, AddressOf menuItemModulVerschiebenLinks_Click
            End With

            With menuItemModulVerschiebenRechts
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.399.gif"))
                .Text = Galnelio.Sprache.Language.getText(226034)
                .ToolTipText = Galnelio.Sprache.Language.getText(226034)
                AddHandler .Click, AddressOf menuItemModulVerschiebenRechts_Click
            End With

            With menuItemModulVerschiebenOben
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.395.gif"))
                .Text = Galnelio.Sprache.Language.getText(226186)
                .ToolTipText = Galnelio.Sprache.Language.getText(226186)
                AddHandler .Click, AddressOf menuItemModulVerschiebenOben_Click
            End With

            With menuItemModulVerschiebenUnten
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.401.gif"))
                .Text = Galnelio.Sprache.Language.getText(226336)
                .ToolTipText = Galnelio.Sprache.Language.getText(226336)
                AddHandler .Click, AddressOf menuItemModulVerschiebenUnten_Click
            End With

            ' Module löschen: die Seite nimmt vorher den Rückgängig-Schritt (FrmMain.menuDachzeichnungModulDelete, DeleteSelectedModulOrAllModul)
            With MenueItemModulbelegungStatusMenueLoeschen
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.ModulLoeschen.gif"))
                AddHandler .Click, AddressOf menuItemModulDeselect_Click
            End With

            ' Modul zeichnen
            menuItemModulAddLaengs.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.302.gif"))
            ' This item's tooltip is not set directly but through the helper, which is passed
            ' True. The cross-wise item below is handled the same way.
            SetToolTipUndStatusMonitorLaengs(True)
            AddHandler menuItemModulAddLaengs.Click, AddressOf menuItemModulAddLaengs_Click

            menuItemModulAddQuer.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.304.gif"))
            SetToolTipUndStatusMonitorQuer(True)
            AddHandler menuItemModulAddQuer.Click, AddressOf menuItemModulAddQuer_Click

            ' Verlauf
            menuItemHistoryBack.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.HistoryBack.gif"))
            AddHandler menuItemHistoryBack.Click, AddressOf menuItemHistoryBack_Click

            menuItemHistoryPre.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.HistoryPre.gif"))
            AddHandler menuItemHistoryPre.Click, AddressOf menuItemHistoryPre_Click

            ' Ansicht
            menuItemZoomPlus.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.46.gif"))
            menuItemZoomPlus.ToolTipText = Galnelio.Sprache.Language.getText(226510)
            AddHandler menuItemZoomPlus.Click, AddressOf menuItemZoomPlus_Click

            menuItemZoomMinus.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.47.gif"))
            AddHandler menuItemZoomMinus.Click, AddressOf menuItemZoomMinus_Click
            ' The tooltip is set after the handler is attached. The order has no effect because no
            ' click can happen during setup.
            menuItemZoomMinus.ToolTipText = Galnelio.Sprache.Language.getText(226570)

            AddHandler menuItemAnsichtSeite.Click, AddressOf menuItemAnsichtSeite_Click

            ' When the roof view is not available, the button and its separator are both hidden so
            ' no separator is left standing alone in the strip.
            If IstDachansichtVerfuegbar() Then
                m_btToolBarDach.Image = New Bitmap(My.Resources._165)
                m_btToolBarDach.ToolTipText = Galnelio.Sprache.Language.getText(189550)
            Else
                m_btToolBarDach.Visible = False
                toolStripSeparatorDach.Visible = False
            End If

            With menuItemModulAnsicht
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.330.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(226680)
                AddHandler .Click, AddressOf menuItemModulAnsicht_Click
            End With

            With menuItemGestellsystemAnsicht
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.301.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(226822)
                AddHandler .Click, AddressOf menuItemGestellsystemAnsicht_Click
            End With

            With menuItemStatikBerechnen
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.397.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(226946)
                AddHandler .Click, AddressOf menuItemStatikBerechnen_Click
            End With

            ' Nennleistungsvorschlag
            If IstAkkuVerfuegbar() AndAlso ModPVscout.g_projekt.Lastgangprofil <> String.Empty AndAlso ModPVscout.g_projekt.Lastgangprofil <> ModAllgemein.LastgangTyp.Keiner.ToString() Then
                With tsmiNennleistungsvorschlagMitAkku
                    .Visible = True
                    .Enabled = True
                    .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.301.gif"))
                    .ToolTipText = Galnelio.Sprache.Language.getText(227068)
                    AddHandler .Click, AddressOf menuItemNennleistungsvorschlagBerechnen_mit_Akku_Click
                End With

                ' The no-battery item also needs the proposal feature. If that check fails, this
                ' item's Visible and Enabled values are left as they were before this method ran.
                If IstNennleistungsvorschlagVerfuegbar() Then
                    With tsmiNennleistungsvorschlagOhneAkku
                        .Visible = True
                        .Enabled = True
                        .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.300.gif"))
                        .ToolTipText = Galnelio.Sprache.Language.getText(227254)
                        AddHandler .Click, AddressOf menuItemNennleistungsvorschlagBerechnen_ohne_Akku_Click
                    End With
                End If
            Else
                tsmiNennleistungsvorschlagOhneAkku.Visible = False
                tsmiNennleistungsvorschlagMitAkku.Visible = False
            End If

            ' This check runs after the block above and can override it. With 0 kWp and 0 annual
            ' consumption both items are hidden even if they were just shown, though their
            ' handlers stay attached. With 5 kWp and 0 consumption the check fails and the earlier
            ' visibility stays.
            If ModPVscout.g_projekt.GesamtNennleistungkWp <= 0 AndAlso ModPVscout.g_projekt.Jahresverbrauch <= 0 Then
                tsmiNennleistungsvorschlagOhneAkku.Visible = False
                tsmiNennleistungsvorschlagMitAkku.Visible = False
            End If

            ' Ziegelraster
            If IstZiegelrasterVerfuegbar() AndAlso IstFreigeschaltet(AktiveLizenz()) Then
                With tsmiZiegelRaster
                    .Visible = True
                    .Enabled = True
                    .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.181.png"))
                    .ToolTipText = Galnelio.Sprache.Language.getText(225350)
                    AddHandler .Click, AddressOf menuItemZiegelRaster_Click
                End With
                menuItemSeparatorZiegelraster.Visible = True
            Else
                tsmiZiegelRaster.Visible = False
                menuItemSeparatorZiegelraster.Visible = False
            End If

            ' The wind rose item is always shown and enabled, with no feature check.
            With tsmiWindrose
                .Visible = True
                .Enabled = True
                .Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikel.252.gif"))
                .ToolTipText = Galnelio.Sprache.Language.getText(225442)
                AddHandler .Click, AddressOf menuItemWindrose_Click
            End With

            If IstFarbverlaufAktiv() Then
                ' ---Hintergrundbild----
                Dim g As Graphics
                ' Bild laden
                Dim bmp As Bitmap = New Bitmap(iconLeiste.Width, iconLeiste.Height)

                ' The bitmap has the strip's current size (set at the start of the method), so the
                ' gradient spans the strip's full height.
                g = Graphics.FromImage(bmp)

                Dim LGB As Drawing2D.LinearGradientBrush
                ' The gradient runs from BackgroundColor at the top edge to ContrastColor at the
                ' bottom edge, because the mode is Vertical.
                LGB = New Drawing2D.LinearGradientBrush(New Rectangle(iconLeiste.Location, iconLeiste.Size), BackgroundColor, ContrastColor, Drawing2D.LinearGradientMode.Vertical)

                g.FillRectangle(LGB, New Rectangle(iconLeiste.Location, iconLeiste.Size))
                ' The brush and graphics are only needed while drawing and are released here. The
                ' bitmap is kept because the strip uses it as its background image.
                LGB.Dispose()
                g.Dispose()

                ' Stretch scales the fixed-size bitmap when the strip is later resized, so the
                ' gradient keeps covering the whole strip without tiling.
                iconLeiste.BackgroundImageLayout = ImageLayout.Stretch
                iconLeiste.BackgroundImage = bmp
                ' ------- Hintergrundbild fertig ------

                AkkuNennleistungtoolStripTextBox.BackColor = Color.White
                ' The labels are made transparent so the gradient shows behind them, while the
                ' text box is set to white so its text stays readable.
                toolStripLabelAkku.BackColor = Color.Transparent
                toolStripLabelNennleistung.BackColor = Color.Transparent
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region

End Class
End Namespace
