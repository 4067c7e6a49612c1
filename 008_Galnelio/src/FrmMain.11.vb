' Builds the main window's layout at runtime from company settings obtained by raising
' initFirmenEinstellung, then positions the menu, side and main panels and attaches them to the
' form. Whether the settings are missing or lack a user or company name decides between a standard
' layout and a compact one. In the compact layout the top menu is hidden and the side and main
' panels move up and grow by the menu's height. The settings object is kept in
' m_FirmenEinstellungen and handed to the project, the logo panel and the main panel. Scaling is
' applied before the panel offsets are computed, so those offsets use the scaled menu height.
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub initializitions()
        Dim versatz As Integer
        Dim einstellungen As FirmenEinstellungen
        Dim resources As System.ComponentModel.ComponentResourceManager
        Dim standardLayout As Boolean

        ' The variable is cleared before the event so that, if no handler supplies settings, it
        ' stays Nothing and the standard layout is chosen.
        einstellungen = Nothing
        RaiseEvent initFirmenEinstellung(Me, EventArgs.Empty, einstellungen)
        m_FirmenEinstellungen = einstellungen
        Me.Projekt.FirmenEinstellungen = m_FirmenEinstellungen
        If m_FirmenEinstellungen IsNot Nothing Then
            Me.pnlAllgemein.Logo = m_FirmenEinstellungen.Logo
            Me.PnlMain2.Firmenfarbe = m_FirmenEinstellungen.Firmenfarbe
            ' The address is loaded only when settings exist, because there is nothing to load
            ' otherwise.
            m_FirmenEinstellungen.Adresse.Laden()
        End If

        standardLayout = False
        ' Benutzername is compared only with the empty string, so a Nothing user name alone does
        ' not force the standard layout. Firmenname, by contrast, triggers it when it is either
        ' Nothing or empty.
        If m_FirmenEinstellungen Is Nothing OrElse String.Equals(m_FirmenEinstellungen.Benutzername, String.Empty) OrElse String.IsNullOrEmpty(m_FirmenEinstellungen.Firmenname) Then
            standardLayout = True
        End If

        resources = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))

        Me.pnlMain_Mainmenu.Visible = False
        Me.pnlMain_Mainmenu.AllowDrop = True
        Me.pnlMain_Mainmenu.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlMain_Mainmenu.BackgroundImageLayout = ImageLayout.Stretch
        Me.pnlMain_Mainmenu.Name = ""
        If ApplicationHelper.IsBranded Then
            Me.pnlMain_Mainmenu.Size = New Size(871, 50)
            Me.pnlMain_Mainmenu.Location = New Point(0, 17)
        Else
            Me.pnlMain_Mainmenu.Size = New Size(858, 50)
            Me.pnlMain_Mainmenu.Location = New Point(0, 20)
        End If
        Me.pnlMain_Mainmenu.TabIndex = 2
        Me.pnlMain_Mainmenu.BackgroundImage = Nothing

        ' X = 871 matches the branded menu width, so the arrow panel sits flush right of a branded
        ' menu and 13 pixels past the 858-wide unbranded one.
        Me.pnlUpperRight.Location = New Point(871, Me.pnlMain_Mainmenu.Location.Y)
        Me.pnlUpperRight.Size = New Size(12, 25)
        Me.pnlUpperRight.BackColor = Color.Transparent
        Me.pnlUpperRight.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        ' BeginInit and EndInit group the picture box's property changes so they are applied
        ' together.
        CType(Me.picOben, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picOben.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        If ApplicationHelper.IsBranded Then
            Me.picOben.BackColor = Color.Transparent
        Else
            Me.picOben.BackColor = Color.FromArgb(241, 242, 236)
        End If
        Me.picOben.Cursor = Cursors.Hand
        Me.picOben.Location = New Point(0, 0)
        Me.picOben.Margin = New Padding(0)
        Me.picOben.Name = ""
        Me.picOben.Size = New Size(12, 12)
        Me.picOben.TabIndex = 0
        Me.picOben.TabStop = False
        Me.picOben.Text = ""
        CType(Me.picOben, System.ComponentModel.ISupportInitialize).EndInit()

        CType(Me.picUnten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picUnten.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        If ApplicationHelper.IsBranded Then
            Me.picUnten.BackColor = Color.Transparent
        Else
            Me.picUnten.BackColor = Color.FromArgb(241, 242, 236)
        End If
        Me.picUnten.Cursor = Cursors.Hand
        Me.picUnten.Location = New Point(0, 13)
        Me.picUnten.Margin = New Padding(0, 1, 0, 0)
        Me.picUnten.Name = ""
        Me.picUnten.Size = New Size(12, 12)
        Me.picUnten.TabIndex = 0
        Me.picUnten.TabStop = False
        Me.picUnten.Text = ""
        CType(Me.picUnten, System.ComponentModel.ISupportInitialize).EndInit()

        ' Skalieren runs before the offsets below read pnlMain_Mainmenu.Height, so the compact
        ' layout subtracts the scaled height. The fixed coordinates set after this call are not
        ' passed through it.
        Me.Skalieren(ApplicationHelper.Skalierung, ApplicationHelper.Skalierung)
        ' A negative offset lifts the panels a further 10 pixels and, because it is subtracted in
        ' the size formulas, adds 10 to their height.
        versatz = -10

        Me.PnlMain2.AccessibleName = Nothing
        Me.PnlMain2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.PnlMain2.BackColor = Color.FromArgb(241, 242, 236)
        Me.PnlMain2.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.PnlMain2.BackgroundImageLayout = ImageLayout.None
        Me.PnlMain2.Font = Nothing
        If standardLayout Then
            Me.PnlMain2.Location = New Point(192, 74)
            Me.PnlMain2.Size = New Size(685, 445)
        Else
            ' For example, with a menu height of 50 the panel starts at Y = 74 − 50 − 10 = 14 and
            ' is 445 + 50 + 10 + 14 = 519 high, filling the hidden menu's space.
            Me.PnlMain2.Location = New Point(192, 74 - Me.pnlMain_Mainmenu.Height + versatz)
            Me.PnlMain2.Size = New Size(685, 445 + Me.pnlMain_Mainmenu.Height - versatz + 14)
        End If
        Me.PnlMain2.Name = ""
        Me.PnlMain2.Text = Nothing
        Me.PnlMain2.TabIndex = 3

        Me.pnlAllgemein.AccessibleName = Nothing
        Me.pnlAllgemein.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Me.pnlAllgemein.BackColor = Color.FromArgb(241, 242, 236)
        Me.pnlAllgemein.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.pnlAllgemein.BackgroundImageLayout = ImageLayout.None
        ' The company info label, tool panels and link panel are placed in the side panel only in
        ' the standard layout.
        If standardLayout Then
            Me.pnlAllgemein.Controls.Add(Me.lblFirmenInfos)
            Me.pnlAllgemein.Controls.Add(Me.LinienPanelGeneralTool)
            Me.pnlAllgemein.Controls.Add(Me.LinienPanelSpezialTool)
            Me.pnlAllgemein.Controls.Add(Me.PnlLinks)
        End If
        Me.pnlAllgemein.Font = Nothing
        If standardLayout Then
            Me.pnlAllgemein.Location = New Point(5, 74)
            Me.pnlAllgemein.Size = New Size(180, 445)
        Else
            Me.pnlAllgemein.Location = New Point(5, 74 - Me.pnlMain_Mainmenu.Height + versatz)
            ' With the same 50-pixel menu this gives 524, five pixels more than the main panel
            ' because of the extra 19.
            Me.pnlAllgemein.Size = New Size(180, 445 + Me.pnlMain_Mainmenu.Height - versatz + 19)
        End If
        Me.pnlAllgemein.Name = ""
        Me.pnlAllgemein.Text = Nothing
        Me.pnlAllgemein.TabIndex = 3

        Me.pnlMainContainer.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlMainContainer.Controls.Add(Me.pnlMain_Mainmenu)
        Me.pnlUpperRight.Controls.Add(Me.picOben)
        Me.pnlUpperRight.Controls.Add(Me.picUnten)
        Me.pnlMainContainer.Controls.Add(Me.pnlUpperRight)
        Me.pnlMain_Mainmenu.Visible = False
        Me.pnlMainContainer.Controls.Add(Me.PnlMain2)
        Me.pnlMainContainer.Controls.Add(Me.pnlAllgemein)
        Me.pnlMainContainer.Location = New Point(0, 104)
        Me.pnlMainContainer.Name = ""
        If standardLayout Then
            Me.pnlMainContainer.Size = New Size(884, 530)
        Else
            ' The container is 30 pixels taller in the compact layout to hold the lengthened
            ' panels.
            Me.pnlMainContainer.Size = New Size(884, 560)
        End If
        Me.pnlMainContainer.TabIndex = 10

        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        ' Automatic scaling is switched off, so the only scaling here comes from the explicit
        ' Skalieren call.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = SystemColors.Control
        Me.ClientSize = New Size(884, 650)
        Me.Controls.Add(Me.pnlMainMenu)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.spnMain)
        ' In the standard layout the menu is shown and tabModul and PanelDxfR are added to the
        ' form. In the compact layout neither is added here; only visibility flags are set.
        If standardLayout Then
            Me.pnlMain_Mainmenu.Visible = True
            Me.Controls.Add(Me.tabModul)
            Me.Controls.Add(Me.PanelDxfR)
        Else
            Me.pnlMain_Mainmenu.Visible = False
            Me.lblFirmenInfos.Visible = False
            Me.PanelDxfR.Visible = True
        End If
        Me.Controls.Add(Me.pnlMainContainer)
        Me.MinimumSize = New Size(890, 650)
        Me.Name = "FrmMain"
        Me.Text = ""
        Me.WindowState = FormWindowState.Maximized

        ' Child layouts resume without an immediate pass, so the form's single PerformLayout at
        ' the end arranges everything at once.
        Me.pnlMainMenu.ResumeLayout(False)
        Me.pnlMainMenu.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabMain.PerformLayout()
        Me.pnlAllgemein.ResumeLayout(False)
        Me.pnlMainContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
        ' This raises the main panel to the top of the container's z-order so it overlaps the
        ' hidden menu area in the compact layout.
        Me.PnlMain2.BringToFront()
    End Sub

End Class
