Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab42 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance205 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab43 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance206 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab44 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance207 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance215 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance211 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance221 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance222 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab18 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance223 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab19 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance224 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab20 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance225 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab21 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance226 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        '
        'UltraCombo1
        '
        Appearance72.BackColor = System.Drawing.SystemColors.Highlight
        Appearance72.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraCombo1.DisplayLayout.Override.ActiveRowAppearance = Appearance72
        Me.UltraCombo1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraCombo1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance68.BackColor = System.Drawing.SystemColors.Window
        Me.UltraCombo1.DisplayLayout.Override.CardAreaAppearance = Appearance68
        Appearance69.BorderColor = System.Drawing.Color.Silver
        Appearance69.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraCombo1.DisplayLayout.Override.CellAppearance = Appearance69
        Me.UltraCombo1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraCombo1.DisplayLayout.Override.CellPadding = 0
        Appearance70.BackColor = System.Drawing.SystemColors.Control
        Appearance70.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance70.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance70.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraCombo1.DisplayLayout.Override.GroupByRowAppearance = Appearance70
        Appearance56.TextHAlignAsString = "Left"
        Me.UltraCombo1.DisplayLayout.Override.HeaderAppearance = Appearance56
        Me.UltraCombo1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraCombo1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance55.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UltraCombo1.DisplayLayout.Override.RowAlternateAppearance = Appearance55
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Appearance51.BorderColor = System.Drawing.Color.Silver
        Me.UltraCombo1.DisplayLayout.Override.RowAppearance = Appearance51
        Me.UltraCombo1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance54.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraCombo1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance54
        Me.UltraCombo1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraCombo1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraCombo1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraCombo1.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.UltraCombo1.DropDownWidth = 100
        Me.UltraCombo1.Enabled = False
        Me.UltraCombo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraCombo1.Location = New System.Drawing.Point(4, 6)
        Me.UltraCombo1.MaxDropDownItems = 30
        Me.UltraCombo1.Name = "UltraCombo1"
        Me.UltraCombo1.Size = New System.Drawing.Size(647, 52)
        Me.UltraCombo1.TabIndex = 7
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox3)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox2)
        Me.UltraTabPageControl1.Controls.Add(Me.UltraGroupBox1)
        Me.UltraTabPageControl1.Controls.Add(Me.ButtonOpenProgamFolder)
        Me.UltraTabPageControl1.Controls.Add(Me.Button3)
        Me.UltraTabPageControl1.Controls.Add(Me.Button2)
        Me.UltraTabPageControl1.Controls.Add(Me.Button1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(1008, 662)
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox3.Controls.Add(Me.ButtonPRename)
        Me.UltraGroupBox3.Controls.Add(Me.ButtonPDelete)
        Me.UltraGroupBox3.Controls.Add(Me.LabelPStatus)
        Me.UltraGroupBox3.Controls.Add(Me.UltraTabControl2)
        Me.UltraGroupBox3.Controls.Add(Me.ButtonPStatus)
        Me.UltraGroupBox3.Controls.Add(Me.Label42)
        Me.UltraGroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGroupBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UltraGroupBox3.Location = New System.Drawing.Point(344, 5)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(652, 654)
        Me.UltraGroupBox3.TabIndex = 10
        Me.UltraGroupBox3.Text = "Project Information"
        Me.UltraGroupBox3.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'ButtonPRename
        '
        Me.ButtonPRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPRename.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPRename.Image = CType(resources.GetObject("ButtonPRename.Image"), System.Drawing.Image)
        Me.ButtonPRename.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonPRename.Location = New System.Drawing.Point(286, 600)
        Me.ButtonPRename.Name = "ButtonPRename"
        Me.ButtonPRename.Size = New System.Drawing.Size(134, 48)
        Me.ButtonPRename.TabIndex = 24
        Me.ButtonPRename.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonPRename.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonPRename.UseVisualStyleBackColor = True
        Me.ButtonPRename.Visible = False
        '
        'ButtonPDelete
        '
        Me.ButtonPDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPDelete.Image = CType(resources.GetObject("ButtonPDelete.Image"), System.Drawing.Image)
        Me.ButtonPDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonPDelete.Location = New System.Drawing.Point(6, 600)
        Me.ButtonPDelete.Name = "ButtonPDelete"
        Me.ButtonPDelete.Size = New System.Drawing.Size(134, 48)
        Me.ButtonPDelete.TabIndex = 23
        Me.ButtonPDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonPDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonPDelete.UseVisualStyleBackColor = True
        Me.ButtonPDelete.Visible = False
        '
        'LabelPStatus
        '
        Me.LabelPStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelPStatus.AutoSize = True
        Me.LabelPStatus.BackColor = System.Drawing.Color.Transparent
        Me.LabelPStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPStatus.ForeColor = System.Drawing.Color.Black
        Me.LabelPStatus.Location = New System.Drawing.Point(10, 547)
        Me.LabelPStatus.Name = "LabelPStatus"
        Me.LabelPStatus.Size = New System.Drawing.Size(0, 16)
        Me.LabelPStatus.TabIndex = 17
        Me.LabelPStatus.Visible = False
        '
        'UltraTabControl2
        '
        Me.UltraTabControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance50.BackColor = System.Drawing.Color.Transparent
        Me.UltraTabControl2.Appearance = Appearance50
        Me.UltraTabControl2.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl6)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl12)
        Me.UltraTabControl2.Controls.Add(Me.UltraTabPageControl17)
        Me.UltraTabControl2.ImageSize = New System.Drawing.Size(32, 32)
        Me.UltraTabControl2.Location = New System.Drawing.Point(6, 30)
        Me.UltraTabControl2.Name = "UltraTabControl2"
        Me.UltraTabControl2.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.UltraTabControl2.Size = New System.Drawing.Size(640, 511)
        Me.UltraTabControl2.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.UltraTabControl2.TabIndex = 22
        Appearance205.Image = resources.GetObject("Appearance205.Image")
        Appearance205.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance205.ImageVAlign = Infragistics.Win.VAlign.Top
        UltraTab42.Appearance = Appearance205
        UltraTab42.Key = "PS"
        UltraTab42.TabPage = Me.UltraTabPageControl17
        UltraTab42.Text = "Project Settings"
        Appearance206.Image = resources.GetObject("Appearance206.Image")
        Appearance206.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance206.ImageVAlign = Infragistics.Win.VAlign.Top
        UltraTab43.Appearance = Appearance206
        UltraTab43.Key = "CL"
        UltraTab43.TabPage = Me.UltraTabPageControl12
        UltraTab43.Text = "Client"
        Appearance207.Image = resources.GetObject("Appearance207.Image")
        Appearance207.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance207.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance207.TextHAlignAsString = "Center"
        UltraTab44.Appearance = Appearance207
        UltraTab44.Key = "CONT"
        UltraTab44.TabPage = Me.UltraTabPageControl6
        UltraTab44.Text = "Contractor"
        Me.UltraTabControl2.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab42, UltraTab43, UltraTab44})
        Me.UltraTabControl2.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(638, 453)
        '
        'ButtonPStatus
        '
        Me.ButtonPStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPStatus.Image = CType(resources.GetObject("ButtonPStatus.Image"), System.Drawing.Image)
        Me.ButtonPStatus.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonPStatus.Location = New System.Drawing.Point(146, 600)
        Me.ButtonPStatus.Name = "ButtonPStatus"
        Me.ButtonPStatus.Size = New System.Drawing.Size(134, 48)
        Me.ButtonPStatus.TabIndex = 15
        Me.ButtonPStatus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonPStatus.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonPStatus.UseVisualStyleBackColor = True
        Me.ButtonPStatus.Visible = False
        '
        'Label42
        '
        Me.Label42.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(39, 606)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(0, 16)
        Me.Label42.TabIndex = 18
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox2.Controls.Add(Me.UltraGrid1)
        Me.UltraGroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGroupBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UltraGroupBox2.Location = New System.Drawing.Point(6, 92)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(332, 567)
        Me.UltraGroupBox2.TabIndex = 9
        Me.UltraGroupBox2.Text = "Open existing Project"
        Me.UltraGroupBox2.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'UltraGrid1
        '
        Me.UltraGrid1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance215.BackColor = System.Drawing.Color.Transparent
        Appearance215.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGrid1.DisplayLayout.Appearance = Appearance215
        Me.UltraGrid1.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.UltraGrid1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.UltraGrid1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Appearance40.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance40.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.GroupByBox.Appearance = Appearance40
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance35
        Me.UltraGrid1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.UltraGrid1.DisplayLayout.GroupByBox.Hidden = True
        Appearance47.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance47.BackColor2 = System.Drawing.SystemColors.Control
        Appearance47.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance47.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGrid1.DisplayLayout.GroupByBox.PromptAppearance = Appearance47
        Me.UltraGrid1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance58.BackColor = System.Drawing.SystemColors.Window
        Appearance58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGrid1.DisplayLayout.Override.ActiveCellAppearance = Appearance58
        Appearance46.BackColor = System.Drawing.SystemColors.Highlight
        Appearance46.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGrid1.DisplayLayout.Override.ActiveRowAppearance = Appearance46
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGrid1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.CardAreaAppearance = Appearance71
        Appearance49.BorderColor = System.Drawing.Color.Silver
        Appearance49.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGrid1.DisplayLayout.Override.CellAppearance = Appearance49
        Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.UltraGrid1.DisplayLayout.Override.CellPadding = 0
        Appearance52.BackColor = System.Drawing.SystemColors.Control
        Appearance52.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance52.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance52.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance52.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGrid1.DisplayLayout.Override.GroupByRowAppearance = Appearance52
        Appearance53.TextHAlignAsString = "Left"
        Me.UltraGrid1.DisplayLayout.Override.HeaderAppearance = Appearance53
        Me.UltraGrid1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance211.BackColor = System.Drawing.SystemColors.Window
        Appearance211.BorderColor = System.Drawing.Color.Silver
        Me.UltraGrid1.DisplayLayout.Override.RowAppearance = Appearance211
        Me.UltraGrid1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance57.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGrid1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance57
        Me.UltraGrid1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGrid1.Location = New System.Drawing.Point(6, 26)
        Me.UltraGrid1.Name = "UltraGrid1"
        Me.UltraGrid1.Size = New System.Drawing.Size(320, 535)
        Me.UltraGrid1.TabIndex = 3
        Me.UltraGrid1.Text = "Projects"
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.Button26)
        Me.UltraGroupBox1.Controls.Add(Me.Button56)
        Me.UltraGroupBox1.Controls.Add(Me.TextBox1)
        Me.UltraGroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGroupBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UltraGroupBox1.Location = New System.Drawing.Point(6, 5)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(332, 81)
        Me.UltraGroupBox1.TabIndex = 8
        Me.UltraGroupBox1.Text = "Create a new Project"
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'Button26
        '
        Me.Button26.Image = CType(resources.GetObject("Button26.Image"), System.Drawing.Image)
        Me.Button26.Location = New System.Drawing.Point(178, 36)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(34, 33)
        Me.Button26.TabIndex = 4
        Me.Button26.UseVisualStyleBackColor = True
        Me.Button26.Visible = False
        '
        'Button56
        '
        Me.Button56.Image = CType(resources.GetObject("Button56.Image"), System.Drawing.Image)
        Me.Button56.Location = New System.Drawing.Point(241, 19)
        Me.Button56.Name = "Button56"
        Me.Button56.Size = New System.Drawing.Size(67, 44)
        Me.Button56.TabIndex = 3
        Me.Button56.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(6, 42)
        Me.TextBox1.MaxLength = 47
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(166, 21)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "- Type Project Name here -"
        Me.TextBox1.Visible = False
        '
        'ButtonOpenProgamFolder
        '
        Me.ButtonOpenProgamFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOpenProgamFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOpenProgamFolder.Image = CType(resources.GetObject("ButtonOpenProgamFolder.Image"), System.Drawing.Image)
        Me.ButtonOpenProgamFolder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonOpenProgamFolder.Location = New System.Drawing.Point(658, 5)
        Me.ButtonOpenProgamFolder.Name = "ButtonOpenProgamFolder"
        Me.ButtonOpenProgamFolder.Size = New System.Drawing.Size(90, 68)
        Me.ButtonOpenProgamFolder.TabIndex = 13
        Me.ButtonOpenProgamFolder.Text = "Program Folder"
        Me.ButtonOpenProgamFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonOpenProgamFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ButtonOpenProgamFolder.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button3.Location = New System.Drawing.Point(754, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(81, 68)
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "Project Folder"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.Location = New System.Drawing.Point(841, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 68)
        Me.Button2.TabIndex = 17
        Me.Button2.Text = "Burn"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.Location = New System.Drawing.Point(919, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 68)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Report"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.SplitContainer1)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(1008, 662)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraExplorerBar1)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraTabControl3)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 662)
        Me.SplitContainer1.SplitterDistance = 349
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 10
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.AnimationSpeed = Infragistics.Win.UltraWinExplorerBar.AnimationSpeed.Medium
        Appearance65.BackColor = System.Drawing.Color.Transparent
        Me.UltraExplorerBar1.Appearance = Appearance65
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl1)
        Me.UltraExplorerBar1.Controls.Add(Me.UltraExplorerBarContainerControl2)
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        UltraExplorerBarGroup3.Container = Me.UltraExplorerBarContainerControl1
        UltraExplorerBarGroup3.Key = "S"
        Appearance221.Image = resources.GetObject("Appearance221.Image")
        UltraExplorerBarGroup3.Settings.AppearancesSmall.HeaderAppearance = Appearance221
        UltraExplorerBarGroup3.Settings.HeaderButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        UltraExplorerBarGroup3.Settings.HeaderVisible = Infragistics.Win.DefaultableBoolean.[True]
        UltraExplorerBarGroup3.Text = ""
        UltraExplorerBarGroup4.Container = Me.UltraExplorerBarContainerControl2
        UltraExplorerBarGroup4.Key = "AO"
        UltraExplorerBarGroup4.Text = "Add Observation"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup3, UltraExplorerBarGroup4})
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.NavigationMaxGroupHeaders = 0
        Me.UltraExplorerBar1.NavigationOverflowButtonAreaVisible = False
        Me.UltraExplorerBar1.ShowDefaultContextMenu = False
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(349, 662)
        Me.UltraExplorerBar1.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.OutlookNavigationPane
        Me.UltraExplorerBar1.TabIndex = 0
        Me.UltraExplorerBar1.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'UltraTabControl3
        '
        Appearance222.BackColor = System.Drawing.Color.Transparent
        Appearance222.ForeColor = System.Drawing.Color.Black
        Me.UltraTabControl3.Appearance = Appearance222
        Me.UltraTabControl3.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl8)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl9)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl3.Controls.Add(Me.UltraTabPageControl7)
        Me.UltraTabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraTabControl3.ImageSize = New System.Drawing.Size(32, 32)
        Me.UltraTabControl3.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabControl3.Name = "UltraTabControl3"
        Me.UltraTabControl3.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.UltraTabControl3.Size = New System.Drawing.Size(657, 662)
        Me.UltraTabControl3.TabIndex = 10
        Me.UltraTabControl3.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit
        Appearance223.Image = resources.GetObject("Appearance223.Image")
        Appearance223.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance223.ImageVAlign = Infragistics.Win.VAlign.Middle
        UltraTab18.Appearance = Appearance223
        UltraTab18.Key = "TabVideo"
        UltraTab18.TabPage = Me.UltraTabPageControl8
        UltraTab18.Text = ""
        Appearance224.Image = resources.GetObject("Appearance224.Image")
        Appearance224.ImageHAlign = Infragistics.Win.HAlign.Center
        UltraTab19.Appearance = Appearance224
        UltraTab19.Key = "TabData"
        UltraTab19.TabPage = Me.UltraTabPageControl9
        UltraTab19.Text = ""
        Appearance225.Image = resources.GetObject("Appearance225.Image")
        Appearance225.ImageHAlign = Infragistics.Win.HAlign.Center
        UltraTab20.Appearance = Appearance225
        UltraTab20.Key = "Printing"
        UltraTab20.TabPage = Me.UltraTabPageControl7
        UltraTab20.Text = ""
        Appearance226.Image = resources.GetObject("Appearance226.Image")
        Appearance226.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance226.ImageVAlign = Infragistics.Win.VAlign.Middle
        UltraTab21.Appearance = Appearance226
        UltraTab21.Key = "TabSettings"
        UltraTab21.TabPage = Me.UltraTabPageControl4
        UltraTab21.Text = ""
        Me.UltraTabControl3.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab18, UltraTab19, UltraTab20, UltraTab21})
        Me.UltraTabControl3.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(655, 623)
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(1008, 662)
        '
        'UltraTabPageControl11
        '
        Me.UltraTabPageControl11.Controls.Add(Me.Button57)
        Me.UltraTabPageControl11.Controls.Add(Me.Button50)
        Me.UltraTabPageControl11.Controls.Add(Me.cboComports)
        Me.UltraTabPageControl11.Controls.Add(Me.Button49)
        Me.UltraTabPageControl11.Controls.Add(Me.UltraGroupBox7)
        Me.UltraTabPageControl11.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Size = New System.Drawing.Size(1008, 662)
        '
        'Button57
        '
        Me.Button57.Location = New System.Drawing.Point(35, 171)
        Me.Button57.Name = "Button57"
        Me.Button57.Size = New System.Drawing.Size(238, 39)
        Me.Button57.TabIndex = 20
        Me.Button57.Text = "Bericht"
        Me.Button57.UseVisualStyleBackColor = True
        '
        'Button50
        '
        Me.Button50.Location = New System.Drawing.Point(176, 106)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(97, 39)
        Me.Button50.TabIndex = 19
        Me.Button50.Text = "Schliessen"
        Me.Button50.UseVisualStyleBackColor = True
        '
        'cboComports
        '
        Me.cboComports.FormattingEnabled = True
        Me.cboComports.Location = New System.Drawing.Point(35, 58)
        Me.cboComports.Name = "cboComports"
        Me.cboComports.Size = New System.Drawing.Size(238, 24)
        Me.cboComports.TabIndex = 18
        '
        'Button49
        '
        Me.Button49.Location = New System.Drawing.Point(35, 106)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(100, 39)
        Me.Button49.TabIndex = 17
        Me.Button49.Text = "Start"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'UltraGroupBox7
        '
        Me.UltraGroupBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox7.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.Center
        Me.UltraGroupBox7.Controls.Add(Me.ListBox1)
        Me.UltraGroupBox7.Controls.Add(Me.ZedGraphControlPressure)
        Me.UltraGroupBox7.Controls.Add(Me.LabelFixSat)
        Me.UltraGroupBox7.Controls.Add(Me.Label31)
        Me.UltraGroupBox7.Controls.Add(Me.LabelLotLat)
        Me.UltraGroupBox7.Controls.Add(Me.GPSFixSat)
        Me.UltraGroupBox7.Controls.Add(Me.Label44)
        Me.UltraGroupBox7.Controls.Add(Me.LabelGPSY)
        Me.UltraGroupBox7.Controls.Add(Me.PictureBox3)
        Me.UltraGroupBox7.Controls.Add(Me.LabelGPSX)
        Me.UltraGroupBox7.Controls.Add(Me.PictureBox10)
        Me.UltraGroupBox7.Controls.Add(Me.Dist2)
        Me.UltraGroupBox7.Controls.Add(Me.Dist1)
        Me.UltraGroupBox7.Controls.Add(Me.Druck2)
        Me.UltraGroupBox7.Controls.Add(Me.Panel11)
        Me.UltraGroupBox7.Controls.Add(Me.Druck1)
        Me.UltraGroupBox7.Controls.Add(Me.Label43)
        Me.UltraGroupBox7.Controls.Add(Me.Label30)
        Me.UltraGroupBox7.Controls.Add(Me.Label32)
        Me.UltraGroupBox7.Controls.Add(Me.Label35)
        Me.UltraGroupBox7.Controls.Add(Me.Label36)
        Me.UltraGroupBox7.Controls.Add(Me.Label37)
        Me.UltraGroupBox7.Location = New System.Drawing.Point(347, 6)
        Me.UltraGroupBox7.Name = "UltraGroupBox7"
        Me.UltraGroupBox7.Size = New System.Drawing.Size(650, 653)
        Me.UltraGroupBox7.TabIndex = 1
        Me.UltraGroupBox7.Text = "Graphische Darstellung des Spüldrucks"
        Me.UltraGroupBox7.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(37, 359)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(582, 276)
        Me.ListBox1.TabIndex = 32
        '
        'ZedGraphControlPressure
        '
        Me.ZedGraphControlPressure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZedGraphControlPressure.Location = New System.Drawing.Point(37, 34)
        Me.ZedGraphControlPressure.Margin = New System.Windows.Forms.Padding(4)
        Me.ZedGraphControlPressure.Name = "ZedGraphControlPressure"
        Me.ZedGraphControlPressure.ScrollGrace = 0.0R
        Me.ZedGraphControlPressure.ScrollMaxX = 0.0R
        Me.ZedGraphControlPressure.ScrollMaxY = 0.0R
        Me.ZedGraphControlPressure.ScrollMaxY2 = 0.0R
        Me.ZedGraphControlPressure.ScrollMinX = 0.0R
        Me.ZedGraphControlPressure.ScrollMinY = 0.0R
        Me.ZedGraphControlPressure.ScrollMinY2 = 0.0R
        Me.ZedGraphControlPressure.Size = New System.Drawing.Size(589, 226)
        Me.ZedGraphControlPressure.TabIndex = 31
        '
        'LabelFixSat
        '
        Me.LabelFixSat.AutoSize = True
        Me.LabelFixSat.BackColor = System.Drawing.Color.Transparent
        Me.LabelFixSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFixSat.Location = New System.Drawing.Point(263, 476)
        Me.LabelFixSat.Name = "LabelFixSat"
        Me.LabelFixSat.Size = New System.Drawing.Size(93, 20)
        Me.LabelFixSat.TabIndex = 30
        Me.LabelFixSat.Text = "LabelFixSat"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(254, 375)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(0, 15)
        Me.Label31.TabIndex = 13
        '
        'LabelLotLat
        '
        Me.LabelLotLat.AutoSize = True
        Me.LabelLotLat.BackColor = System.Drawing.Color.Transparent
        Me.LabelLotLat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLotLat.Location = New System.Drawing.Point(263, 445)
        Me.LabelLotLat.Name = "LabelLotLat"
        Me.LabelLotLat.Size = New System.Drawing.Size(94, 20)
        Me.LabelLotLat.TabIndex = 29
        Me.LabelLotLat.Text = "LabelLotLat"
        '
        'GPSFixSat
        '
        Me.GPSFixSat.AutoSize = True
        Me.GPSFixSat.BackColor = System.Drawing.Color.Transparent
        Me.GPSFixSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSFixSat.Location = New System.Drawing.Point(89, 474)
        Me.GPSFixSat.Name = "GPSFixSat"
        Me.GPSFixSat.Size = New System.Drawing.Size(112, 20)
        Me.GPSFixSat.TabIndex = 28
        Me.GPSFixSat.Text = "GPS Fix Sat:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(89, 442)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(113, 20)
        Me.Label44.TabIndex = 27
        Me.Label44.Text = "GPS Lot Lat:"
        '
        'LabelGPSY
        '
        Me.LabelGPSY.AutoSize = True
        Me.LabelGPSY.BackColor = System.Drawing.Color.Transparent
        Me.LabelGPSY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGPSY.Location = New System.Drawing.Point(263, 413)
        Me.LabelGPSY.Name = "LabelGPSY"
        Me.LabelGPSY.Size = New System.Drawing.Size(93, 20)
        Me.LabelGPSY.TabIndex = 26
        Me.LabelGPSY.Text = "LabelGPSY"
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(587, 295)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 9
        Me.PictureBox3.TabStop = False
        '
        'LabelGPSX
        '
        Me.LabelGPSX.AutoSize = True
        Me.LabelGPSX.BackColor = System.Drawing.Color.Transparent
        Me.LabelGPSX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGPSX.Location = New System.Drawing.Point(263, 381)
        Me.LabelGPSX.Name = "LabelGPSX"
        Me.LabelGPSX.Size = New System.Drawing.Size(93, 20)
        Me.LabelGPSX.TabIndex = 25
        Me.LabelGPSX.Text = "LabelGPSX"
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(37, 294)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 8
        Me.PictureBox10.TabStop = False
    End Sub

End Class
