<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cytevik_visualdatasource
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents g1 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents b1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cp1 As Infragistics.Win.UltraWinEditors.UltraColorPicker
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.g1 = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.b1 = New Infragistics.Win.Misc.UltraButton
        Me.cp1 = New Infragistics.Win.UltraWinEditors.UltraColorPicker
        CType(Me.g1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cp1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'g1
        '
        Me.g1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.g1.DisplayLayout.Appearance = Appearance1
        Me.g1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.g1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Appearance2.BackColor2 = System.Drawing.SystemColors.ActiveCaptionText
        Appearance2.BorderColor = System.Drawing.SystemColors.Highlight
        Me.g1.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.g1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.g1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.g1.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.g1.DisplayLayout.MaxColScrollRegions = 1
        Me.g1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.g1.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.g1.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.g1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.g1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.g1.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.g1.DisplayLayout.Override.CellAppearance = Appearance8
        Me.g1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.g1.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.g1.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.g1.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.g1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.g1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.g1.DisplayLayout.Override.RowAppearance = Appearance11
        Me.g1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.g1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.g1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.g1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.g1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.g1.Location = New System.Drawing.Point(2, 32)
        Me.g1.Name = "g1"
        Me.g1.Size = New System.Drawing.Size(844, 408)
        Me.g1.TabIndex = 0
        Me.g1.Text = "UltraGrid1"
        Me.g1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'b1
        '
        Me.b1.Location = New System.Drawing.Point(4, 4)
        Me.b1.Name = "b1"
        Me.b1.Size = New System.Drawing.Size(140, 21)
        Me.b1.TabIndex = 1
        Me.b1.Text = "imprimer"
        Me.b1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.b1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cp1
        '
        Me.cp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cp1.Location = New System.Drawing.Point(528, 120)
        Me.cp1.Name = "cp1"
        Me.cp1.Size = New System.Drawing.Size(154, 20)
        Me.cp1.TabIndex = 2
        Me.cp1.Text = "Control"
        Me.cp1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.cp1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.cp1.Visible = False
        '
        'cytevik_visualdatasource
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(848, 438)
        Me.Controls.Add(Me.cp1)
        Me.Controls.Add(Me.b1)
        Me.Controls.Add(Me.g1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "cytevik_visualdatasource"
        Me.Text = "Form1"
        CType(Me.g1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
