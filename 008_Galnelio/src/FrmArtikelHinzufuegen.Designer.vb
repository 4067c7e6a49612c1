<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmArtikelHinzufuegen
    Inherits FrmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tbArtikelanzahl As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbVerpakungseinheit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lvArtikel As Galnelio.Controls.ListView
    Friend WithEvents upSuche As UserpartArtikelsuche
    Friend WithEvents upProduktgruppenfilter As UserpartProduktgruppenfilter

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmArtikelHinzufuegen))
        Me.lvArtikel = New Galnelio.Controls.ListView()
        Me.tbArtikelanzahl = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbVerpakungseinheit = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.upSuche = New UserpartArtikelsuche()
        Me.upProduktgruppenfilter = New UserpartProduktgruppenfilter()
        Me.SuspendLayout()
        '
        'upSuche
        '
        Me.upSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.upSuche.Location = New System.Drawing.Point(12, 244)
        '
        'upProduktgruppenfilter
        '
        Me.upProduktgruppenfilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.upProduktgruppenfilter.Location = New System.Drawing.Point(13, 35)
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.Image"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(239, 244)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.Image"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(350, 244)
        Me.buFrmBaseClose.TextKey = ""
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.Image"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(461, 244)
        '
        'lvArtikel
        '
        Me.lvArtikel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvArtikel.Backcolor = System.Drawing.SystemColors.Window
        Me.lvArtikel.Forecolor = System.Drawing.Color.Black
        Me.lvArtikel.FullRowSelect = True
        Me.lvArtikel.HideSelection = False
        Me.lvArtikel.Location = New System.Drawing.Point(13, 68)
        Me.lvArtikel.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.lvArtikel.MultiSelect = False
        Me.lvArtikel.Name = "lvArtikel"
        Me.lvArtikel.RowHeigth = 16
        Me.lvArtikel.Size = New System.Drawing.Size(654, 133)
        Me.lvArtikel.Sorted = False
        Me.lvArtikel.TabIndex = 5
        Me.lvArtikel.UseCompatibleStateImageBehavior = False
        Me.lvArtikel.View = System.Windows.Forms.View.Details
        '
        'tbArtikelanzahl
        '
        Me.tbArtikelanzahl.AbstandValue = 0
        Me.tbArtikelanzahl.AllgemeineHoehe = 23
        Me.tbArtikelanzahl.AllowDrop = True
        Me.tbArtikelanzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbArtikelanzahl.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbArtikelanzahl.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbArtikelanzahl.Location = New System.Drawing.Point(13, 211)
        Me.tbArtikelanzahl.LocationDesc = New System.Drawing.Point(0, 0)
        Me.tbArtikelanzahl.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.tbArtikelanzahl.Name = "tbArtikelanzahl"
        Me.tbArtikelanzahl.NotEmpty = True
        Me.tbArtikelanzahl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbArtikelanzahl.Size = New System.Drawing.Size(280, 23)
        Me.tbArtikelanzahl.TabIndex = 6
        Me.tbArtikelanzahl.TabStop = False
        Me.tbArtikelanzahl.TextKey = ""
        Me.tbArtikelanzahl.TextKeyDescription = "Anzahl:"
        Me.tbArtikelanzahl.TextUnit = ""
        Me.tbArtikelanzahl.Unit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.tbArtikelanzahl.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbArtikelanzahl.WidthDescription = 130
        Me.tbArtikelanzahl.ZeroIsAllowed = True
        '
        'tbVerpakungseinheit
        '
        Me.tbVerpakungseinheit.AbstandValue = 0
        Me.tbVerpakungseinheit.AllgemeineHoehe = 23
        Me.tbVerpakungseinheit.AllowDrop = True
        Me.tbVerpakungseinheit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbVerpakungseinheit.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbVerpakungseinheit.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbVerpakungseinheit.Location = New System.Drawing.Point(333, 211)
        Me.tbVerpakungseinheit.LocationDesc = New System.Drawing.Point(0, 0)
        Me.tbVerpakungseinheit.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.tbVerpakungseinheit.Name = "tbVerpakungseinheit"
        Me.tbVerpakungseinheit.NotEmpty = True
        Me.tbVerpakungseinheit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbVerpakungseinheit.Size = New System.Drawing.Size(230, 23)
        Me.tbVerpakungseinheit.TabIndex = 7
        Me.tbVerpakungseinheit.TabStop = False
        Me.tbVerpakungseinheit.TextKey = ""
        Me.tbVerpakungseinheit.TextKeyDescription = "Verpackungseinheit"
        Me.tbVerpakungseinheit.TextUnit = ""
        Me.tbVerpakungseinheit.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tbVerpakungseinheit.WidthDescription = 130
        Me.tbVerpakungseinheit.WidthUnit = 0
        Me.tbVerpakungseinheit.ZeroIsAllowed = True
        '
        'FrmArtikelHinzufuegen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(680, 284)
        Me.Controls.Add(Me.tbVerpakungseinheit)
        Me.Controls.Add(Me.lvArtikel)
        Me.Controls.Add(Me.tbArtikelanzahl)
        Me.Controls.Add(Me.upSuche)
        Me.Controls.Add(Me.upProduktgruppenfilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(700, 320)
        Me.Name = "FrmArtikelHinzufuegen"
        Me.ShowInTaskbar = True
        Me.ShowOkButton = True
        Me.ShowUebernehmenButton = True
        Me.Controls.SetChildIndex(Me.tbArtikelanzahl, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.lvArtikel, 0)
        Me.Controls.SetChildIndex(Me.tbVerpakungseinheit, 0)
        Me.Controls.SetChildIndex(Me.upSuche, 0)
        Me.Controls.SetChildIndex(Me.upProduktgruppenfilter, 0)
        Me.ResumeLayout(False)

    End Sub
End Class
