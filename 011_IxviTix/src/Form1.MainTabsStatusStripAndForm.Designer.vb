Partial Class Form1
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        '
        'Dist2
        '
        Dist2.AutoSize = True
        Dist2.BackColor = System.Drawing.Color.Transparent
        Dist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Dist2.Location = New System.Drawing.Point(263, 604)
        Dist2.Name = "Dist2"
        Dist2.Size = New System.Drawing.Size(46, 20)
        Dist2.TabIndex = 24
        Dist2.Text = "Dist2"
        '
        'Dist1
        '
        Dist1.AutoSize = True
        Dist1.BackColor = System.Drawing.Color.Transparent
        Dist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Dist1.Location = New System.Drawing.Point(263, 572)
        Dist1.Name = "Dist1"
        Dist1.Size = New System.Drawing.Size(46, 20)
        Dist1.TabIndex = 23
        Dist1.Text = "Dist1"
        '
        'Druck2
        '
        Druck2.AutoSize = True
        Druck2.BackColor = System.Drawing.Color.Transparent
        Druck2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Druck2.Location = New System.Drawing.Point(263, 540)
        Druck2.Name = "Druck2"
        Druck2.Size = New System.Drawing.Size(60, 20)
        Druck2.TabIndex = 22
        Druck2.Text = "Druck2"
        '
        'Panel11
        '
        Panel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Panel11.BackColor = System.Drawing.Color.Transparent
        Panel11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Panel11.Location = New System.Drawing.Point(VK_D, 302)
        Panel11.Name = "Panel11"
        Panel11.Size = New System.Drawing.Size(521, 17)
        Panel11.TabIndex = 5
        '
        'Druck1
        '
        Druck1.AutoSize = True
        Druck1.BackColor = System.Drawing.Color.Transparent
        Druck1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Druck1.Location = New System.Drawing.Point(263, 508)
        Druck1.Name = "Druck1"
        Druck1.Size = New System.Drawing.Size(60, 20)
        Druck1.TabIndex = 21
        Druck1.Text = "Druck1"
        '
        'Label43
        '
        Label43.AutoSize = True
        Label43.BackColor = System.Drawing.Color.Transparent
        Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label43.Location = New System.Drawing.Point(89, 538)
        Label43.Name = "Label43"
        Label43.Size = New System.Drawing.Size(129, 20)
        Label43.TabIndex = 20
        Label43.Text = "Druck (2) [bar]:"
        '
        'Label30
        '
        Label30.AutoSize = True
        Label30.BackColor = System.Drawing.Color.Transparent
        Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label30.Location = New System.Drawing.Point(89, 378)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(89, 20)
        Label30.TabIndex = 12
        Label30.Text = "GPS X [°]:"
        '
        'Label32
        '
        Label32.AutoSize = True
        Label32.BackColor = System.Drawing.Color.Transparent
        Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label32.Location = New System.Drawing.Point(89, 410)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(89, 20)
        Label32.TabIndex = 13
        Label32.Text = "GPS Y [°]:"
        '
        'Label35
        '
        Label35.AutoSize = True
        Label35.BackColor = System.Drawing.Color.Transparent
        Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label35.Location = New System.Drawing.Point(89, 570)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(139, 20)
        Label35.TabIndex = 14
        Label35.Text = "Distanz Tag [m]:"
        '
        'Label36
        '
        Label36.AutoSize = True
        Label36.BackColor = System.Drawing.Color.Transparent
        Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label36.Location = New System.Drawing.Point(89, 506)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(129, 20)
        Label36.TabIndex = 15
        Label36.Text = "Druck (1) [bar]:"
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.BackColor = System.Drawing.Color.Transparent
        Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label37.Location = New System.Drawing.Point(89, 602)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(134, 20)
        Label37.TabIndex = 16
        Label37.Text = "Distanz rel. [m]:"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(1008, 662)
        '
        'ButtonJ17
        '
        Me.ButtonJ17.BackColor = System.Drawing.Color.Red
        Me.ButtonJ17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ17.Location = New System.Drawing.Point(10, 34)
        Me.ButtonJ17.Name = "ButtonJ17"
        Me.ButtonJ17.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ17.TabIndex = 53
        Me.ButtonJ17.Text = "J17"
        Me.ButtonJ17.UseVisualStyleBackColor = False
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance84.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance84.TextHAlignAsString = "Center"
        Appearance84.TextVAlignAsString = "Bottom"
        Me.UltraTabControl1.Appearance = Appearance84
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl10)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl11)
        Me.UltraTabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraTabControl1.ImageSize = New System.Drawing.Size(48, 48)
        Me.UltraTabControl1.InterTabSpacing = New Infragistics.Win.DefaultableInteger(1)
        Me.UltraTabControl1.Location = New System.Drawing.Point(0, 46)
        Me.UltraTabControl1.MaxTabWidth = 100
        Me.UltraTabControl1.MaxVisibleTabRows = 5
        Me.UltraTabControl1.MinTabWidth = 80
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.NavigationStyle = Infragistics.Win.UltraWinTabControl.NavigationStyle.Hidden
        Me.UltraTabControl1.ScaleImages = Infragistics.Win.ScaleImage.Always
        Me.UltraTabControl1.ScrollButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.ShowButtonSeparators = True
        Me.UltraTabControl1.ShowPartialTabs = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraTabControl1.ShowTabListButton = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraTabControl1.Size = New System.Drawing.Size(1008, 662)
        Me.UltraTabControl1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VS2008Ribbon
        Me.UltraTabControl1.TabButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.UltraTabControl1.TabIndex = 0
        '
        'UltraTab8
        '
        Appearance85.Image = CType(resources.GetObject("Appearance228.Image"), Object)
        Appearance85.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance85.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance85.TextHAlignAsString = "Center"
        Appearance85.TextVAlignAsString = "Middle"
        UltraTab8.Appearance = Appearance85
        UltraTab8.Key = "Project"
        UltraTab8.TabPage = Me.UltraTabPageControl1
        UltraTab8.Text = ""
        '
        'UltraTab1
        '
        Appearance87.Image = CType(resources.GetObject("Appearance229.Image"), Object)
        Appearance87.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance87.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance87.TextHAlignAsString = "Center"
        Appearance87.TextVAlignAsString = "Middle"
        UltraTab1.Appearance = Appearance87
        UltraTab1.Key = "Video"
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = ""
        UltraTab1.Visible = False
        '
        'UltraTab9
        '
        Appearance88.Image = CType(resources.GetObject("Appearance230.Image"), Object)
        UltraTab9.Appearance = Appearance88
        UltraTab9.Key = "Help"
        UltraTab9.TabPage = Me.UltraTabPageControl10
        UltraTab9.Text = ""
        '
        'UltraTab11
        '
        Appearance90.Image = CType(resources.GetObject("Appearance231.Image"), Object)
        UltraTab11.Appearance = Appearance90
        UltraTab11.Key = "Clean"
        UltraTab11.TabPage = Me.UltraTabPageControl11
        UltraTab11.Text = ""
        UltraTab11.Visible = False
        '
        'UltraTab10
        '
        Appearance89.Image = CType(resources.GetObject("Appearance232.Image"), Object)
        Appearance89.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance89.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance89.TextHAlignAsString = "Center"
        Appearance89.TextVAlignAsString = "Middle"
        UltraTab10.Appearance = Appearance89
        UltraTab10.Key = "Exit"
        UltraTab10.TabPage = Me.UltraTabPageControl3
        UltraTab10.Text = ""
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab8, UltraTab1, UltraTab9, UltraTab11, UltraTab10})
        Me.UltraTabControl1.TabSize = New System.Drawing.Size(VK_DOWN, VK_DOWN)
        Me.UltraTabControl1.TabsPerRow = 5
        Me.UltraTabControl1.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.UltraTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1008, 662)
        '
        'Form1_Fill_Panel
        '
        Me.Form1_Fill_Panel.BackColor = System.Drawing.Color.AliceBlue
        Me.Form1_Fill_Panel.Controls.Add(Me.Button68)
        Me.Form1_Fill_Panel.Controls.Add(Me.Button67)
        Me.Form1_Fill_Panel.Controls.Add(Me.Panel4)
        Me.Form1_Fill_Panel.Controls.Add(Me.Button48)
        Me.Form1_Fill_Panel.Controls.Add(Me.LabelDebug)
        Me.Form1_Fill_Panel.Controls.Add(Me.LabelTRL)
        Me.Form1_Fill_Panel.Controls.Add(Me.UltraTabControl1)
        Me.Form1_Fill_Panel.Controls.Add(Me.LabelObsText)
        Me.Form1_Fill_Panel.Controls.Add(Me.Button42)
        Me.Form1_Fill_Panel.Controls.Add(Me.Button36)
        Me.Form1_Fill_Panel.Controls.Add(Me.ButtonVideo)
        Me.Form1_Fill_Panel.Controls.Add(Me.ButtonProject)
        Me.Form1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Form1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Form1_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Form1_Fill_Panel.Name = "Form1_Fill_Panel"
        Me.Form1_Fill_Panel.Size = New System.Drawing.Size(1008, 708)
        Me.Form1_Fill_Panel.TabIndex = 0
        '
        'Button68
        '
        Me.Button68.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button68.Image = CType(resources.GetObject("Button68.Image"), System.Drawing.Image)
        Me.Button68.Location = New System.Drawing.Point(968, 6)
        Me.Button68.Name = "Button68"
        Me.Button68.Size = New System.Drawing.Size(37, 37)
        Me.Button68.TabIndex = 14
        Me.Button68.UseVisualStyleBackColor = True
        Me.Button68.Visible = False
        '
        'Button67
        '
        Me.Button67.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button67.Image = CType(resources.GetObject("Button67.Image"), System.Drawing.Image)
        Me.Button67.Location = New System.Drawing.Point(931, 6)
        Me.Button67.Name = "Button67"
        Me.Button67.Size = New System.Drawing.Size(37, 37)
        Me.Button67.TabIndex = 13
        Me.Button67.UseVisualStyleBackColor = True
        Me.Button67.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Location = New System.Drawing.Point(344, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(586, 41)
        Me.Panel4.TabIndex = 12
        Me.Panel4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "-"
        '
        'Button48
        '
        Me.Button48.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button48.Location = New System.Drawing.Point(936, 2)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(69, 43)
        Me.Button48.TabIndex = 11
        Me.Button48.Text = "Video initialisieren"
        Me.Button48.UseVisualStyleBackColor = True
        '
        'LabelDebug
        '
        Me.LabelDebug.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDebug.AutoSize = True
        Me.LabelDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDebug.Location = New System.Drawing.Point(505, 9)
        Me.LabelDebug.Name = "LabelDebug"
        Me.LabelDebug.Size = New System.Drawing.Size(75, 25)
        Me.LabelDebug.TabIndex = 10
        Me.LabelDebug.Text = "Debug"
        Me.LabelDebug.Visible = False
        '
        'LabelTRL
        '
        Me.LabelTRL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTRL.AutoSize = True
        Me.LabelTRL.Location = New System.Drawing.Point(633, 32)
        Me.LabelTRL.Name = "LabelTRL"
        Me.LabelTRL.Size = New System.Drawing.Size(112, 13)
        Me.LabelTRL.TabIndex = 9
        Me.LabelTRL.Text = "Time restricted license"
        Me.LabelTRL.Visible = False
        '
        'LabelObsText
        '
        Me.LabelObsText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelObsText.AutoSize = True
        Me.LabelObsText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelObsText.Location = New System.Drawing.Point(345, 8)
        Me.LabelObsText.Name = "LabelObsText"
        Me.LabelObsText.Size = New System.Drawing.Size(0, 16)
        Me.LabelObsText.TabIndex = 5
        '
        'Button42
        '
        Me.Button42.Image = CType(resources.GetObject("Button42.Image"), System.Drawing.Image)
        Me.Button42.Location = New System.Drawing.Point(210, 2)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(60, 45)
        Me.Button42.TabIndex = 4
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Image = CType(resources.GetObject("Button36.Image"), System.Drawing.Image)
        Me.Button36.Location = New System.Drawing.Point(142, 2)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(60, 45)
        Me.Button36.TabIndex = 3
        Me.Button36.UseVisualStyleBackColor = True
        '
        'ButtonVideo
        '
        Me.ButtonVideo.Image = CType(resources.GetObject("ButtonVideo.Image"), System.Drawing.Image)
        Me.ButtonVideo.Location = New System.Drawing.Point(74, 2)
        Me.ButtonVideo.Name = "ButtonVideo"
        Me.ButtonVideo.Size = New System.Drawing.Size(60, 45)
        Me.ButtonVideo.TabIndex = 2
        Me.ButtonVideo.UseVisualStyleBackColor = True
        Me.ButtonVideo.Visible = False
        '
        'ButtonProject
        '
        Me.ButtonProject.Image = CType(resources.GetObject("ButtonProject.Image"), System.Drawing.Image)
        Me.ButtonProject.Location = New System.Drawing.Point(6, 2)
        Me.ButtonProject.Name = "ButtonProject"
        Me.ButtonProject.Size = New System.Drawing.Size(60, 45)
        Me.ButtonProject.TabIndex = 1
        Me.ButtonProject.UseVisualStyleBackColor = True
        '
        '_Form1_Toolbars_Dock_Area_Left
        '
        Me._Form1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Form1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Form1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Form1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Form1_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._Form1_Toolbars_Dock_Area_Left.Name = "_Form1_Toolbars_Dock_Area_Left"
        Me._Form1_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 708)
        '
        '_Form1_Toolbars_Dock_Area_Right
        '
        Me._Form1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Form1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Form1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Form1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Form1_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1008, 0)
        Me._Form1_Toolbars_Dock_Area_Right.Name = "_Form1_Toolbars_Dock_Area_Right"
        Me._Form1_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 708)
        '
        '_Form1_Toolbars_Dock_Area_Top
        '
        Me._Form1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Form1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Form1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Form1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Form1_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._Form1_Toolbars_Dock_Area_Top.Name = "_Form1_Toolbars_Dock_Area_Top"
        Me._Form1_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1008, 0)
        '
        '_Form1_Toolbars_Dock_Area_Bottom
        '
        Me._Form1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Form1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Form1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Form1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Form1_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 708)
        Me._Form1_Toolbars_Dock_Area_Bottom.Name = "_Form1_Toolbars_Dock_Area_Bottom"
        Me._Form1_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1008, 0)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 708)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 5
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DoubleClickEnabled = True
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.en, Me.dk, Me.ge, Me.es, Me.fr, Me.it, Me.be, Me.nl, Me.no, Me.jp, Me.pt, Me.ptbr, Me.dech, Me.se, Me.us, Me.fi, Me.pl, Me.sl, Me.tr, Me.ro, Me.rs, Me.hr, Me.ru})
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.ShowDropDownArrow = False
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(4, 20)
        '
        'en
        '
        Me.en.Image = CType(resources.GetObject("en.Image"), System.Drawing.Image)
        Me.en.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.en.Name = "en"
        Me.en.Size = New System.Drawing.Size(205, 22)
        Me.en.Text = "British English"
        '
        'dk
        '
        Me.dk.Image = CType(resources.GetObject("dk.Image"), System.Drawing.Image)
        Me.dk.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.dk.Name = "dk"
        Me.dk.Size = New System.Drawing.Size(205, 22)
        Me.dk.Text = "Danish"
        '
        'ge
        '
        Me.ge.Image = CType(resources.GetObject("ge.Image"), System.Drawing.Image)
        Me.ge.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ge.Name = "ge"
        Me.ge.Size = New System.Drawing.Size(205, 22)
        Me.ge.Text = "Deutsch"
        '
        'es
        '
        Me.es.Image = CType(resources.GetObject("es.Image"), System.Drawing.Image)
        Me.es.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.es.Name = "es"
        Me.es.Size = New System.Drawing.Size(205, 22)
        Me.es.Text = "Español"
        '
        'fr
        '
        Me.fr.Image = CType(resources.GetObject("fr.Image"), System.Drawing.Image)
        Me.fr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.fr.Name = "fr"
        Me.fr.Size = New System.Drawing.Size(205, 22)
        Me.fr.Text = "Français"
        '
        'it
        '
        Me.it.Image = CType(resources.GetObject("it.Image"), System.Drawing.Image)
        Me.it.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.it.Name = "it"
        Me.it.Size = New System.Drawing.Size(205, 22)
        Me.it.Text = "Italiano"
        '
        'be
        '
        Me.be.Image = CType(resources.GetObject("be.Image"), System.Drawing.Image)
        Me.be.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.be.Name = "be"
        Me.be.Size = New System.Drawing.Size(205, 22)
        Me.be.Text = "Koninkrijk België"
        '
        'nl
        '
        Me.nl.Image = CType(resources.GetObject("nl.Image"), System.Drawing.Image)
        Me.nl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.nl.Name = "nl"
        Me.nl.Size = New System.Drawing.Size(205, 22)
        Me.nl.Text = "Nederlands"
        '
        'no
        '
        Me.no.Image = CType(resources.GetObject("no.Image"), System.Drawing.Image)
        Me.no.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.no.Name = "no"
        Me.no.Size = New System.Drawing.Size(205, 22)
        Me.no.Text = "Norsk"
        '
        'jp
        '
        Me.jp.Image = CType(resources.GetObject("jp.Image"), System.Drawing.Image)
        Me.jp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.jp.Name = "jp"
        Me.jp.Size = New System.Drawing.Size(205, 22)
        Me.jp.Text = "日本"
        '
        'pt
        '
        Me.pt.Image = CType(resources.GetObject("pt.Image"), System.Drawing.Image)
        Me.pt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.pt.Name = "pt"
        Me.pt.Size = New System.Drawing.Size(205, 22)
        Me.pt.Text = "Português (Portugal)"
        '
        'ptbr
        '
        Me.ptbr.Image = CType(resources.GetObject("ptbr.Image"), System.Drawing.Image)
        Me.ptbr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ptbr.Name = "ptbr"
        Me.ptbr.Size = New System.Drawing.Size(205, 22)
        Me.ptbr.Text = "Português (Brazil)"
        '
        'dech
        '
        Me.dech.Image = CType(resources.GetObject("dech.Image"), System.Drawing.Image)
        Me.dech.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.dech.Name = "dech"
        Me.dech.Size = New System.Drawing.Size(205, 22)
        Me.dech.Text = "Schweiz (Deutsch)"
        '
        'se
        '
        Me.se.Image = CType(resources.GetObject("se.Image"), System.Drawing.Image)
        Me.se.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.se.Name = "se"
        Me.se.Size = New System.Drawing.Size(205, 22)
        Me.se.Text = "Svenska"
        '
        'us
        '
        Me.us.Image = CType(resources.GetObject("us.Image"), System.Drawing.Image)
        Me.us.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.us.Name = "us"
        Me.us.Size = New System.Drawing.Size(205, 22)
        Me.us.Text = "USA"
        '
        'fi
        '
        Me.fi.Image = CType(resources.GetObject("fi.Image"), System.Drawing.Image)
        Me.fi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.fi.Name = "fi"
        Me.fi.Size = New System.Drawing.Size(205, 22)
        Me.fi.Text = "Suomi"
        '
        'pl
        '
        Me.pl.Image = CType(resources.GetObject("pl.Image"), System.Drawing.Image)
        Me.pl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.pl.Name = "pl"
        Me.pl.Size = New System.Drawing.Size(205, 22)
        Me.pl.Text = "Język polski"
        '
        'sl
        '
        Me.sl.Image = CType(resources.GetObject("sl.Image"), System.Drawing.Image)
        Me.sl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.sl.Name = "sl"
        Me.sl.Size = New System.Drawing.Size(205, 22)
        Me.sl.Text = "Slovenščina"
        '
        'tr
        '
        Me.tr.Image = CType(resources.GetObject("tr.Image"), System.Drawing.Image)
        Me.tr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tr.Name = "tr"
        Me.tr.Size = New System.Drawing.Size(205, 22)
        Me.tr.Text = "Türk"
        '
        'ro
        '
        Me.ro.Image = CType(resources.GetObject("ro.Image"), System.Drawing.Image)
        Me.ro.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ro.Name = "ro"
        Me.ro.Size = New System.Drawing.Size(205, 22)
        Me.ro.Text = "Român"
        '
        'rs
        '
        Me.rs.Image = CType(resources.GetObject("rs.Image"), System.Drawing.Image)
        Me.rs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.rs.Name = "rs"
        Me.rs.Size = New System.Drawing.Size(205, 22)
        Me.rs.Text = "српски"
        '
        'hr
        '
        Me.hr.Image = CType(resources.GetObject("hr.Image"), System.Drawing.Image)
        Me.hr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.hr.Name = "hr"
        Me.hr.Size = New System.Drawing.Size(205, 22)
        Me.hr.Text = "Hrvatski"
        '
        'ru
        '
        Me.ru.Image = CType(resources.GetObject("ru.Image"), System.Drawing.Image)
        Me.ru.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ru.Name = "ru"
        Me.ru.Size = New System.Drawing.Size(205, 22)
        Me.ru.Text = "Pусский"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(48, 17)
        Me.ToolStripStatusLabel1.Text = "Status"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(144, 17)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel3"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "GAR.png")
        Me.ImageList1.Images.SetKeyName(1, "GAL.png")
        Me.ImageList1.Images.SetKeyName(2, "RAL.png")
        Me.ImageList1.Images.SetKeyName(3, "STOP.png")
        Me.ImageList1.Images.SetKeyName(4, "Germany_16.png")
        Me.ImageList1.Images.SetKeyName(5, "United_Kingdom_16.png")
        Me.ImageList1.Images.SetKeyName(6, "United_States_16.png")
        Me.ImageList1.Images.SetKeyName(7, "Noruega_16.png")
        Me.ImageList1.Images.SetKeyName(8, "Spain_16.png")
        Me.ImageList1.Images.SetKeyName(9, "China_16.png")
        Me.ImageList1.Images.SetKeyName(10, "Austria_16.png")
        Me.ImageList1.Images.SetKeyName(11, "Italy_16.png")
        Me.ImageList1.Images.SetKeyName(12, "France_16.png")
        Me.ImageList1.Images.SetKeyName(13, "Belgium_16.png")
        Me.ImageList1.Images.SetKeyName(14, "Nederland_16.png")
        Me.ImageList1.Images.SetKeyName(15, "Excl.png")
        Me.ImageList1.Images.SetKeyName(16, "GC.png")
        Me.ImageList1.Images.SetKeyName(17, "Movie.png")
        Me.ImageList1.Images.SetKeyName(18, "Camera.png")
        Me.ImageList1.Images.SetKeyName(19, "LightRed.png")
        Me.ImageList1.Images.SetKeyName(20, "LightGreen.png")
        Me.ImageList1.Images.SetKeyName(21, "Japan_16.png")
        Me.ImageList1.Images.SetKeyName(22, "Sweden_16.png")
        Me.ImageList1.Images.SetKeyName(23, "Italy_16.png")
        Me.ImageList1.Images.SetKeyName(24, "France_16.png")
        Me.ImageList1.Images.SetKeyName(25, "Denmark_16.png")
        Me.ImageList1.Images.SetKeyName(26, "Portugal_16.png")
        Me.ImageList1.Images.SetKeyName(27, "Brazil_16.png")
        Me.ImageList1.Images.SetKeyName(28, "Switzerland_16.png")
        Me.ImageList1.Images.SetKeyName(29, "LightG.png")
        Me.ImageList1.Images.SetKeyName(30, "LightGR.png")
        Me.ImageList1.Images.SetKeyName(31, "LightRR.png")
        Me.ImageList1.Images.SetKeyName(32, "Blue Arrow Right.png")
        Me.ImageList1.Images.SetKeyName(33, "Blue Arrow Left.png")
        Me.ImageList1.Images.SetKeyName(34, "Blue Arrow Down.png")
        Me.ImageList1.Images.SetKeyName(35, "Blue Arrow Up.png")
        Me.ImageList1.Images.SetKeyName(36, "Finland_16.png")
        Me.ImageList1.Images.SetKeyName(37, "Poland_16.png")
        Me.ImageList1.Images.SetKeyName(VK_UP, "Slovenia_16.png")
        Me.ImageList1.Images.SetKeyName(39, "Turkey_16.png")
        Me.ImageList1.Images.SetKeyName(VK_DOWN, "Romania_16.png")
        Me.ImageList1.Images.SetKeyName(41, "Serbia_16.png")
        Me.ImageList1.Images.SetKeyName(42, "Croatia_16.png")
        Me.ImageList1.Images.SetKeyName(43, "Russia_16.png")
        '
        'TimerOSD
        '
        Me.TimerOSD.Enabled = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Camera48.png")
        Me.ImageList2.Images.SetKeyName(1, "Circle Green 48 h p8.png")
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 10000
        '
        'UltraActivityIndicator1
        '
        Me.UltraActivityIndicator1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraActivityIndicator1.AnimationSpeed = 10
        Me.UltraActivityIndicator1.CausesValidation = True
        Me.UltraActivityIndicator1.Location = New System.Drawing.Point(927, 711)
        Me.UltraActivityIndicator1.MarqueeAnimationStyle = Infragistics.Win.UltraActivityIndicator.MarqueeAnimationStyle.Bounce
        Me.UltraActivityIndicator1.Name = "UltraActivityIndicator1"
        Me.UltraActivityIndicator1.Size = New System.Drawing.Size(59, 15)
        Me.UltraActivityIndicator1.TabIndex = 11
        Me.UltraActivityIndicator1.TabStop = True
        '
        'Timer4
        '
        Me.Timer4.Interval = 1000
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        Me.OpenFileDialog2.Filter = "All PDF-Files|*.pdf"
        '
        'TimerTest
        '
        Me.TimerTest.Interval = 5000
        '
        'TimerIBAKJS
        '
        Me.TimerIBAKJS.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.UltraActivityIndicator1)
        Me.Controls.Add(Me.Form1_Fill_Panel)
        Me.Controls.Add(Me._Form1_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._Form1_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._Form1_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._Form1_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.Text = "WinCan SelviNix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.UltraTabPageControl17.ResumeLayout(False)
        CType(Me.UltraGridPS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl12.ResumeLayout(False)
        CType(Me.UltraGridClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl6.ResumeLayout(False)
        CType(Me.UltraGridContractor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBarContainerControl1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControlIBAK.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.UltraGridSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBarContainerControl2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGridObs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGridCV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.UltraTabPageControl8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.UltraTextEditor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTextEditorNeigung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLiveVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxLMF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl9.ResumeLayout(False)
        CType(Me.UltraExpandableGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExpandableGroupBox2.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel2.ResumeLayout(False)
        CType(Me.UltraGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraExpandableGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExpandableGroupBox1.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
        CType(Me.UltraGridSectionDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrid6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        CType(Me.UltraGroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        Me.GroupBoxOSD.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBoxLaser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCombo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.UltraGroupBox3.PerformLayout()
        CType(Me.UltraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl2.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        CType(Me.UltraGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        CType(Me.UltraTabControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl3.ResumeLayout(False)
        Me.UltraTabPageControl11.ResumeLayout(False)
        CType(Me.UltraGroupBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox7.ResumeLayout(False)
        Me.UltraGroupBox7.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.Form1_Fill_Panel.ResumeLayout(False)
        Me.Form1_Fill_Panel.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
