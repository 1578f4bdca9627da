Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraGridBand6 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        '
        'UltraGridSec
        '
        Appearance66.BackColor = System.Drawing.SystemColors.Window
        Appearance66.BorderColor = System.Drawing.Color.Silver
        Me.UltraGridSec.DisplayLayout.Override.RowAppearance = Appearance66
        Me.UltraGridSec.DisplayLayout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex
        Me.UltraGridSec.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraGridSec.DisplayLayout.Override.RowSelectorWidth = 26
        Me.UltraGridSec.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance67.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGridSec.DisplayLayout.Override.TemplateAddRowAppearance = Appearance67
        Me.UltraGridSec.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGridSec.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGridSec.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGridSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGridSec.Location = New System.Drawing.Point(2, 3)
        Me.UltraGridSec.Name = "UltraGridSec"
        Me.UltraGridSec.Size = New System.Drawing.Size(343, 498)
        Me.UltraGridSec.TabIndex = 9
        Me.UltraGridSec.Text = "UltraGrid3"
        '
        'UltraExplorerBarContainerControl2
        '
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.Panel2)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.UltraGridObs)
        Me.UltraExplorerBarContainerControl2.Controls.Add(Me.UltraGridCV)
        Me.UltraExplorerBarContainerControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExplorerBarContainerControl2.Name = "UltraExplorerBarContainerControl2"
        Me.UltraExplorerBarContainerControl2.Size = New System.Drawing.Size(347, 627)
        Me.UltraExplorerBarContainerControl2.TabIndex = 1
        Me.UltraExplorerBarContainerControl2.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.Button81)
        Me.Panel2.Controls.Add(Me.ButtonBack)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.Button20)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Location = New System.Drawing.Point(3, 528)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(341, 99)
        Me.Panel2.TabIndex = 11
        '
        'Button81
        '
        Me.Button81.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button81.Image = CType(resources.GetObject("Button81.Image"), System.Drawing.Image)
        Me.Button81.Location = New System.Drawing.Point(179, 41)
        Me.Button81.Name = "Button81"
        Me.Button81.Size = New System.Drawing.Size(57, 53)
        Me.Button81.TabIndex = 15
        Me.Button81.UseVisualStyleBackColor = True
        '
        'ButtonBack
        '
        Me.ButtonBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonBack.Image = CType(resources.GetObject("ButtonBack.Image"), System.Drawing.Image)
        Me.ButtonBack.Location = New System.Drawing.Point(120, 41)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(57, 53)
        Me.ButtonBack.TabIndex = 14
        Me.ButtonBack.UseVisualStyleBackColor = True
        Me.ButtonBack.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(259, 41)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(79, 53)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'Button20
        '
        Me.Button20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button20.Image = CType(resources.GetObject("Button20.Image"), System.Drawing.Image)
        Me.Button20.Location = New System.Drawing.Point(2, 41)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(57, 53)
        Me.Button20.TabIndex = 11
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.Location = New System.Drawing.Point(61, 41)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(57, 53)
        Me.Button5.TabIndex = 10
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'UltraGridObs
        '
        Me.UltraGridObs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance63.BackColor = System.Drawing.Color.Transparent
        Appearance63.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Appearance63.TextHAlignAsString = "Center"
        Appearance63.TextVAlignAsString = "Middle"
        Me.UltraGridObs.DisplayLayout.Appearance = Appearance63
        Me.UltraGridObs.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridBand6.CardSettings.AutoFit = True
        UltraGridBand6.CardSettings.ShowCaption = False
        Me.UltraGridObs.DisplayLayout.BandsSerializer.Add(UltraGridBand6)
        Me.UltraGridObs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance59.FontData.SizeInPoints = 11.0!
        Appearance59.TextHAlignAsString = "Left"
        Me.UltraGridObs.DisplayLayout.CaptionAppearance = Appearance59
        Me.UltraGridObs.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraGridObs.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Transparent
        Appearance64.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance64.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance64.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance64.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridObs.DisplayLayout.GroupByBox.Appearance = Appearance64
        Appearance65.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridObs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance65
        Me.UltraGridObs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGridObs.DisplayLayout.GroupByBox.Hidden = True
        Appearance61.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance61.BackColor2 = System.Drawing.SystemColors.Control
        Appearance61.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance61.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridObs.DisplayLayout.GroupByBox.PromptAppearance = Appearance61
        Me.UltraGridObs.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridObs.DisplayLayout.MaxRowScrollRegions = 1
        Appearance74.ForeColor = System.Drawing.Color.Black
        Me.UltraGridObs.DisplayLayout.Override.ActiveCellAppearance = Appearance74
        Appearance69.BackColor = System.Drawing.Color.Transparent
        Appearance69.ForeColor = System.Drawing.Color.Black
        Me.UltraGridObs.DisplayLayout.Override.ActiveRowAppearance = Appearance69
        Me.UltraGridObs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGridObs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGridObs.DisplayLayout.Override.CardAreaAppearance = Appearance71
        Appearance73.BackColor = System.Drawing.Color.Red
        Me.UltraGridObs.DisplayLayout.Override.CardCaptionAppearance = Appearance73
        Appearance68.BorderColor = System.Drawing.Color.Silver
        Appearance68.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGridObs.DisplayLayout.Override.CellAppearance = Appearance68
        Me.UltraGridObs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGridObs.DisplayLayout.Override.CellPadding = 0
        Appearance70.BackColor = System.Drawing.SystemColors.Control
        Appearance70.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance70.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance70.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridObs.DisplayLayout.Override.GroupByRowAppearance = Appearance70
        Appearance72.TextHAlignAsString = "Left"
        Me.UltraGridObs.DisplayLayout.Override.HeaderAppearance = Appearance72
        Me.UltraGridObs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGridObs.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance82.BackColor = System.Drawing.SystemColors.Window
        Appearance82.BorderColor = System.Drawing.Color.Silver
        Me.UltraGridObs.DisplayLayout.Override.RowAppearance = Appearance82
        Me.UltraGridObs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance77.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGridObs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance77
        Me.UltraGridObs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGridObs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGridObs.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGridObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraGridObs.Location = New System.Drawing.Point(0, 0)
        Me.UltraGridObs.Name = "UltraGridObs"
        Me.UltraGridObs.Size = New System.Drawing.Size(349, 531)
        Me.UltraGridObs.TabIndex = 6
        Me.UltraGridObs.Visible = False
        '
        'UltraGridCV
        '
        Me.UltraGridCV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance75.BackColor = System.Drawing.Color.Transparent
        Appearance75.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGridCV.DisplayLayout.Appearance = Appearance75
        Me.UltraGridCV.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.UltraGridCV.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGridCV.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance76.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance76.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance76.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance76.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridCV.DisplayLayout.GroupByBox.Appearance = Appearance76
        Appearance89.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridCV.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance89
        Me.UltraGridCV.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGridCV.DisplayLayout.GroupByBox.Hidden = True
        Appearance86.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance86.BackColor2 = System.Drawing.SystemColors.Control
        Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance86.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridCV.DisplayLayout.GroupByBox.PromptAppearance = Appearance86
        Me.UltraGridCV.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridCV.DisplayLayout.MaxRowScrollRegions = 1
        Appearance83.BackColor = System.Drawing.SystemColors.Window
        Appearance83.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGridCV.DisplayLayout.Override.ActiveCellAppearance = Appearance83
        Appearance84.BackColor = System.Drawing.SystemColors.Highlight
        Appearance84.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGridCV.DisplayLayout.Override.ActiveRowAppearance = Appearance84
        Me.UltraGridCV.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGridCV.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance88.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGridCV.DisplayLayout.Override.CardAreaAppearance = Appearance88
        Appearance87.BorderColor = System.Drawing.Color.Silver
        Appearance87.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGridCV.DisplayLayout.Override.CellAppearance = Appearance87
        Me.UltraGridCV.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGridCV.DisplayLayout.Override.CellPadding = 0
        Appearance85.BackColor = System.Drawing.SystemColors.Control
        Appearance85.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance85.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance85.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance85.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridCV.DisplayLayout.Override.GroupByRowAppearance = Appearance85
        Appearance80.TextHAlignAsString = "Left"
        Me.UltraGridCV.DisplayLayout.Override.HeaderAppearance = Appearance80
        Me.UltraGridCV.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGridCV.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance81.BackColor = System.Drawing.SystemColors.Window
        Appearance81.BorderColor = System.Drawing.Color.Silver
        Me.UltraGridCV.DisplayLayout.Override.RowAppearance = Appearance81
        Me.UltraGridCV.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraGridCV.DisplayLayout.Override.TemplateAddRowAppearance = Appearance26
        Me.UltraGridCV.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGridCV.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGridCV.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGridCV.Location = New System.Drawing.Point(1, 3)
        Me.UltraGridCV.Name = "UltraGridCV"
        Me.UltraGridCV.Size = New System.Drawing.Size(349, 531)
        Me.UltraGridCV.TabIndex = 10
        Me.UltraGridCV.Text = "UltraGrid8"
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.Button66)
        Me.UltraTabPageControl8.Controls.Add(Me.GroupBox2)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonInclination)
        Me.UltraTabPageControl8.Controls.Add(Me.LabelB1)
        Me.UltraTabPageControl8.Controls.Add(Me.LabelB2)
        Me.UltraTabPageControl8.Controls.Add(Me.ProgressBarB2)
        Me.UltraTabPageControl8.Controls.Add(Me.ProgressBarB1)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonMiniLite)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonViewPhotos)
        Me.UltraTabPageControl8.Controls.Add(Me.UltraTextEditorNeigung)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonLaser)
        Me.UltraTabPageControl8.Controls.Add(Me.Button16)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonRecord)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonPause)
        Me.UltraTabPageControl8.Controls.Add(Me.Button15)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonStop)
        Me.UltraTabPageControl8.Controls.Add(Me.Button14)
        Me.UltraTabPageControl8.Controls.Add(Me.Button13)
        Me.UltraTabPageControl8.Controls.Add(Me.Button12)
        Me.UltraTabPageControl8.Controls.Add(Me.Button11)
        Me.UltraTabPageControl8.Controls.Add(Me.Button10)
        Me.UltraTabPageControl8.Controls.Add(Me.Button9)
        Me.UltraTabPageControl8.Controls.Add(Me.Button8)
        Me.UltraTabPageControl8.Controls.Add(Me.Button7)
        Me.UltraTabPageControl8.Controls.Add(Me.Button6)
        Me.UltraTabPageControl8.Controls.Add(Me.Button4)
        Me.UltraTabPageControl8.Controls.Add(Me.picLiveVideo)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonViewVideos)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonVTGToggle)
        Me.UltraTabPageControl8.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl8.Controls.Add(Me.PictureBoxLMF)
        Me.UltraTabPageControl8.Controls.Add(Me.ButtonLMF)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(1, VK_UP)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(655, 623)
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Button80)
        Me.Panel1.Controls.Add(Me.Button28)
        Me.Panel1.Controls.Add(Me.Button79)
        Me.Panel1.Controls.Add(Me.Button78)
        Me.Panel1.Controls.Add(Me.Button69)
        Me.Panel1.Location = New System.Drawing.Point(226, 574)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(261, 49)
        Me.Panel1.TabIndex = 41
        Me.Panel1.Visible = False
        '
        'Button80
        '
        Me.Button80.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button80.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button80.Image = CType(resources.GetObject("Button80.Image"), System.Drawing.Image)
        Me.Button80.Location = New System.Drawing.Point(191, 4)
        Me.Button80.Name = "Button80"
        Me.Button80.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button80.TabIndex = 32
        Me.Button80.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button28.Image = CType(resources.GetObject("Button28.Image"), System.Drawing.Image)
        Me.Button28.Location = New System.Drawing.Point(144, 4)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button28.TabIndex = 31
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button79
        '
        Me.Button79.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button79.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button79.Location = New System.Drawing.Point(97, 4)
        Me.Button79.Name = "Button79"
        Me.Button79.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button79.TabIndex = 30
        Me.Button79.Text = "0"
        Me.Button79.UseVisualStyleBackColor = True
        '
        'Button78
        '
        Me.Button78.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button78.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button78.Location = New System.Drawing.Point(50, 4)
        Me.Button78.Name = "Button78"
        Me.Button78.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button78.TabIndex = 29
        Me.Button78.Text = "J-"
        Me.Button78.UseVisualStyleBackColor = True
        '
        'Button69
        '
        Me.Button69.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button69.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button69.Location = New System.Drawing.Point(3, 4)
        Me.Button69.Name = "Button69"
        Me.Button69.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button69.TabIndex = 28
        Me.Button69.Text = "J+"
        Me.Button69.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Button34)
        Me.GroupBox2.Controls.Add(Me.UltraTextEditor2)
        Me.GroupBox2.Controls.Add(Me.Button31)
        Me.GroupBox2.Controls.Add(Me.Button30)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 569)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 52)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "OSD"
        '
        'Button34
        '
        Me.Button34.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button34.Location = New System.Drawing.Point(66, 10)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button34.TabIndex = 27
        Me.Button34.Text = "0.00"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'UltraTextEditor2
        '
        Me.UltraTextEditor2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance78.BackColor = System.Drawing.Color.Transparent
        Me.UltraTextEditor2.Appearance = Appearance78
        Me.UltraTextEditor2.BackColor = System.Drawing.Color.Transparent
        Me.UltraTextEditor2.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.UltraTextEditor2.Location = New System.Drawing.Point(10, 19)
        Me.UltraTextEditor2.MaxLength = 50
        Me.UltraTextEditor2.Name = "UltraTextEditor2"
        Me.UltraTextEditor2.NullText = "   -------   "
        Me.UltraTextEditor2.Size = New System.Drawing.Size(49, 24)
        Me.UltraTextEditor2.TabIndex = 10
        Me.UltraTextEditor2.Text = "0.00"
        '
        'Button31
        '
        Me.Button31.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button31.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button31.Image = CType(resources.GetObject("Button31.Image"), System.Drawing.Image)
        Me.Button31.Location = New System.Drawing.Point(170, 10)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(45, 39)
        Me.Button31.TabIndex = 25
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button30.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button30.Image = CType(resources.GetObject("Button30.Image"), System.Drawing.Image)
        Me.Button30.Location = New System.Drawing.Point(119, 10)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.Button30.TabIndex = 24
        Me.Button30.UseVisualStyleBackColor = True
        '
        'ButtonInclination
        '
        Me.ButtonInclination.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonInclination.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonInclination.Image = CType(resources.GetObject("ButtonInclination.Image"), System.Drawing.Image)
        Me.ButtonInclination.Location = New System.Drawing.Point(394, 578)
        Me.ButtonInclination.Name = "ButtonInclination"
        Me.ButtonInclination.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonInclination.TabIndex = 30
        Me.ButtonInclination.UseVisualStyleBackColor = True
        '
        'LabelB1
        '
        Me.LabelB1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelB1.AutoSize = True
        Me.LabelB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelB1.Location = New System.Drawing.Point(279, 582)
        Me.LabelB1.Name = "LabelB1"
        Me.LabelB1.Size = New System.Drawing.Size(14, 15)
        Me.LabelB1.TabIndex = 39
        Me.LabelB1.Text = "L"
        Me.LabelB1.Visible = False
        '
        'LabelB2
        '
        Me.LabelB2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelB2.AutoSize = True
        Me.LabelB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelB2.Location = New System.Drawing.Point(315, 582)
        Me.LabelB2.Name = "LabelB2"
        Me.LabelB2.Size = New System.Drawing.Size(16, 15)
        Me.LabelB2.TabIndex = VK_DOWN
        Me.LabelB2.Text = "R"
        Me.LabelB2.Visible = False
        '
        'ProgressBarB2
        '
        Me.ProgressBarB2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarB2.Location = New System.Drawing.Point(313, 602)
        Me.ProgressBarB2.Maximum = 5
        Me.ProgressBarB2.Name = "ProgressBarB2"
        Me.ProgressBarB2.Size = New System.Drawing.Size(29, 15)
        Me.ProgressBarB2.TabIndex = VK_UP
        Me.ProgressBarB2.Visible = False
        '
        'ProgressBarB1
        '
        Me.ProgressBarB1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarB1.Location = New System.Drawing.Point(277, 602)
        Me.ProgressBarB1.Maximum = 5
        Me.ProgressBarB1.Name = "ProgressBarB1"
        Me.ProgressBarB1.Size = New System.Drawing.Size(29, 15)
        Me.ProgressBarB1.TabIndex = 37
        Me.ProgressBarB1.Visible = False
        '
        'ButtonMiniLite
        '
        Me.ButtonMiniLite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonMiniLite.Image = CType(resources.GetObject("ButtonMiniLite.Image"), System.Drawing.Image)
        Me.ButtonMiniLite.Location = New System.Drawing.Point(230, 578)
        Me.ButtonMiniLite.Name = "ButtonMiniLite"
        Me.ButtonMiniLite.Size = New System.Drawing.Size(45, VK_DOWN)
        Me.ButtonMiniLite.TabIndex = 14
        Me.ButtonMiniLite.UseVisualStyleBackColor = True
        Me.ButtonMiniLite.Visible = False
        '
        'ButtonViewPhotos
        '
        Me.ButtonViewPhotos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonViewPhotos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonViewPhotos.Image = CType(resources.GetObject("ButtonViewPhotos.Image"), System.Drawing.Image)
        Me.ButtonViewPhotos.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonViewPhotos.Location = New System.Drawing.Point(243, 578)
        Me.ButtonViewPhotos.Name = "ButtonViewPhotos"
        Me.ButtonViewPhotos.Size = New System.Drawing.Size(59, VK_DOWN)
        Me.ButtonViewPhotos.TabIndex = 35
        Me.ButtonViewPhotos.Text = "Photos"
        Me.ButtonViewPhotos.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonViewPhotos.UseVisualStyleBackColor = True
        Me.ButtonViewPhotos.Visible = False
        '
        'ButtonLMF
        '
        Me.ButtonLMF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLMF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonLMF.Image = CType(resources.GetObject("ButtonLMF.Image"), System.Drawing.Image)
        Me.ButtonLMF.Location = New System.Drawing.Point(449, 578)
        Me.ButtonLMF.Name = "ButtonLMF"
        Me.ButtonLMF.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonLMF.TabIndex = 33
        Me.ButtonLMF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonLMF.UseVisualStyleBackColor = True
        Me.ButtonLMF.Visible = False
        '
        'Button66
        '
        Me.Button66.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button66.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button66.Image = CType(resources.GetObject("Button66.Image"), System.Drawing.Image)
        Me.Button66.Location = New System.Drawing.Point(445, 571)
        Me.Button66.Name = "Button66"
        Me.Button66.Size = New System.Drawing.Size(45, 21)
        Me.Button66.TabIndex = 32
        Me.Button66.UseVisualStyleBackColor = True
        '
        'UltraTextEditorNeigung
        '
        Me.UltraTextEditorNeigung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance79.BackColor = System.Drawing.Color.Transparent
        Me.UltraTextEditorNeigung.Appearance = Appearance79
        Me.UltraTextEditorNeigung.BackColor = System.Drawing.Color.Transparent
        Me.UltraTextEditorNeigung.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.UltraTextEditorNeigung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraTextEditorNeigung.Location = New System.Drawing.Point(445, 594)
        Me.UltraTextEditorNeigung.MaxLength = 50
        Me.UltraTextEditorNeigung.Name = "UltraTextEditorNeigung"
        Me.UltraTextEditorNeigung.NullText = "   -------   "
        Me.UltraTextEditorNeigung.Size = New System.Drawing.Size(45, 21)
        Me.UltraTextEditorNeigung.TabIndex = 28
        Me.UltraTextEditorNeigung.Text = "0.00"
        Me.UltraTextEditorNeigung.WordWrap = False
        '
        'ButtonLaser
        '
        Me.ButtonLaser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLaser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonLaser.Image = CType(resources.GetObject("ButtonLaser.Image"), System.Drawing.Image)
        Me.ButtonLaser.Location = New System.Drawing.Point(344, 578)
        Me.ButtonLaser.Name = "ButtonLaser"
        Me.ButtonLaser.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonLaser.TabIndex = 28
        Me.ButtonLaser.UseVisualStyleBackColor = True
        Me.ButtonLaser.Visible = False
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Location = New System.Drawing.Point(70, 128)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(60, 60)
        Me.Button16.TabIndex = 23
        Me.Button16.Text = "10"
        Me.Button16.UseVisualStyleBackColor = True
        Me.Button16.Visible = False
        '
        'ButtonRecord
        '
        Me.ButtonRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRecord.Image = CType(resources.GetObject("ButtonRecord.Image"), System.Drawing.Image)
        Me.ButtonRecord.Location = New System.Drawing.Point(cJoystickQueryTime, 578)
        Me.ButtonRecord.Name = "ButtonRecord"
        Me.ButtonRecord.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonRecord.TabIndex = 4
        Me.ButtonRecord.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonRecord.UseVisualStyleBackColor = True
        Me.ButtonRecord.Visible = False
        '
        'ButtonPause
        '
        Me.ButtonPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPause.Image = CType(resources.GetObject("ButtonPause.Image"), System.Drawing.Image)
        Me.ButtonPause.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonPause.Location = New System.Drawing.Point(602, 578)
        Me.ButtonPause.Name = "ButtonPause"
        Me.ButtonPause.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonPause.TabIndex = 2
        Me.ButtonPause.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonPause.UseVisualStyleBackColor = True
        Me.ButtonPause.Visible = False
        '
        'Button15
        '
        Me.Button15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Location = New System.Drawing.Point(13, 278)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 60)
        Me.Button15.TabIndex = 22
        Me.Button15.Text = "9"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Visible = False
        '
        'ButtonStop
        '
        Me.ButtonStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonStop.Image = CType(resources.GetObject("ButtonStop.Image"), System.Drawing.Image)
        Me.ButtonStop.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonStop.Location = New System.Drawing.Point(551, 578)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(50, VK_DOWN)
        Me.ButtonStop.TabIndex = 3
        Me.ButtonStop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonStop.UseVisualStyleBackColor = True
        Me.ButtonStop.Visible = False
        '
        'Button14
        '
        Me.Button14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(70, 438)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(60, 60)
        Me.Button14.TabIndex = 21
        Me.Button14.Text = "8"
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Visible = False
        '
        'Button13
        '
        Me.Button13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Location = New System.Drawing.Point(136, 487)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(60, 60)
        Me.Button13.TabIndex = 20
        Me.Button13.Text = "7"
        Me.Button13.UseVisualStyleBackColor = True
        Me.Button13.Visible = False
        '
        'Button12
        '
        Me.Button12.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Location = New System.Drawing.Point(298, 494)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(60, 60)
        Me.Button12.TabIndex = 19
        Me.Button12.Text = "6"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Button12.Visible = False
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Location = New System.Drawing.Point(458, 485)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(60, 60)
        Me.Button11.TabIndex = 18
        Me.Button11.Text = "5"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Visible = False
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(534, 428)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(60, 60)
        Me.Button10.TabIndex = 17
        Me.Button10.Text = "4"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Visible = False
        '
        'Button9
        '
        Me.Button9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Location = New System.Drawing.Point(584, 278)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(60, 60)
        Me.Button9.TabIndex = 16
        Me.Button9.Text = "3"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Location = New System.Drawing.Point(534, 128)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(60, 60)
        Me.Button8.TabIndex = 15
        Me.Button8.Text = "2"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(458, 47)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(60, 60)
        Me.Button7.TabIndex = 14
        Me.Button7.Text = "1"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button6
        '
        Me.Button6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(298, 14)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(60, 60)
        Me.Button6.TabIndex = 13
        Me.Button6.Text = "12"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(136, 47)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(60, 60)
        Me.Button4.TabIndex = 12
        Me.Button4.Text = "11"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'picLiveVideo
        '
        Me.picLiveVideo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLiveVideo.BackColor = System.Drawing.Color.Transparent
        Me.picLiveVideo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLiveVideo.Location = New System.Drawing.Point(0, 3)
        Me.picLiveVideo.Name = "picLiveVideo"
        Me.picLiveVideo.Size = New System.Drawing.Size(652, 565)
        Me.picLiveVideo.TabIndex = 5
        Me.picLiveVideo.TabStop = False
        '
        'PictureBoxLMF
        '
        Me.PictureBoxLMF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxLMF.Location = New System.Drawing.Point(367, 572)
        Me.PictureBoxLMF.Name = "PictureBoxLMF"
        Me.PictureBoxLMF.Size = New System.Drawing.Size(60, 49)
        Me.PictureBoxLMF.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    End Sub

End Class
