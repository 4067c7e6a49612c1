Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserAuslegungAlternative
    Inherits UserAuslegung

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserAuslegungAlternative))
        Me.butUebersichtAnzeigen = New Galnelio.Controls.ButtonLanguage
        Me.lvListe = New Galnelio.Controls.ListView
        Me.grpUebersicht = New Galnelio.Controls.GroupBoxLanguage
        Me.butDetailsAnzeigen = New Galnelio.Controls.ButtonLanguage
        Me.grpAuslegungErgebnis.SuspendLayout()
        Me.pScrollerForItems.SuspendLayout()
        Me.grpUebersicht.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAuslegungErgebnis
        '
        Me.grpAuslegungErgebnis.Controls.Add(Me.butUebersichtAnzeigen)
        Me.grpAuslegungErgebnis.Size = New System.Drawing.Size(871, 301)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labCosPhi, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labPR, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labAnzahlModule, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labAnzahlWR, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.pScrollerForItems, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labSpezErtrag, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labGesamtLeistung, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.butUebersichtAnzeigen, 0)
        Me.grpAuslegungErgebnis.Controls.SetChildIndex(Me.labLeistungsverhaeltnis, 0)
        '
        'labHelpMessage
        '
        Me.labHelpMessage.Size = New System.Drawing.Size(20, 25)
        '
        'pScrollerForItems
        '
        Me.pScrollerForItems.Size = New System.Drawing.Size(851, 185)
        '
        'pDummyScrollingInner
        '
        Me.pDummyScrollingInner.Size = New System.Drawing.Size(845, 183)
        '
        'labPR
        '
        Me.labPR.Unit = ""
        '
        'labLeistungsverhaeltnis
        '
        Me.labLeistungsverhaeltnis.Unit = ""
        '
        'grpUebersicht
        '
        Me.grpUebersicht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpUebersicht.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpUebersicht.Controls.Add(Me.lvListe)
        Me.grpUebersicht.Controls.Add(Me.butDetailsAnzeigen)
        Me.grpUebersicht.TabStop = False
        Me.grpUebersicht.Location = New System.Drawing.Point(0, 0)
        Me.grpUebersicht.Name = "grpUebersicht"
        Me.grpUebersicht.Size = New System.Drawing.Size(871, 301)
        Me.grpUebersicht.TabIndex = 3
        Me.grpUebersicht.Text = Nothing
        '
        'butDetailsAnzeigen
        '
        Me.butDetailsAnzeigen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDetailsAnzeigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.butDetailsAnzeigen.BackgroundImage = CType(resources.GetObject("butDetailsAnzeigen.BackgroundImage"), System.Drawing.Image)
        Me.butDetailsAnzeigen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butDetailsAnzeigen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butDetailsAnzeigen.Location = New System.Drawing.Point(726, 268)
        Me.butDetailsAnzeigen.Margin = New System.Windows.Forms.Padding(0, 10, 20, 20)
        Me.butDetailsAnzeigen.Name = "butDetailsAnzeigen"
        Me.butDetailsAnzeigen.Size = New System.Drawing.Size(125, 23)
        Me.butDetailsAnzeigen.TabIndex = 2
        Me.butDetailsAnzeigen.Text = "AnzeigeDetail"
        '
        'lvListe
        '
        Me.lvListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvListe.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvListe.FullRowSelect = True
        Me.lvListe.GridLines = True
        Me.lvListe.Location = New System.Drawing.Point(20, 5)
        Me.lvListe.Margin = New System.Windows.Forms.Padding(20, 5, 20, 0)
        Me.lvListe.MultiSelect = False
        Me.lvListe.Name = "lvListe"
        Me.lvListe.RowHeight = 16
        Me.lvListe.Size = New System.Drawing.Size(831, 253)
        Me.lvListe.TabIndex = 0
        Me.lvListe.UseCompatibleStateImageBehavior = False
        Me.lvListe.View = System.Windows.Forms.View.Details
        '
        'butUebersichtAnzeigen
        '
        Me.butUebersichtAnzeigen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butUebersichtAnzeigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.butUebersichtAnzeigen.BackgroundImage = CType(resources.GetObject("butUebersichtAnzeigen.BackgroundImage"), System.Drawing.Image)
        Me.butUebersichtAnzeigen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butUebersichtAnzeigen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butUebersichtAnzeigen.Location = New System.Drawing.Point(726, 268)
        Me.butUebersichtAnzeigen.Name = "butUebersichtAnzeigen"
        Me.butUebersichtAnzeigen.Size = New System.Drawing.Size(125, 23)
        Me.butUebersichtAnzeigen.TabIndex = 42
        Me.butUebersichtAnzeigen.Text = "AnzeigeUebersicht"
        '
        'UserAuslegungAlternative
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpUebersicht)
        Me.Name = "UserAuslegungAlternative"
        Me.Size = New System.Drawing.Size(873, 301)
        Me.Text = ""
        Me.Controls.SetChildIndex(Me.grpAuslegungErgebnis, 0)
        Me.Controls.SetChildIndex(Me.grpUebersicht, 0)
        Me.grpAuslegungErgebnis.ResumeLayout(False)
        Me.pScrollerForItems.ResumeLayout(False)
        Me.grpUebersicht.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpUebersicht As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents lvListe As Galnelio.Controls.ListView
    Friend WithEvents butDetailsAnzeigen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents butUebersichtAnzeigen As Galnelio.Controls.ButtonLanguage

    Private msg_objBrabelorHinweis As Galnelio.Controls.StatusMonitor.Objekt

    Private m_indexStart As Integer
    Friend WithEvents butAuslegungUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents butNext As Galnelio.Controls.ButtonLanguage
    Friend WithEvents butLast As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
