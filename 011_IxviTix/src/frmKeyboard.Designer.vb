<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboard
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyboard))
        Me.TextBoxR01 = New System.Windows.Forms.TextBox()
        Me.ButtonR11 = New System.Windows.Forms.Button()
        Me.ButtonR12 = New System.Windows.Forms.Button()
        Me.ButtonR13 = New System.Windows.Forms.Button()
        Me.ButtonR16 = New System.Windows.Forms.Button()
        Me.ButtonR15 = New System.Windows.Forms.Button()
        Me.ButtonR14 = New System.Windows.Forms.Button()
        Me.ButtonR19 = New System.Windows.Forms.Button()
        Me.ButtonR18 = New System.Windows.Forms.Button()
        Me.ButtonR17 = New System.Windows.Forms.Button()
        Me.ButtonR10 = New System.Windows.Forms.Button()
        Me.ButtonR210 = New System.Windows.Forms.Button()
        Me.ButtonR29 = New System.Windows.Forms.Button()
        Me.ButtonR28 = New System.Windows.Forms.Button()
        Me.ButtonR27 = New System.Windows.Forms.Button()
        Me.ButtonR26 = New System.Windows.Forms.Button()
        Me.ButtonR25 = New System.Windows.Forms.Button()
        Me.ButtonR24 = New System.Windows.Forms.Button()
        Me.ButtonR23 = New System.Windows.Forms.Button()
        Me.ButtonR22 = New System.Windows.Forms.Button()
        Me.ButtonR21 = New System.Windows.Forms.Button()
        Me.ButtonR310 = New System.Windows.Forms.Button()
        Me.ButtonR39 = New System.Windows.Forms.Button()
        Me.ButtonR38 = New System.Windows.Forms.Button()
        Me.ButtonR37 = New System.Windows.Forms.Button()
        Me.ButtonR36 = New System.Windows.Forms.Button()
        Me.ButtonR35 = New System.Windows.Forms.Button()
        Me.ButtonR34 = New System.Windows.Forms.Button()
        Me.ButtonR33 = New System.Windows.Forms.Button()
        Me.ButtonR32 = New System.Windows.Forms.Button()
        Me.ButtonR31 = New System.Windows.Forms.Button()
        Me.ButtonR410 = New System.Windows.Forms.Button()
        Me.ButtonR49 = New System.Windows.Forms.Button()
        Me.ButtonR48 = New System.Windows.Forms.Button()
        Me.ButtonR47 = New System.Windows.Forms.Button()
        Me.ButtonR46 = New System.Windows.Forms.Button()
        Me.ButtonR45 = New System.Windows.Forms.Button()
        Me.ButtonR44 = New System.Windows.Forms.Button()
        Me.ButtonR43 = New System.Windows.Forms.Button()
        Me.ButtonR42 = New System.Windows.Forms.Button()
        Me.ButtonR41 = New System.Windows.Forms.Button()
        Me.ButtonR59 = New System.Windows.Forms.Button()
        Me.ButtonR58 = New System.Windows.Forms.Button()
        Me.ButtonR57 = New System.Windows.Forms.Button()
        Me.ButtonR56 = New System.Windows.Forms.Button()
        Me.ButtonR55 = New System.Windows.Forms.Button()
        Me.ButtonR54 = New System.Windows.Forms.Button()
        Me.ButtonR53 = New System.Windows.Forms.Button()
        Me.ButtonR52 = New System.Windows.Forms.Button()
        Me.ButtonR51 = New System.Windows.Forms.Button()
        Me.ButtonR02 = New System.Windows.Forms.Button()
        Me.ButtonR63 = New System.Windows.Forms.Button()
        Me.ButtonR61 = New System.Windows.Forms.Button()
        Me.ButtonR62 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.UltraCombo1 = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button63 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.UltraCombo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxR01
        '
        Me.TextBoxR01.AcceptsReturn = True
        Me.TextBoxR01.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TextBoxR01.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxR01.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.TextBoxR01.Location = New System.Drawing.Point(2, 43)
        Me.TextBoxR01.Multiline = True
        Me.TextBoxR01.Name = "TextBoxR01"
        Me.TextBoxR01.ReadOnly = True
        Me.TextBoxR01.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxR01.Size = New System.Drawing.Size(540, 84)
        Me.TextBoxR01.TabIndex = 0
        '
        'ButtonR11
        '
        Me.ButtonR11.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR11.Location = New System.Drawing.Point(2, 133)
        Me.ButtonR11.Name = "ButtonR11"
        Me.ButtonR11.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR11.TabIndex = 1
        Me.ButtonR11.Text = "1"
        Me.ButtonR11.UseVisualStyleBackColor = True
        '
        'ButtonR12
        '
        Me.ButtonR12.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR12.Location = New System.Drawing.Point(80, 133)
        Me.ButtonR12.Name = "ButtonR12"
        Me.ButtonR12.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR12.TabIndex = 2
        Me.ButtonR12.Text = "2"
        Me.ButtonR12.UseVisualStyleBackColor = True
        '
        'ButtonR13
        '
        Me.ButtonR13.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR13.Location = New System.Drawing.Point(158, 133)
        Me.ButtonR13.Name = "ButtonR13"
        Me.ButtonR13.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR13.TabIndex = 3
        Me.ButtonR13.Text = "3"
        Me.ButtonR13.UseVisualStyleBackColor = True
        '
        'ButtonR16
        '
        Me.ButtonR16.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR16.Location = New System.Drawing.Point(392, 133)
        Me.ButtonR16.Name = "ButtonR16"
        Me.ButtonR16.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR16.TabIndex = 6
        Me.ButtonR16.Text = "6"
        Me.ButtonR16.UseVisualStyleBackColor = True
        '
        'ButtonR15
        '
        Me.ButtonR15.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR15.Location = New System.Drawing.Point(314, 133)
        Me.ButtonR15.Name = "ButtonR15"
        Me.ButtonR15.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR15.TabIndex = 5
        Me.ButtonR15.Text = "5"
        Me.ButtonR15.UseVisualStyleBackColor = True
        '
        'ButtonR14
        '
        Me.ButtonR14.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR14.Location = New System.Drawing.Point(236, 133)
        Me.ButtonR14.Name = "ButtonR14"
        Me.ButtonR14.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR14.TabIndex = 4
        Me.ButtonR14.Text = "4"
        Me.ButtonR14.UseVisualStyleBackColor = True
        '
        'ButtonR19
        '
        Me.ButtonR19.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR19.Location = New System.Drawing.Point(626, 133)
        Me.ButtonR19.Name = "ButtonR19"
        Me.ButtonR19.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR19.TabIndex = 9
        Me.ButtonR19.Text = "9"
        Me.ButtonR19.UseVisualStyleBackColor = True
        '
        'ButtonR18
        '
        Me.ButtonR18.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR18.Location = New System.Drawing.Point(548, 133)
        Me.ButtonR18.Name = "ButtonR18"
        Me.ButtonR18.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR18.TabIndex = 8
        Me.ButtonR18.Text = "8"
        Me.ButtonR18.UseVisualStyleBackColor = True
        '
        'ButtonR17
        '
        Me.ButtonR17.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR17.Location = New System.Drawing.Point(470, 133)
        Me.ButtonR17.Name = "ButtonR17"
        Me.ButtonR17.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR17.TabIndex = 7
        Me.ButtonR17.Text = "7"
        Me.ButtonR17.UseVisualStyleBackColor = True
        '
        'ButtonR10
        '
        Me.ButtonR10.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR10.Location = New System.Drawing.Point(704, 133)
        Me.ButtonR10.Name = "ButtonR10"
        Me.ButtonR10.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR10.TabIndex = 10
        Me.ButtonR10.Text = "0"
        Me.ButtonR10.UseVisualStyleBackColor = True
        '
        'ButtonR210
        '
        Me.ButtonR210.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR210.Location = New System.Drawing.Point(704, 208)
        Me.ButtonR210.Name = "ButtonR210"
        Me.ButtonR210.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR210.TabIndex = 20
        Me.ButtonR210.Text = "P"
        Me.ButtonR210.UseVisualStyleBackColor = True
        '
        'ButtonR29
        '
        Me.ButtonR29.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR29.Location = New System.Drawing.Point(626, 208)
        Me.ButtonR29.Name = "ButtonR29"
        Me.ButtonR29.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR29.TabIndex = 19
        Me.ButtonR29.Text = "O"
        Me.ButtonR29.UseVisualStyleBackColor = True
        '
        'ButtonR28
        '
        Me.ButtonR28.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR28.Location = New System.Drawing.Point(548, 208)
        Me.ButtonR28.Name = "ButtonR28"
        Me.ButtonR28.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR28.TabIndex = 18
        Me.ButtonR28.Text = "I"
        Me.ButtonR28.UseVisualStyleBackColor = True
        '
        'ButtonR27
        '
        Me.ButtonR27.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR27.Location = New System.Drawing.Point(470, 208)
        Me.ButtonR27.Name = "ButtonR27"
        Me.ButtonR27.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR27.TabIndex = 17
        Me.ButtonR27.Text = "U"
        Me.ButtonR27.UseVisualStyleBackColor = True
        '
        'ButtonR26
        '
        Me.ButtonR26.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR26.Location = New System.Drawing.Point(392, 208)
        Me.ButtonR26.Name = "ButtonR26"
        Me.ButtonR26.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR26.TabIndex = 16
        Me.ButtonR26.Text = "Z"
        Me.ButtonR26.UseVisualStyleBackColor = True
        '
        'ButtonR25
        '
        Me.ButtonR25.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR25.Location = New System.Drawing.Point(314, 208)
        Me.ButtonR25.Name = "ButtonR25"
        Me.ButtonR25.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR25.TabIndex = 15
        Me.ButtonR25.Text = "T"
        Me.ButtonR25.UseVisualStyleBackColor = True
        '
        'ButtonR24
        '
        Me.ButtonR24.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR24.Location = New System.Drawing.Point(236, 208)
        Me.ButtonR24.Name = "ButtonR24"
        Me.ButtonR24.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR24.TabIndex = 14
        Me.ButtonR24.Text = "R"
        Me.ButtonR24.UseVisualStyleBackColor = True
        '
        'ButtonR23
        '
        Me.ButtonR23.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR23.Location = New System.Drawing.Point(158, 208)
        Me.ButtonR23.Name = "ButtonR23"
        Me.ButtonR23.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR23.TabIndex = 13
        Me.ButtonR23.Text = "E"
        Me.ButtonR23.UseVisualStyleBackColor = True
        '
        'ButtonR22
        '
        Me.ButtonR22.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR22.Location = New System.Drawing.Point(80, 208)
        Me.ButtonR22.Name = "ButtonR22"
        Me.ButtonR22.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR22.TabIndex = 12
        Me.ButtonR22.Text = "W"
        Me.ButtonR22.UseVisualStyleBackColor = True
        '
        'ButtonR21
        '
        Me.ButtonR21.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR21.Location = New System.Drawing.Point(2, 208)
        Me.ButtonR21.Name = "ButtonR21"
        Me.ButtonR21.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR21.TabIndex = 11
        Me.ButtonR21.Text = "Q"
        Me.ButtonR21.UseVisualStyleBackColor = True
        '
        'ButtonR310
        '
        Me.ButtonR310.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR310.Location = New System.Drawing.Point(704, 283)
        Me.ButtonR310.Name = "ButtonR310"
        Me.ButtonR310.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR310.TabIndex = 30
        Me.ButtonR310.Text = "@"
        Me.ButtonR310.UseVisualStyleBackColor = True
        '
        'ButtonR39
        '
        Me.ButtonR39.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR39.Location = New System.Drawing.Point(626, 283)
        Me.ButtonR39.Name = "ButtonR39"
        Me.ButtonR39.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR39.TabIndex = 29
        Me.ButtonR39.Text = "L"
        Me.ButtonR39.UseVisualStyleBackColor = True
        '
        'ButtonR38
        '
        Me.ButtonR38.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR38.Location = New System.Drawing.Point(548, 283)
        Me.ButtonR38.Name = "ButtonR38"
        Me.ButtonR38.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR38.TabIndex = 28
        Me.ButtonR38.Text = "K"
        Me.ButtonR38.UseVisualStyleBackColor = True
        '
        'ButtonR37
        '
        Me.ButtonR37.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR37.Location = New System.Drawing.Point(470, 283)
        Me.ButtonR37.Name = "ButtonR37"
        Me.ButtonR37.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR37.TabIndex = 27
        Me.ButtonR37.Text = "J"
        Me.ButtonR37.UseVisualStyleBackColor = True
        '
        'ButtonR36
        '
        Me.ButtonR36.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR36.Location = New System.Drawing.Point(392, 283)
        Me.ButtonR36.Name = "ButtonR36"
        Me.ButtonR36.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR36.TabIndex = 26
        Me.ButtonR36.Text = "H"
        Me.ButtonR36.UseVisualStyleBackColor = True
        '
        'ButtonR35
        '
        Me.ButtonR35.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR35.Location = New System.Drawing.Point(314, 283)
        Me.ButtonR35.Name = "ButtonR35"
        Me.ButtonR35.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR35.TabIndex = 25
        Me.ButtonR35.Text = "G"
        Me.ButtonR35.UseVisualStyleBackColor = True
        '
        'ButtonR34
        '
        Me.ButtonR34.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR34.Location = New System.Drawing.Point(236, 283)
        Me.ButtonR34.Name = "ButtonR34"
        Me.ButtonR34.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR34.TabIndex = 24
        Me.ButtonR34.Text = "F"
        Me.ButtonR34.UseVisualStyleBackColor = True
        '
        'ButtonR33
        '
        Me.ButtonR33.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR33.Location = New System.Drawing.Point(158, 283)
        Me.ButtonR33.Name = "ButtonR33"
        Me.ButtonR33.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR33.TabIndex = 23
        Me.ButtonR33.Text = "D"
        Me.ButtonR33.UseVisualStyleBackColor = True
        '
        'ButtonR32
        '
        Me.ButtonR32.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR32.Location = New System.Drawing.Point(80, 283)
        Me.ButtonR32.Name = "ButtonR32"
        Me.ButtonR32.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR32.TabIndex = 22
        Me.ButtonR32.Text = "S"
        Me.ButtonR32.UseVisualStyleBackColor = True
        '
        'ButtonR31
        '
        Me.ButtonR31.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR31.Location = New System.Drawing.Point(2, 283)
        Me.ButtonR31.Name = "ButtonR31"
        Me.ButtonR31.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR31.TabIndex = 21
        Me.ButtonR31.Text = "A"
        Me.ButtonR31.UseVisualStyleBackColor = True
        '
        'ButtonR410
        '
        Me.ButtonR410.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR410.Location = New System.Drawing.Point(704, 359)
        Me.ButtonR410.Name = "ButtonR410"
        Me.ButtonR410.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR410.TabIndex = 40
        Me.ButtonR410.Text = "Ö"
        Me.ButtonR410.UseVisualStyleBackColor = True
        '
        'ButtonR49
        '
        Me.ButtonR49.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR49.Location = New System.Drawing.Point(626, 359)
        Me.ButtonR49.Name = "ButtonR49"
        Me.ButtonR49.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR49.TabIndex = 39
        Me.ButtonR49.Text = "Ä"
        Me.ButtonR49.UseVisualStyleBackColor = True
        '
        'ButtonR48
        '
        Me.ButtonR48.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR48.Location = New System.Drawing.Point(548, 359)
        Me.ButtonR48.Name = "ButtonR48"
        Me.ButtonR48.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR48.TabIndex = 38
        Me.ButtonR48.Text = "Ü"
        Me.ButtonR48.UseVisualStyleBackColor = True
        '
        'ButtonR47
        '
        Me.ButtonR47.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR47.Location = New System.Drawing.Point(470, 359)
        Me.ButtonR47.Name = "ButtonR47"
        Me.ButtonR47.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR47.TabIndex = 37
        Me.ButtonR47.Text = "M"
        Me.ButtonR47.UseVisualStyleBackColor = True
        '
        'ButtonR46
        '
        Me.ButtonR46.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR46.Location = New System.Drawing.Point(392, 359)
        Me.ButtonR46.Name = "ButtonR46"
        Me.ButtonR46.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR46.TabIndex = 36
        Me.ButtonR46.Text = "N"
        Me.ButtonR46.UseVisualStyleBackColor = True
        '
        'ButtonR45
        '
        Me.ButtonR45.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR45.Location = New System.Drawing.Point(314, 359)
        Me.ButtonR45.Name = "ButtonR45"
        Me.ButtonR45.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR45.TabIndex = 35
        Me.ButtonR45.Text = "B"
        Me.ButtonR45.UseVisualStyleBackColor = True
        '
        'ButtonR44
        '
        Me.ButtonR44.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR44.Location = New System.Drawing.Point(236, 359)
        Me.ButtonR44.Name = "ButtonR44"
        Me.ButtonR44.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR44.TabIndex = 34
        Me.ButtonR44.Text = "V"
        Me.ButtonR44.UseVisualStyleBackColor = True
        '
        'ButtonR43
        '
        Me.ButtonR43.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR43.Location = New System.Drawing.Point(158, 359)
        Me.ButtonR43.Name = "ButtonR43"
        Me.ButtonR43.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR43.TabIndex = 33
        Me.ButtonR43.Text = "C"
        Me.ButtonR43.UseVisualStyleBackColor = True
        '
        'ButtonR42
        '
        Me.ButtonR42.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR42.Location = New System.Drawing.Point(80, 359)
        Me.ButtonR42.Name = "ButtonR42"
        Me.ButtonR42.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR42.TabIndex = 32
        Me.ButtonR42.Text = "X"
        Me.ButtonR42.UseVisualStyleBackColor = True
        '
        'ButtonR41
        '
        Me.ButtonR41.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR41.Location = New System.Drawing.Point(2, 359)
        Me.ButtonR41.Name = "ButtonR41"
        Me.ButtonR41.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR41.TabIndex = 31
        Me.ButtonR41.Text = "Y"
        Me.ButtonR41.UseVisualStyleBackColor = True
        '
        'ButtonR59
        '
        Me.ButtonR59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR59.Image = CType(resources.GetObject("ButtonR59.Image"), System.Drawing.Image)
        Me.ButtonR59.Location = New System.Drawing.Point(704, 435)
        Me.ButtonR59.Name = "ButtonR59"
        Me.ButtonR59.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR59.TabIndex = 49
        Me.ButtonR59.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonR59.UseVisualStyleBackColor = True
        '
        'ButtonR58
        '
        Me.ButtonR58.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR58.Location = New System.Drawing.Point(548, 435)
        Me.ButtonR58.Name = "ButtonR58"
        Me.ButtonR58.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR58.TabIndex = 48
        Me.ButtonR58.Text = "."
        Me.ButtonR58.UseVisualStyleBackColor = True
        '
        'ButtonR57
        '
        Me.ButtonR57.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR57.Location = New System.Drawing.Point(470, 435)
        Me.ButtonR57.Name = "ButtonR57"
        Me.ButtonR57.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR57.TabIndex = 47
        Me.ButtonR57.Text = ","
        Me.ButtonR57.UseVisualStyleBackColor = True
        '
        'ButtonR56
        '
        Me.ButtonR56.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR56.Location = New System.Drawing.Point(392, 435)
        Me.ButtonR56.Name = "ButtonR56"
        Me.ButtonR56.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR56.TabIndex = 46
        Me.ButtonR56.Text = "%"
        Me.ButtonR56.UseVisualStyleBackColor = True
        '
        'ButtonR55
        '
        Me.ButtonR55.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR55.Location = New System.Drawing.Point(314, 435)
        Me.ButtonR55.Name = "ButtonR55"
        Me.ButtonR55.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR55.TabIndex = 45
        Me.ButtonR55.Text = ")"
        Me.ButtonR55.UseVisualStyleBackColor = True
        '
        'ButtonR54
        '
        Me.ButtonR54.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR54.Location = New System.Drawing.Point(236, 435)
        Me.ButtonR54.Name = "ButtonR54"
        Me.ButtonR54.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR54.TabIndex = 44
        Me.ButtonR54.Text = "("
        Me.ButtonR54.UseVisualStyleBackColor = True
        '
        'ButtonR53
        '
        Me.ButtonR53.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR53.Location = New System.Drawing.Point(158, 435)
        Me.ButtonR53.Name = "ButtonR53"
        Me.ButtonR53.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR53.TabIndex = 43
        Me.ButtonR53.Text = "-"
        Me.ButtonR53.UseVisualStyleBackColor = True
        '
        'ButtonR52
        '
        Me.ButtonR52.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR52.Location = New System.Drawing.Point(80, 435)
        Me.ButtonR52.Name = "ButtonR52"
        Me.ButtonR52.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR52.TabIndex = 42
        Me.ButtonR52.Text = "+"
        Me.ButtonR52.UseVisualStyleBackColor = True
        '
        'ButtonR51
        '
        Me.ButtonR51.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR51.Location = New System.Drawing.Point(2, 435)
        Me.ButtonR51.Name = "ButtonR51"
        Me.ButtonR51.Size = New System.Drawing.Size(72, 70)
        Me.ButtonR51.TabIndex = 41
        Me.ButtonR51.Text = "?"
        Me.ButtonR51.UseVisualStyleBackColor = True
        '
        'ButtonR02
        '
        Me.ButtonR02.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR02.Image = CType(resources.GetObject("ButtonR02.Image"), System.Drawing.Image)
        Me.ButtonR02.Location = New System.Drawing.Point(626, 43)
        Me.ButtonR02.Name = "ButtonR02"
        Me.ButtonR02.Size = New System.Drawing.Size(72, 84)
        Me.ButtonR02.TabIndex = 51
        Me.ButtonR02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonR02.UseVisualStyleBackColor = True
        '
        'ButtonR63
        '
        Me.ButtonR63.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR63.Image = CType(resources.GetObject("ButtonR63.Image"), System.Drawing.Image)
        Me.ButtonR63.Location = New System.Drawing.Point(704, 510)
        Me.ButtonR63.Name = "ButtonR63"
        Me.ButtonR63.Size = New System.Drawing.Size(72, 49)
        Me.ButtonR63.TabIndex = 52
        Me.ButtonR63.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonR63.UseVisualStyleBackColor = True
        '
        'ButtonR61
        '
        Me.ButtonR61.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR61.Location = New System.Drawing.Point(2, 510)
        Me.ButtonR61.Name = "ButtonR61"
        Me.ButtonR61.Size = New System.Drawing.Size(150, 49)
        Me.ButtonR61.TabIndex = 53
        Me.ButtonR61.Text = "Cap"
        Me.ButtonR61.UseVisualStyleBackColor = True
        '
        'ButtonR62
        '
        Me.ButtonR62.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonR62.Location = New System.Drawing.Point(158, 510)
        Me.ButtonR62.Name = "ButtonR62"
        Me.ButtonR62.Size = New System.Drawing.Size(540, 49)
        Me.ButtonR62.TabIndex = 54
        Me.ButtonR62.Text = "Space"
        Me.ButtonR62.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(704, 43)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 84)
        Me.Button1.TabIndex = 55
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(548, 43)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 84)
        Me.Button2.TabIndex = 56
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'UltraCombo1
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraCombo1.DisplayLayout.Appearance = Appearance2
        Me.UltraCombo1.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.UltraCombo1.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraCombo1.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraCombo1.DisplayLayout.GroupByBox.Appearance = Appearance5
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraCombo1.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance6
        Me.UltraCombo1.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraCombo1.DisplayLayout.GroupByBox.Hidden = True
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraCombo1.DisplayLayout.GroupByBox.PromptAppearance = Appearance1
        Me.UltraCombo1.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraCombo1.DisplayLayout.MaxRowScrollRegions = 1
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraCombo1.DisplayLayout.Override.ActiveCellAppearance = Appearance10
        Appearance11.BackColor = System.Drawing.SystemColors.Highlight
        Appearance11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraCombo1.DisplayLayout.Override.ActiveRowAppearance = Appearance11
        Me.UltraCombo1.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraCombo1.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.UltraCombo1.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance3.BorderColor = System.Drawing.Color.Silver
        Appearance3.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraCombo1.DisplayLayout.Override.CellAppearance = Appearance3
        Me.UltraCombo1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraCombo1.DisplayLayout.Override.CellPadding = 0
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraCombo1.DisplayLayout.Override.GroupByRowAppearance = Appearance4
        Appearance8.TextHAlignAsString = "Left"
        Me.UltraCombo1.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.UltraCombo1.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraCombo1.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.UltraCombo1.DisplayLayout.Override.RowAppearance = Appearance9
        Me.UltraCombo1.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraCombo1.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.UltraCombo1.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraCombo1.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraCombo1.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraCombo1.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2010
        Me.UltraCombo1.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.UltraCombo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraCombo1.Location = New System.Drawing.Point(2, 2)
        Me.UltraCombo1.MaxDropDownItems = 20
        Me.UltraCombo1.Name = "UltraCombo1"
        Me.UltraCombo1.Size = New System.Drawing.Size(618, 35)
        Me.UltraCombo1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(704, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 35)
        Me.Button3.TabIndex = 57
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(626, 2)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 35)
        Me.Button4.TabIndex = 58
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button63
        '
        Me.Button63.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button63.Location = New System.Drawing.Point(626, 435)
        Me.Button63.Name = "Button63"
        Me.Button63.Size = New System.Drawing.Size(72, 70)
        Me.Button63.TabIndex = 59
        Me.Button63.Text = """"
        Me.Button63.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'frmKeyboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Button63)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.UltraCombo1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonR62)
        Me.Controls.Add(Me.ButtonR61)
        Me.Controls.Add(Me.ButtonR63)
        Me.Controls.Add(Me.ButtonR02)
        Me.Controls.Add(Me.ButtonR59)
        Me.Controls.Add(Me.ButtonR58)
        Me.Controls.Add(Me.ButtonR57)
        Me.Controls.Add(Me.ButtonR56)
        Me.Controls.Add(Me.ButtonR55)
        Me.Controls.Add(Me.ButtonR54)
        Me.Controls.Add(Me.ButtonR53)
        Me.Controls.Add(Me.ButtonR52)
        Me.Controls.Add(Me.ButtonR51)
        Me.Controls.Add(Me.ButtonR410)
        Me.Controls.Add(Me.ButtonR49)
        Me.Controls.Add(Me.ButtonR48)
        Me.Controls.Add(Me.ButtonR47)
        Me.Controls.Add(Me.ButtonR46)
        Me.Controls.Add(Me.ButtonR45)
        Me.Controls.Add(Me.ButtonR44)
        Me.Controls.Add(Me.ButtonR43)
        Me.Controls.Add(Me.ButtonR42)
        Me.Controls.Add(Me.ButtonR41)
        Me.Controls.Add(Me.ButtonR310)
        Me.Controls.Add(Me.ButtonR39)
        Me.Controls.Add(Me.ButtonR38)
        Me.Controls.Add(Me.ButtonR37)
        Me.Controls.Add(Me.ButtonR36)
        Me.Controls.Add(Me.ButtonR35)
        Me.Controls.Add(Me.ButtonR34)
        Me.Controls.Add(Me.ButtonR33)
        Me.Controls.Add(Me.ButtonR32)
        Me.Controls.Add(Me.ButtonR31)
        Me.Controls.Add(Me.ButtonR210)
        Me.Controls.Add(Me.ButtonR29)
        Me.Controls.Add(Me.ButtonR28)
        Me.Controls.Add(Me.ButtonR27)
        Me.Controls.Add(Me.ButtonR26)
        Me.Controls.Add(Me.ButtonR25)
        Me.Controls.Add(Me.ButtonR24)
        Me.Controls.Add(Me.ButtonR23)
        Me.Controls.Add(Me.ButtonR22)
        Me.Controls.Add(Me.ButtonR21)
        Me.Controls.Add(Me.ButtonR10)
        Me.Controls.Add(Me.ButtonR19)
        Me.Controls.Add(Me.ButtonR18)
        Me.Controls.Add(Me.ButtonR17)
        Me.Controls.Add(Me.ButtonR16)
        Me.Controls.Add(Me.ButtonR15)
        Me.Controls.Add(Me.ButtonR14)
        Me.Controls.Add(Me.ButtonR13)
        Me.Controls.Add(Me.ButtonR12)
        Me.Controls.Add(Me.ButtonR11)
        Me.Controls.Add(Me.TextBoxR01)
        Me.Name = "frmKeyboard"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        CType(Me.UltraCombo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxR01 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonR11 As System.Windows.Forms.Button
    Friend WithEvents ButtonR12 As System.Windows.Forms.Button
    Friend WithEvents ButtonR13 As System.Windows.Forms.Button
    Friend WithEvents ButtonR16 As System.Windows.Forms.Button
    Friend WithEvents ButtonR15 As System.Windows.Forms.Button
    Friend WithEvents ButtonR14 As System.Windows.Forms.Button
    Friend WithEvents ButtonR19 As System.Windows.Forms.Button
    Friend WithEvents ButtonR18 As System.Windows.Forms.Button
    Friend WithEvents ButtonR17 As System.Windows.Forms.Button
    Friend WithEvents ButtonR10 As System.Windows.Forms.Button
    Friend WithEvents ButtonR210 As System.Windows.Forms.Button
    Friend WithEvents ButtonR29 As System.Windows.Forms.Button
    Friend WithEvents ButtonR28 As System.Windows.Forms.Button
    Friend WithEvents ButtonR27 As System.Windows.Forms.Button
    Friend WithEvents ButtonR26 As System.Windows.Forms.Button
    Friend WithEvents ButtonR25 As System.Windows.Forms.Button
    Friend WithEvents ButtonR24 As System.Windows.Forms.Button
    Friend WithEvents ButtonR23 As System.Windows.Forms.Button
    Friend WithEvents ButtonR22 As System.Windows.Forms.Button
    Friend WithEvents ButtonR21 As System.Windows.Forms.Button
    Friend WithEvents ButtonR310 As System.Windows.Forms.Button
    Friend WithEvents ButtonR39 As System.Windows.Forms.Button
    Friend WithEvents ButtonR38 As System.Windows.Forms.Button
    Friend WithEvents ButtonR37 As System.Windows.Forms.Button
    Friend WithEvents ButtonR36 As System.Windows.Forms.Button
    Friend WithEvents ButtonR35 As System.Windows.Forms.Button
    Friend WithEvents ButtonR34 As System.Windows.Forms.Button
    Friend WithEvents ButtonR33 As System.Windows.Forms.Button
    Friend WithEvents ButtonR32 As System.Windows.Forms.Button
    Friend WithEvents ButtonR31 As System.Windows.Forms.Button
    Friend WithEvents ButtonR410 As System.Windows.Forms.Button
    Friend WithEvents ButtonR49 As System.Windows.Forms.Button
    Friend WithEvents ButtonR48 As System.Windows.Forms.Button
    Friend WithEvents ButtonR47 As System.Windows.Forms.Button
    Friend WithEvents ButtonR46 As System.Windows.Forms.Button
    Friend WithEvents ButtonR45 As System.Windows.Forms.Button
    Friend WithEvents ButtonR44 As System.Windows.Forms.Button
    Friend WithEvents ButtonR43 As System.Windows.Forms.Button
    Friend WithEvents ButtonR42 As System.Windows.Forms.Button
    Friend WithEvents ButtonR41 As System.Windows.Forms.Button
    Friend WithEvents ButtonR59 As System.Windows.Forms.Button
    Friend WithEvents ButtonR58 As System.Windows.Forms.Button
    Friend WithEvents ButtonR57 As System.Windows.Forms.Button
    Friend WithEvents ButtonR56 As System.Windows.Forms.Button
    Friend WithEvents ButtonR55 As System.Windows.Forms.Button
    Friend WithEvents ButtonR54 As System.Windows.Forms.Button
    Friend WithEvents ButtonR53 As System.Windows.Forms.Button
    Friend WithEvents ButtonR52 As System.Windows.Forms.Button
    Friend WithEvents ButtonR51 As System.Windows.Forms.Button
    Friend WithEvents ButtonR02 As System.Windows.Forms.Button
    Friend WithEvents ButtonR63 As System.Windows.Forms.Button
    Friend WithEvents ButtonR61 As System.Windows.Forms.Button
    Friend WithEvents ButtonR62 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents UltraCombo1 As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button63 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
