<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJSettings))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ButtonJ84 = New System.Windows.Forms.Button
        Me.ButtonJ27 = New System.Windows.Forms.Button
        Me.ButtonJ26 = New System.Windows.Forms.Button
        Me.ButtonJ25 = New System.Windows.Forms.Button
        Me.ButtonJ24 = New System.Windows.Forms.Button
        Me.ButtonJ23 = New System.Windows.Forms.Button
        Me.ButtonJ22 = New System.Windows.Forms.Button
        Me.ButtonJ21 = New System.Windows.Forms.Button
        Me.ButtonJ20 = New System.Windows.Forms.Button
        Me.ButtonJ19 = New System.Windows.Forms.Button
        Me.ButtonJ18 = New System.Windows.Forms.Button
        Me.ButtonJ16 = New System.Windows.Forms.Button
        Me.ButtonJ15 = New System.Windows.Forms.Button
        Me.ButtonJ14 = New System.Windows.Forms.Button
        Me.ButtonJ13 = New System.Windows.Forms.Button
        Me.ButtonJ12 = New System.Windows.Forms.Button
        Me.ButtonJ11 = New System.Windows.Forms.Button
        Me.ButtonJ10 = New System.Windows.Forms.Button
        Me.ButtonJ9 = New System.Windows.Forms.Button
        Me.ButtonJ8 = New System.Windows.Forms.Button
        Me.ButtonJ7 = New System.Windows.Forms.Button
        Me.ButtonJ6 = New System.Windows.Forms.Button
        Me.ButtonJ5 = New System.Windows.Forms.Button
        Me.ButtonJ4 = New System.Windows.Forms.Button
        Me.ButtonJ3 = New System.Windows.Forms.Button
        Me.ButtonJ2 = New System.Windows.Forms.Button
        Me.ButtonJ1 = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TextBoxJ1 = New System.Windows.Forms.TextBox
        Me.NumericUpDown16 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ3 = New System.Windows.Forms.TextBox
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ2 = New System.Windows.Forms.TextBox
        Me.TextBoxJ8 = New System.Windows.Forms.TextBox
        Me.NumericUpDown14 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ4 = New System.Windows.Forms.TextBox
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ5 = New System.Windows.Forms.TextBox
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ6 = New System.Windows.Forms.TextBox
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ7 = New System.Windows.Forms.TextBox
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown15 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ9 = New System.Windows.Forms.TextBox
        Me.TextBoxJ10 = New System.Windows.Forms.TextBox
        Me.TextBoxJ11 = New System.Windows.Forms.TextBox
        Me.NumericUpDown17 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown18 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown19 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown20 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown21 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown22 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown23 = New System.Windows.Forms.NumericUpDown
        Me.TextBoxJ12 = New System.Windows.Forms.TextBox
        Me.NumericUpDown24 = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.NumericUpDown16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 23)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(350, 566)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(342, 540)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Free Text"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ84, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ27, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ26, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ25, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ24, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ23, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ22, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ21, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ20, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ19, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ18, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ16, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ15, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ14, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ13, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ12, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ11, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ10, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ9, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ8, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ7, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ6, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ5, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(336, 534)
        Me.TableLayoutPanel1.TabIndex = 16
        '
        'ButtonJ84
        '
        Me.ButtonJ84.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ84.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ84.Location = New System.Drawing.Point(113, 298)
        Me.ButtonJ84.Name = "ButtonJ84"
        Me.ButtonJ84.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ84.TabIndex = 20
        Me.ButtonJ84.Text = "J17"
        Me.ButtonJ84.UseVisualStyleBackColor = True
        '
        'ButtonJ27
        '
        Me.ButtonJ27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ27.Location = New System.Drawing.Point(223, 475)
        Me.ButtonJ27.Name = "ButtonJ27"
        Me.ButtonJ27.Size = New System.Drawing.Size(110, 56)
        Me.ButtonJ27.TabIndex = 63
        Me.ButtonJ27.Text = "J27"
        Me.ButtonJ27.UseVisualStyleBackColor = True
        '
        'ButtonJ26
        '
        Me.ButtonJ26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ26.Location = New System.Drawing.Point(113, 475)
        Me.ButtonJ26.Name = "ButtonJ26"
        Me.ButtonJ26.Size = New System.Drawing.Size(104, 56)
        Me.ButtonJ26.TabIndex = 62
        Me.ButtonJ26.Text = "J26"
        Me.ButtonJ26.UseVisualStyleBackColor = True
        '
        'ButtonJ25
        '
        Me.ButtonJ25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ25.Location = New System.Drawing.Point(3, 475)
        Me.ButtonJ25.Name = "ButtonJ25"
        Me.ButtonJ25.Size = New System.Drawing.Size(104, 56)
        Me.ButtonJ25.TabIndex = 61
        Me.ButtonJ25.Text = "J25"
        Me.ButtonJ25.UseVisualStyleBackColor = True
        '
        'ButtonJ24
        '
        Me.ButtonJ24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ24.Location = New System.Drawing.Point(223, 416)
        Me.ButtonJ24.Name = "ButtonJ24"
        Me.ButtonJ24.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ24.TabIndex = 60
        Me.ButtonJ24.Text = "J24"
        Me.ButtonJ24.UseVisualStyleBackColor = True
        '
        'ButtonJ23
        '
        Me.ButtonJ23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ23.Location = New System.Drawing.Point(113, 416)
        Me.ButtonJ23.Name = "ButtonJ23"
        Me.ButtonJ23.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ23.TabIndex = 59
        Me.ButtonJ23.Text = "J23"
        Me.ButtonJ23.UseVisualStyleBackColor = True
        '
        'ButtonJ22
        '
        Me.ButtonJ22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ22.Location = New System.Drawing.Point(3, 416)
        Me.ButtonJ22.Name = "ButtonJ22"
        Me.ButtonJ22.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ22.TabIndex = 58
        Me.ButtonJ22.Text = "J22"
        Me.ButtonJ22.UseVisualStyleBackColor = True
        '
        'ButtonJ21
        '
        Me.ButtonJ21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ21.Location = New System.Drawing.Point(223, 357)
        Me.ButtonJ21.Name = "ButtonJ21"
        Me.ButtonJ21.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ21.TabIndex = 57
        Me.ButtonJ21.Text = "J21"
        Me.ButtonJ21.UseVisualStyleBackColor = True
        '
        'ButtonJ20
        '
        Me.ButtonJ20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ20.Location = New System.Drawing.Point(113, 357)
        Me.ButtonJ20.Name = "ButtonJ20"
        Me.ButtonJ20.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ20.TabIndex = 56
        Me.ButtonJ20.Text = "J20"
        Me.ButtonJ20.UseVisualStyleBackColor = True
        '
        'ButtonJ19
        '
        Me.ButtonJ19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ19.Location = New System.Drawing.Point(3, 357)
        Me.ButtonJ19.Name = "ButtonJ19"
        Me.ButtonJ19.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ19.TabIndex = 55
        Me.ButtonJ19.Text = "J19"
        Me.ButtonJ19.UseVisualStyleBackColor = True
        '
        'ButtonJ18
        '
        Me.ButtonJ18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ18.Location = New System.Drawing.Point(223, 298)
        Me.ButtonJ18.Name = "ButtonJ18"
        Me.ButtonJ18.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ18.TabIndex = 54
        Me.ButtonJ18.Text = "J18"
        Me.ButtonJ18.UseVisualStyleBackColor = True
        '
        'ButtonJ16
        '
        Me.ButtonJ16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ16.Location = New System.Drawing.Point(3, 298)
        Me.ButtonJ16.Name = "ButtonJ16"
        Me.ButtonJ16.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ16.TabIndex = 52
        Me.ButtonJ16.Text = "J16"
        Me.ButtonJ16.UseVisualStyleBackColor = True
        '
        'ButtonJ15
        '
        Me.ButtonJ15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ15.Location = New System.Drawing.Point(223, 239)
        Me.ButtonJ15.Name = "ButtonJ15"
        Me.ButtonJ15.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ15.TabIndex = 51
        Me.ButtonJ15.Text = "J15"
        Me.ButtonJ15.UseVisualStyleBackColor = True
        '
        'ButtonJ14
        '
        Me.ButtonJ14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ14.Location = New System.Drawing.Point(113, 239)
        Me.ButtonJ14.Name = "ButtonJ14"
        Me.ButtonJ14.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ14.TabIndex = 50
        Me.ButtonJ14.Text = "J14"
        Me.ButtonJ14.UseVisualStyleBackColor = True
        '
        'ButtonJ13
        '
        Me.ButtonJ13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ13.Location = New System.Drawing.Point(3, 239)
        Me.ButtonJ13.Name = "ButtonJ13"
        Me.ButtonJ13.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ13.TabIndex = 49
        Me.ButtonJ13.Text = "J13"
        Me.ButtonJ13.UseVisualStyleBackColor = True
        '
        'ButtonJ12
        '
        Me.ButtonJ12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ12.Location = New System.Drawing.Point(223, 180)
        Me.ButtonJ12.Name = "ButtonJ12"
        Me.ButtonJ12.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ12.TabIndex = 48
        Me.ButtonJ12.Text = "J12"
        Me.ButtonJ12.UseVisualStyleBackColor = True
        '
        'ButtonJ11
        '
        Me.ButtonJ11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ11.Location = New System.Drawing.Point(113, 180)
        Me.ButtonJ11.Name = "ButtonJ11"
        Me.ButtonJ11.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ11.TabIndex = 47
        Me.ButtonJ11.Text = "J11"
        Me.ButtonJ11.UseVisualStyleBackColor = True
        '
        'ButtonJ10
        '
        Me.ButtonJ10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ10.Location = New System.Drawing.Point(3, 180)
        Me.ButtonJ10.Name = "ButtonJ10"
        Me.ButtonJ10.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ10.TabIndex = 46
        Me.ButtonJ10.Text = "J10"
        Me.ButtonJ10.UseVisualStyleBackColor = True
        '
        'ButtonJ9
        '
        Me.ButtonJ9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ9.Location = New System.Drawing.Point(223, 121)
        Me.ButtonJ9.Name = "ButtonJ9"
        Me.ButtonJ9.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ9.TabIndex = 45
        Me.ButtonJ9.Text = "J9"
        Me.ButtonJ9.UseVisualStyleBackColor = True
        '
        'ButtonJ8
        '
        Me.ButtonJ8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ8.Location = New System.Drawing.Point(113, 121)
        Me.ButtonJ8.Name = "ButtonJ8"
        Me.ButtonJ8.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ8.TabIndex = 44
        Me.ButtonJ8.Text = "J8"
        Me.ButtonJ8.UseVisualStyleBackColor = True
        '
        'ButtonJ7
        '
        Me.ButtonJ7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ7.Location = New System.Drawing.Point(3, 121)
        Me.ButtonJ7.Name = "ButtonJ7"
        Me.ButtonJ7.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ7.TabIndex = 43
        Me.ButtonJ7.Text = "J7"
        Me.ButtonJ7.UseVisualStyleBackColor = True
        '
        'ButtonJ6
        '
        Me.ButtonJ6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ6.Location = New System.Drawing.Point(223, 62)
        Me.ButtonJ6.Name = "ButtonJ6"
        Me.ButtonJ6.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ6.TabIndex = 42
        Me.ButtonJ6.Text = "J6"
        Me.ButtonJ6.UseVisualStyleBackColor = True
        '
        'ButtonJ5
        '
        Me.ButtonJ5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ5.Location = New System.Drawing.Point(113, 62)
        Me.ButtonJ5.Name = "ButtonJ5"
        Me.ButtonJ5.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ5.TabIndex = 41
        Me.ButtonJ5.Text = "J5"
        Me.ButtonJ5.UseVisualStyleBackColor = True
        '
        'ButtonJ4
        '
        Me.ButtonJ4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ4.Location = New System.Drawing.Point(3, 62)
        Me.ButtonJ4.Name = "ButtonJ4"
        Me.ButtonJ4.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ4.TabIndex = 40
        Me.ButtonJ4.Text = "J4"
        Me.ButtonJ4.UseVisualStyleBackColor = True
        '
        'ButtonJ3
        '
        Me.ButtonJ3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ3.Location = New System.Drawing.Point(223, 3)
        Me.ButtonJ3.Name = "ButtonJ3"
        Me.ButtonJ3.Size = New System.Drawing.Size(110, 53)
        Me.ButtonJ3.TabIndex = 39
        Me.ButtonJ3.Text = "J3"
        Me.ButtonJ3.UseVisualStyleBackColor = True
        '
        'ButtonJ2
        '
        Me.ButtonJ2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ2.Location = New System.Drawing.Point(113, 3)
        Me.ButtonJ2.Name = "ButtonJ2"
        Me.ButtonJ2.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ2.TabIndex = 38
        Me.ButtonJ2.Text = "J2"
        Me.ButtonJ2.UseVisualStyleBackColor = True
        '
        'ButtonJ1
        '
        Me.ButtonJ1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ1.Location = New System.Drawing.Point(3, 3)
        Me.ButtonJ1.Name = "ButtonJ1"
        Me.ButtonJ1.Size = New System.Drawing.Size(104, 53)
        Me.ButtonJ1.TabIndex = 37
        Me.ButtonJ1.Text = "J1"
        Me.ButtonJ1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(342, 540)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "OSD"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown16, 2, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown8, 1, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ8, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown14, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ4, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown13, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ5, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown6, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown12, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown11, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ6, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown5, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown9, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown10, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown2, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown4, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown3, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ7, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown7, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown15, 2, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ9, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ10, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ11, 0, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown17, 1, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown18, 2, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown19, 1, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown20, 2, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown21, 1, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown22, 2, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown23, 1, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBoxJ12, 0, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.NumericUpDown24, 2, 11)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 12
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(342, 540)
        Me.TableLayoutPanel2.TabIndex = 24
        '
        'TextBoxJ1
        '
        Me.TextBoxJ1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ1.Location = New System.Drawing.Point(3, 3)
        Me.TextBoxJ1.Name = "TextBoxJ1"
        Me.TextBoxJ1.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ1.TabIndex = 0
        Me.TextBoxJ1.Text = "Text 1"
        '
        'NumericUpDown16
        '
        Me.NumericUpDown16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown16.Location = New System.Drawing.Point(293, 318)
        Me.NumericUpDown16.Name = "NumericUpDown16"
        Me.NumericUpDown16.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown16.TabIndex = 23
        '
        'TextBoxJ3
        '
        Me.TextBoxJ3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ3.Location = New System.Drawing.Point(3, 93)
        Me.TextBoxJ3.Name = "TextBoxJ3"
        Me.TextBoxJ3.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ3.TabIndex = 2
        Me.TextBoxJ3.Text = "Text 3"
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown8.Location = New System.Drawing.Point(242, 318)
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown8.TabIndex = 15
        '
        'TextBoxJ2
        '
        Me.TextBoxJ2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ2.Location = New System.Drawing.Point(3, 48)
        Me.TextBoxJ2.Name = "TextBoxJ2"
        Me.TextBoxJ2.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ2.TabIndex = 1
        Me.TextBoxJ2.Text = "Text 2"
        '
        'TextBoxJ8
        '
        Me.TextBoxJ8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ8.Location = New System.Drawing.Point(3, 318)
        Me.TextBoxJ8.Name = "TextBoxJ8"
        Me.TextBoxJ8.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ8.TabIndex = 7
        Me.TextBoxJ8.Text = "Text 8"
        '
        'NumericUpDown14
        '
        Me.NumericUpDown14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown14.Location = New System.Drawing.Point(293, 228)
        Me.NumericUpDown14.Name = "NumericUpDown14"
        Me.NumericUpDown14.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown14.TabIndex = 21
        '
        'TextBoxJ4
        '
        Me.TextBoxJ4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ4.Location = New System.Drawing.Point(3, 138)
        Me.TextBoxJ4.Name = "TextBoxJ4"
        Me.TextBoxJ4.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ4.TabIndex = 3
        Me.TextBoxJ4.Text = "Text 4"
        '
        'NumericUpDown13
        '
        Me.NumericUpDown13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown13.Location = New System.Drawing.Point(293, 183)
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown13.TabIndex = 20
        '
        'TextBoxJ5
        '
        Me.TextBoxJ5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ5.Location = New System.Drawing.Point(3, 183)
        Me.TextBoxJ5.Name = "TextBoxJ5"
        Me.TextBoxJ5.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ5.TabIndex = 4
        Me.TextBoxJ5.Text = "Text 5"
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown6.Location = New System.Drawing.Point(242, 228)
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown6.TabIndex = 13
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown12.Location = New System.Drawing.Point(293, 138)
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown12.TabIndex = 19
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown1.Location = New System.Drawing.Point(242, 3)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown1.TabIndex = 8
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown11.Location = New System.Drawing.Point(293, 93)
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown11.TabIndex = 18
        '
        'TextBoxJ6
        '
        Me.TextBoxJ6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ6.Location = New System.Drawing.Point(3, 228)
        Me.TextBoxJ6.Name = "TextBoxJ6"
        Me.TextBoxJ6.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ6.TabIndex = 5
        Me.TextBoxJ6.Text = "Text 6"
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown5.Location = New System.Drawing.Point(242, 183)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown5.TabIndex = 12
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown9.Location = New System.Drawing.Point(293, 3)
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown9.TabIndex = 16
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown10.Location = New System.Drawing.Point(293, 48)
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown10.TabIndex = 17
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown2.Location = New System.Drawing.Point(242, 48)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown2.TabIndex = 9
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown4.Location = New System.Drawing.Point(242, 138)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown4.TabIndex = 11
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown3.Location = New System.Drawing.Point(242, 93)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown3.TabIndex = 10
        '
        'TextBoxJ7
        '
        Me.TextBoxJ7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ7.Location = New System.Drawing.Point(3, 273)
        Me.TextBoxJ7.Name = "TextBoxJ7"
        Me.TextBoxJ7.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ7.TabIndex = 6
        Me.TextBoxJ7.Text = "Text 7"
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown7.Location = New System.Drawing.Point(242, 273)
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown7.TabIndex = 14
        '
        'NumericUpDown15
        '
        Me.NumericUpDown15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown15.Location = New System.Drawing.Point(293, 273)
        Me.NumericUpDown15.Name = "NumericUpDown15"
        Me.NumericUpDown15.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown15.TabIndex = 22
        '
        'TextBoxJ9
        '
        Me.TextBoxJ9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ9.Location = New System.Drawing.Point(3, 363)
        Me.TextBoxJ9.Name = "TextBoxJ9"
        Me.TextBoxJ9.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ9.TabIndex = 25
        Me.TextBoxJ9.Text = "Text 9"
        '
        'TextBoxJ10
        '
        Me.TextBoxJ10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ10.Location = New System.Drawing.Point(3, 408)
        Me.TextBoxJ10.Name = "TextBoxJ10"
        Me.TextBoxJ10.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ10.TabIndex = 26
        Me.TextBoxJ10.Text = "Text 10"
        '
        'TextBoxJ11
        '
        Me.TextBoxJ11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ11.Location = New System.Drawing.Point(3, 453)
        Me.TextBoxJ11.Name = "TextBoxJ11"
        Me.TextBoxJ11.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ11.TabIndex = 27
        Me.TextBoxJ11.Text = "Text 11"
        '
        'NumericUpDown17
        '
        Me.NumericUpDown17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown17.Location = New System.Drawing.Point(242, 363)
        Me.NumericUpDown17.Name = "NumericUpDown17"
        Me.NumericUpDown17.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown17.TabIndex = 29
        '
        'NumericUpDown18
        '
        Me.NumericUpDown18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown18.Location = New System.Drawing.Point(293, 363)
        Me.NumericUpDown18.Name = "NumericUpDown18"
        Me.NumericUpDown18.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown18.TabIndex = 30
        '
        'NumericUpDown19
        '
        Me.NumericUpDown19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown19.Location = New System.Drawing.Point(242, 408)
        Me.NumericUpDown19.Name = "NumericUpDown19"
        Me.NumericUpDown19.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown19.TabIndex = 31
        '
        'NumericUpDown20
        '
        Me.NumericUpDown20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown20.Location = New System.Drawing.Point(293, 408)
        Me.NumericUpDown20.Name = "NumericUpDown20"
        Me.NumericUpDown20.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown20.TabIndex = 32
        '
        'NumericUpDown21
        '
        Me.NumericUpDown21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown21.Location = New System.Drawing.Point(242, 453)
        Me.NumericUpDown21.Name = "NumericUpDown21"
        Me.NumericUpDown21.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown21.TabIndex = 33
        '
        'NumericUpDown22
        '
        Me.NumericUpDown22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown22.Location = New System.Drawing.Point(293, 453)
        Me.NumericUpDown22.Name = "NumericUpDown22"
        Me.NumericUpDown22.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown22.TabIndex = 34
        '
        'NumericUpDown23
        '
        Me.NumericUpDown23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown23.Location = New System.Drawing.Point(242, 498)
        Me.NumericUpDown23.Name = "NumericUpDown23"
        Me.NumericUpDown23.Size = New System.Drawing.Size(45, 20)
        Me.NumericUpDown23.TabIndex = 35
        '
        'TextBoxJ12
        '
        Me.TextBoxJ12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxJ12.Location = New System.Drawing.Point(3, 498)
        Me.TextBoxJ12.Name = "TextBoxJ12"
        Me.TextBoxJ12.Size = New System.Drawing.Size(233, 20)
        Me.TextBoxJ12.TabIndex = 28
        Me.TextBoxJ12.Text = "Text 12"
        '
        'NumericUpDown24
        '
        Me.NumericUpDown24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NumericUpDown24.Location = New System.Drawing.Point(293, 498)
        Me.NumericUpDown24.Name = "NumericUpDown24"
        Me.NumericUpDown24.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown24.TabIndex = 36
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(368, 84)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 38)
        Me.Button1.TabIndex = 18
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(368, 43)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(119, 29)
        Me.TextBox1.TabIndex = 19
        '
        'frmJSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 601)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJSettings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.NumericUpDown16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonJ27 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ26 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ25 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ24 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ23 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ22 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ21 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ20 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ19 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ18 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ16 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ15 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ14 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ13 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ12 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ11 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ10 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ9 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ8 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ7 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ6 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ5 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ4 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ3 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ2 As System.Windows.Forms.Button
    Friend WithEvents ButtonJ1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents NumericUpDown16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown15 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown14 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown13 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBoxJ8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ1 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBoxJ9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxJ12 As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown17 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown18 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown19 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown20 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown21 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown22 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown23 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown24 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonJ84 As System.Windows.Forms.Button
End Class
