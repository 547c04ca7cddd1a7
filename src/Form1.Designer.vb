Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents UltraComboEditor2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lbl_groupe As System.Windows.Forms.Label
    Friend WithEvents cmb_colonneRecherche As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chk_recherche_meme_cell As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private WithEvents Gi As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txt_recherche As Infragistics.Win.UltraWinEditors.UltraTextEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lbl_groupe = New System.Windows.Forms.Label
        Me.UltraComboEditor2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cmb_colonneRecherche = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.chk_recherche_meme_cell = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Gi = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.txt_recherche = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_colonneRecherche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Gi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_recherche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_groupe
        '
        Me.lbl_groupe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_groupe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_groupe.Location = New System.Drawing.Point(6, 30)
        Me.lbl_groupe.Name = "lbl_groupe"
        Me.lbl_groupe.Size = New System.Drawing.Size(780, 20)
        Me.lbl_groupe.TabIndex = 4
        Me.lbl_groupe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltraComboEditor2
        '
        Me.UltraComboEditor2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraComboEditor2.Location = New System.Drawing.Point(788, 28)
        Me.UltraComboEditor2.Name = "UltraComboEditor2"
        Me.UltraComboEditor2.Size = New System.Drawing.Size(186, 21)
        Me.UltraComboEditor2.SyncWithCurrencyManager = False
        Me.UltraComboEditor2.TabIndex = 3
        Me.UltraComboEditor2.Visible = False
        '
        'cmb_colonneRecherche
        '
        Me.cmb_colonneRecherche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_colonneRecherche.Location = New System.Drawing.Point(788, 4)
        Me.cmb_colonneRecherche.Name = "cmb_colonneRecherche"
        Me.cmb_colonneRecherche.Size = New System.Drawing.Size(186, 21)
        Me.cmb_colonneRecherche.SyncWithCurrencyManager = False
        Me.cmb_colonneRecherche.TabIndex = 2
        '
        'chk_recherche_meme_cell
        '
        Me.chk_recherche_meme_cell.Checked = True
        Me.chk_recherche_meme_cell.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_recherche_meme_cell.Location = New System.Drawing.Point(478, 6)
        Me.chk_recherche_meme_cell.Name = "chk_recherche_meme_cell"
        Me.chk_recherche_meme_cell.Size = New System.Drawing.Size(308, 20)
        Me.chk_recherche_meme_cell.TabIndex = 1
        Me.chk_recherche_meme_cell.Text = "cacher juste pour que j'ai pas a modifier la recherche du generique form 2 "
        Me.chk_recherche_meme_cell.Visible = False
        '
        'Gi
        '
        Me.Gi.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.Gi.DisplayLayout.Appearance = Appearance17
        Me.Gi.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.Gi.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance13.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.Gi.DisplayLayout.GroupByBox.Appearance = Appearance13
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Gi.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.Gi.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Gi.DisplayLayout.GroupByBox.PromptAppearance = Appearance1
        Me.Gi.DisplayLayout.MaxColScrollRegions = 1
        Me.Gi.DisplayLayout.MaxRowScrollRegions = 1
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Gi.DisplayLayout.Override.ActiveCellAppearance = Appearance2
        Appearance14.BackColor = System.Drawing.SystemColors.Highlight
        Appearance14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Gi.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.Gi.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.Gi.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.Gi.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.Word
        Me.Gi.DisplayLayout.Override.CellAppearance = Appearance11
        Me.Gi.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.Gi.DisplayLayout.Override.CellPadding = 0
        Appearance26.BackColor = System.Drawing.SystemColors.Control
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.Gi.DisplayLayout.Override.GroupByRowAppearance = Appearance26
        Appearance25.TextHAlignAsString = "Left"
        Me.Gi.DisplayLayout.Override.HeaderAppearance = Appearance25
        Me.Gi.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.Gi.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.Gi.DisplayLayout.Override.RowAppearance = Appearance10
        Me.Gi.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Gi.DisplayLayout.Override.TemplateAddRowAppearance = Appearance23
        Me.Gi.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.Gi.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.Gi.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.Gi.Location = New System.Drawing.Point(4, 52)
        Me.Gi.Name = "Gi"
        Me.Gi.Size = New System.Drawing.Size(972, 566)
        Me.Gi.TabIndex = 4
        '
        'txt_recherche
        '
        Me.txt_recherche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_recherche.Location = New System.Drawing.Point(6, 4)
        Me.txt_recherche.Name = "txt_recherche"
        Me.txt_recherche.Size = New System.Drawing.Size(780, 21)
        Me.txt_recherche.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(978, 621)
        Me.Controls.Add(Me.txt_recherche)
        Me.Controls.Add(Me.Gi)
        Me.Controls.Add(Me.chk_recherche_meme_cell)
        Me.Controls.Add(Me.cmb_colonneRecherche)
        Me.Controls.Add(Me.UltraComboEditor2)
        Me.Controls.Add(Me.lbl_groupe)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(460, 300)
        Me.Name = "Form1"
        CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_colonneRecherche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Gi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_recherche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
