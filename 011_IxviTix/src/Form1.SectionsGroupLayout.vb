Imports System
Imports System.IO.Ports
Imports System.Math
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.xml.serialization
Imports System.Data.SqlClient
Imports RALBEZO.PresentationLayer.ComponentParts
Imports Nini
Imports Nini.Config
Imports WinCanTG09.TG09Polyfunktionen
Imports WinCanTG09.modCrystalReport
Imports WinCanTG09.ManageLanguage
Imports TORLATIX.Tech.CS 'Technisches Dokumenten System
Imports TORLATIX.Data.Standards.StandardsAutoImport
Imports TORLATIX.Data.Standards
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports TORLATIX.Tech.CS.CUI.HELPER
Imports TORLATIX.Tech.CS.CUI.MODEL
Imports TORLATIX.Tech.CS.MenuFile
Imports Ionic.Zip
Imports System.xml.linq
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.Core
Imports System.Data.OleDb
Imports TORLATIX.LaserScan
Imports TORLATIX
Imports System.Windows.Forms
Imports TORLATIX.WinCanCOMM.PROTOCOL

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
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
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonJ84, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(310, 400)
        Me.TableLayoutPanel1.TabIndex = 16
        '
        'ButtonJ30
        '
        Me.ButtonJ30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ30.Location = New System.Drawing.Point(207, 363)
        Me.ButtonJ30.Name = "ButtonJ30"
        Me.ButtonJ30.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ30.TabIndex = 66
        Me.ButtonJ30.Text = "C"
        Me.ButtonJ30.UseVisualStyleBackColor = True
        Me.ButtonJ30.Visible = False
        '
        'ButtonJ29
        '
        Me.ButtonJ29.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ29.Location = New System.Drawing.Point(105, 363)
        Me.ButtonJ29.Name = "ButtonJ29"
        Me.ButtonJ29.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ29.TabIndex = 65
        Me.ButtonJ29.Text = "B"
        Me.ButtonJ29.UseVisualStyleBackColor = True
        Me.ButtonJ29.Visible = False
        '
        'ButtonJ28
        '
        Me.ButtonJ28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ28.Location = New System.Drawing.Point(3, 363)
        Me.ButtonJ28.Name = "ButtonJ28"
        Me.ButtonJ28.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ28.TabIndex = 64
        Me.ButtonJ28.Text = "A"
        Me.ButtonJ28.UseVisualStyleBackColor = True
        Me.ButtonJ28.Visible = False
        '
        'ButtonJ27
        '
        Me.ButtonJ27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ27.Location = New System.Drawing.Point(207, 323)
        Me.ButtonJ27.Name = "ButtonJ27"
        Me.ButtonJ27.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ27.TabIndex = 63
        Me.ButtonJ27.Text = "J27"
        Me.ButtonJ27.UseVisualStyleBackColor = True
        Me.ButtonJ27.Visible = False
        '
        'ButtonJ26
        '
        Me.ButtonJ26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ26.Location = New System.Drawing.Point(105, 323)
        Me.ButtonJ26.Name = "ButtonJ26"
        Me.ButtonJ26.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ26.TabIndex = 62
        Me.ButtonJ26.Text = "J26"
        Me.ButtonJ26.UseVisualStyleBackColor = True
        Me.ButtonJ26.Visible = False
        '
        'ButtonJ25
        '
        Me.ButtonJ25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ25.Location = New System.Drawing.Point(3, 323)
        Me.ButtonJ25.Name = "ButtonJ25"
        Me.ButtonJ25.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ25.TabIndex = 61
        Me.ButtonJ25.Text = "J25"
        Me.ButtonJ25.UseVisualStyleBackColor = True
        Me.ButtonJ25.Visible = False
        '
        'ButtonJ24
        '
        Me.ButtonJ24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ24.Location = New System.Drawing.Point(207, 283)
        Me.ButtonJ24.Name = "ButtonJ24"
        Me.ButtonJ24.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ24.TabIndex = 60
        Me.ButtonJ24.Text = "J24"
        Me.ButtonJ24.UseVisualStyleBackColor = True
        Me.ButtonJ24.Visible = False
        '
        'ButtonJ23
        '
        Me.ButtonJ23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ23.Location = New System.Drawing.Point(105, 283)
        Me.ButtonJ23.Name = "ButtonJ23"
        Me.ButtonJ23.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ23.TabIndex = 59
        Me.ButtonJ23.Text = "J23"
        Me.ButtonJ23.UseVisualStyleBackColor = True
        Me.ButtonJ23.Visible = False
        '
        'ButtonJ22
        '
        Me.ButtonJ22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ22.Location = New System.Drawing.Point(3, 283)
        Me.ButtonJ22.Name = "ButtonJ22"
        Me.ButtonJ22.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ22.TabIndex = 58
        Me.ButtonJ22.Text = "J22"
        Me.ButtonJ22.UseVisualStyleBackColor = True
        Me.ButtonJ22.Visible = False
        '
        'ButtonJ21
        '
        Me.ButtonJ21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ21.Location = New System.Drawing.Point(207, 243)
        Me.ButtonJ21.Name = "ButtonJ21"
        Me.ButtonJ21.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ21.TabIndex = 57
        Me.ButtonJ21.Text = "J21"
        Me.ButtonJ21.UseVisualStyleBackColor = True
        Me.ButtonJ21.Visible = False
        '
        'ButtonJ20
        '
        Me.ButtonJ20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ20.Location = New System.Drawing.Point(105, 243)
        Me.ButtonJ20.Name = "ButtonJ20"
        Me.ButtonJ20.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ20.TabIndex = 56
        Me.ButtonJ20.Text = "J20"
        Me.ButtonJ20.UseVisualStyleBackColor = True
        Me.ButtonJ20.Visible = False
        '
        'ButtonJ19
        '
        Me.ButtonJ19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ19.Location = New System.Drawing.Point(3, 243)
        Me.ButtonJ19.Name = "ButtonJ19"
        Me.ButtonJ19.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ19.TabIndex = 55
        Me.ButtonJ19.Text = "J19"
        Me.ButtonJ19.UseVisualStyleBackColor = True
        Me.ButtonJ19.Visible = False
        '
        'ButtonJ18
        '
        Me.ButtonJ18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ18.Location = New System.Drawing.Point(207, 203)
        Me.ButtonJ18.Name = "ButtonJ18"
        Me.ButtonJ18.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ18.TabIndex = 54
        Me.ButtonJ18.Text = "J18"
        Me.ButtonJ18.UseVisualStyleBackColor = True
        Me.ButtonJ18.Visible = False
        '
        'ButtonJ16
        '
        Me.ButtonJ16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ16.Location = New System.Drawing.Point(3, 203)
        Me.ButtonJ16.Name = "ButtonJ16"
        Me.ButtonJ16.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ16.TabIndex = 52
        Me.ButtonJ16.Text = "J16"
        Me.ButtonJ16.UseVisualStyleBackColor = True
        Me.ButtonJ16.Visible = False
        '
        'ButtonJ15
        '
        Me.ButtonJ15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ15.Location = New System.Drawing.Point(207, 163)
        Me.ButtonJ15.Name = "ButtonJ15"
        Me.ButtonJ15.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ15.TabIndex = 51
        Me.ButtonJ15.Text = "J15"
        Me.ButtonJ15.UseVisualStyleBackColor = True
        Me.ButtonJ15.Visible = False
        '
        'ButtonJ14
        '
        Me.ButtonJ14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ14.Location = New System.Drawing.Point(105, 163)
        Me.ButtonJ14.Name = "ButtonJ14"
        Me.ButtonJ14.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ14.TabIndex = 50
        Me.ButtonJ14.Text = "J14"
        Me.ButtonJ14.UseVisualStyleBackColor = True
        Me.ButtonJ14.Visible = False
        '
        'ButtonJ13
        '
        Me.ButtonJ13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ13.Location = New System.Drawing.Point(3, 163)
        Me.ButtonJ13.Name = "ButtonJ13"
        Me.ButtonJ13.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ13.TabIndex = 49
        Me.ButtonJ13.Text = "J13"
        Me.ButtonJ13.UseVisualStyleBackColor = True
        Me.ButtonJ13.Visible = False
        '
        'ButtonJ12
        '
        Me.ButtonJ12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ12.Location = New System.Drawing.Point(207, 123)
        Me.ButtonJ12.Name = "ButtonJ12"
        Me.ButtonJ12.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ12.TabIndex = 48
        Me.ButtonJ12.Text = "J12"
        Me.ButtonJ12.UseVisualStyleBackColor = True
        Me.ButtonJ12.Visible = False
        '
        'ButtonJ11
        '
        Me.ButtonJ11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ11.Location = New System.Drawing.Point(105, 123)
        Me.ButtonJ11.Name = "ButtonJ11"
        Me.ButtonJ11.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ11.TabIndex = 47
        Me.ButtonJ11.Text = "J11"
        Me.ButtonJ11.UseVisualStyleBackColor = True
        Me.ButtonJ11.Visible = False
        '
        'ButtonJ10
        '
        Me.ButtonJ10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ10.Location = New System.Drawing.Point(3, 123)
        Me.ButtonJ10.Name = "ButtonJ10"
        Me.ButtonJ10.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ10.TabIndex = 46
        Me.ButtonJ10.Text = "J10"
        Me.ButtonJ10.UseVisualStyleBackColor = True
        Me.ButtonJ10.Visible = False
        '
        'ButtonJ9
        '
        Me.ButtonJ9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ9.Location = New System.Drawing.Point(207, 83)
        Me.ButtonJ9.Name = "ButtonJ9"
        Me.ButtonJ9.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ9.TabIndex = 45
        Me.ButtonJ9.Text = "J9"
        Me.ButtonJ9.UseVisualStyleBackColor = True
        Me.ButtonJ9.Visible = False
        '
        'ButtonJ8
        '
        Me.ButtonJ8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ8.Location = New System.Drawing.Point(105, 83)
        Me.ButtonJ8.Name = "ButtonJ8"
        Me.ButtonJ8.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ8.TabIndex = 44
        Me.ButtonJ8.Text = "J8"
        Me.ButtonJ8.UseVisualStyleBackColor = True
        Me.ButtonJ8.Visible = False
        '
        'ButtonJ7
        '
        Me.ButtonJ7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ7.Location = New System.Drawing.Point(3, 83)
        Me.ButtonJ7.Name = "ButtonJ7"
        Me.ButtonJ7.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ7.TabIndex = 43
        Me.ButtonJ7.Text = "J7"
        Me.ButtonJ7.UseVisualStyleBackColor = True
        Me.ButtonJ7.Visible = False
        '
        'ButtonJ6
        '
        Me.ButtonJ6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ6.Location = New System.Drawing.Point(207, 43)
        Me.ButtonJ6.Name = "ButtonJ6"
        Me.ButtonJ6.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ6.TabIndex = 42
        Me.ButtonJ6.Text = "J6"
        Me.ButtonJ6.UseVisualStyleBackColor = True
        Me.ButtonJ6.Visible = False
        '
        'ButtonJ5
        '
        Me.ButtonJ5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ5.Location = New System.Drawing.Point(105, 43)
        Me.ButtonJ5.Name = "ButtonJ5"
        Me.ButtonJ5.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ5.TabIndex = 41
        Me.ButtonJ5.Text = "J5"
        Me.ButtonJ5.UseVisualStyleBackColor = True
        Me.ButtonJ5.Visible = False
        '
        'ButtonJ4
        '
        Me.ButtonJ4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ4.Location = New System.Drawing.Point(3, 43)
        Me.ButtonJ4.Name = "ButtonJ4"
        Me.ButtonJ4.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ4.TabIndex = 40
        Me.ButtonJ4.Text = "J4"
        Me.ButtonJ4.UseVisualStyleBackColor = True
        Me.ButtonJ4.Visible = False
        '
        'ButtonJ3
        '
        Me.ButtonJ3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ3.Location = New System.Drawing.Point(207, 3)
        Me.ButtonJ3.Name = "ButtonJ3"
        Me.ButtonJ3.Size = New System.Drawing.Size(100, 34)
        Me.ButtonJ3.TabIndex = 39
        Me.ButtonJ3.Text = "J3"
        Me.ButtonJ3.UseVisualStyleBackColor = True
        Me.ButtonJ3.Visible = False
        '
        'ButtonJ2
        '
        Me.ButtonJ2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ2.Location = New System.Drawing.Point(105, 3)
        Me.ButtonJ2.Name = "ButtonJ2"
        Me.ButtonJ2.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ2.TabIndex = 38
        Me.ButtonJ2.Text = "J2"
        Me.ButtonJ2.UseVisualStyleBackColor = True
        Me.ButtonJ2.Visible = False
        '
        'ButtonJ1
        '
        Me.ButtonJ1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ1.Location = New System.Drawing.Point(3, 3)
        Me.ButtonJ1.Name = "ButtonJ1"
        Me.ButtonJ1.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ1.TabIndex = 37
        Me.ButtonJ1.Text = "J1"
        Me.ButtonJ1.UseVisualStyleBackColor = True
        Me.ButtonJ1.Visible = False
        '
        'ButtonJ84
        '
        Me.ButtonJ84.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonJ84.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJ84.Location = New System.Drawing.Point(105, 203)
        Me.ButtonJ84.Name = "ButtonJ84"
        Me.ButtonJ84.Size = New System.Drawing.Size(96, 34)
        Me.ButtonJ84.TabIndex = 67
        Me.ButtonJ84.Text = "J17"
        Me.ButtonJ84.UseVisualStyleBackColor = True
        Me.ButtonJ84.Visible = False
        '
        'TabControlIBAK
        '
        Me.TabControlIBAK.Controls.Add(Me.TabPage2)
        Me.TabControlIBAK.Controls.Add(Me.TabPage4)
        Me.TabControlIBAK.Controls.Add(Me.TabPage5)
        Me.TabControlIBAK.Location = New System.Drawing.Point(6, 20)
        Me.TabControlIBAK.Name = "TabControlIBAK"
        Me.TabControlIBAK.SelectedIndex = 0
        Me.TabControlIBAK.Size = New System.Drawing.Size(337, 446)
        Me.TabControlIBAK.TabIndex = 12
        Me.TabControlIBAK.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(329, 417)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Camera Control"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button85, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.Button84, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.Button64, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Button63, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Button82, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Button61, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button70, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button71, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Button59, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Button75, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Button72, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Button74, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Button73, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Button77, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Button76, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 5)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(323, 411)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Button85
        '
        Me.Button85.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button85.Location = New System.Drawing.Point(3, 360)
        Me.Button85.Name = "Button85"
        Me.Button85.Size = New System.Drawing.Size(155, 48)
        Me.Button85.TabIndex = 31
        Me.Button85.Text = "Camera mode"
        Me.Button85.UseVisualStyleBackColor = True
        '
        'Button84
        '
        Me.Button84.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button84.Location = New System.Drawing.Point(164, 360)
        Me.Button84.Name = "Button84"
        Me.Button84.Size = New System.Drawing.Size(156, 48)
        Me.Button84.TabIndex = 30
        Me.Button84.UseVisualStyleBackColor = True
        '
        'Button64
        '
        Me.Button64.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button64.Location = New System.Drawing.Point(3, 309)
        Me.Button64.Name = "Button64"
        Me.Button64.Size = New System.Drawing.Size(155, 45)
        Me.Button64.TabIndex = 27
        Me.Button64.Text = "Diameter measurement"
        Me.Button64.UseVisualStyleBackColor = True
        '
        'Button63
        '
        Me.Button63.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button63.Location = New System.Drawing.Point(164, 309)
        Me.Button63.Name = "Button63"
        Me.Button63.Size = New System.Drawing.Size(156, 45)
        Me.Button63.TabIndex = 26
        Me.Button63.Text = "Crack Width measurement"
        Me.Button63.UseVisualStyleBackColor = True
        '
        'Button82
        '
        Me.Button82.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button82.Location = New System.Drawing.Point(3, 258)
        Me.Button82.Name = "Button82"
        Me.Button82.Size = New System.Drawing.Size(155, 45)
        Me.Button82.TabIndex = 28
        Me.Button82.Text = "Tracking Status: Off"
        Me.Button82.UseVisualStyleBackColor = True
        '
        'Button61
        '
        Me.Button61.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button61.Location = New System.Drawing.Point(3, 3)
        Me.Button61.Name = "Button61"
        Me.Button61.Size = New System.Drawing.Size(155, 45)
        Me.Button61.TabIndex = 12
        Me.Button61.Text = "Laser Status: off"
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Button70
        '
        Me.Button70.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button70.Location = New System.Drawing.Point(164, 3)
        Me.Button70.Name = "Button70"
        Me.Button70.Size = New System.Drawing.Size(156, 45)
        Me.Button70.TabIndex = 19
        Me.Button70.Text = "Camera Move Home"
        Me.Button70.UseVisualStyleBackColor = True
        '
        'Button71
        '
        Me.Button71.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button71.Location = New System.Drawing.Point(3, 54)
        Me.Button71.Name = "Button71"
        Me.Button71.Size = New System.Drawing.Size(155, 45)
        Me.Button71.TabIndex = 20
        Me.Button71.Text = "Zoom +"
        Me.Button71.UseVisualStyleBackColor = True
        '
        'Button59
        '
        Me.Button59.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button59.Location = New System.Drawing.Point(3, 207)
        Me.Button59.Name = "Button59"
        Me.Button59.Size = New System.Drawing.Size(155, 45)
        Me.Button59.TabIndex = 27
        Me.Button59.Text = "Shutter Default"
        Me.Button59.UseVisualStyleBackColor = True
        '
        'Button75
        '
        Me.Button75.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button75.Location = New System.Drawing.Point(164, 207)
        Me.Button75.Name = "Button75"
        Me.Button75.Size = New System.Drawing.Size(156, 45)
        Me.Button75.TabIndex = 24
        Me.Button75.Text = "Autofocus Off"
        Me.Button75.UseVisualStyleBackColor = True
        '
        'Button72
        '
        Me.Button72.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button72.Location = New System.Drawing.Point(164, 54)
        Me.Button72.Name = "Button72"
        Me.Button72.Size = New System.Drawing.Size(156, 45)
        Me.Button72.TabIndex = 21
        Me.Button72.Text = "Zoom -"
        Me.Button72.UseVisualStyleBackColor = True
        '
        'Button74
        '
        Me.Button74.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button74.Location = New System.Drawing.Point(3, 105)
        Me.Button74.Name = "Button74"
        Me.Button74.Size = New System.Drawing.Size(155, 45)
        Me.Button74.TabIndex = 23
        Me.Button74.Text = "Focus +"
        Me.Button74.UseVisualStyleBackColor = True
        '
        'Button73
        '
        Me.Button73.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button73.Location = New System.Drawing.Point(164, 105)
        Me.Button73.Name = "Button73"
        Me.Button73.Size = New System.Drawing.Size(156, 45)
        Me.Button73.TabIndex = 22
        Me.Button73.Text = "Focus -"
        Me.Button73.UseVisualStyleBackColor = True
        '
        'Button77
        '
        Me.Button77.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button77.Location = New System.Drawing.Point(3, 156)
        Me.Button77.Name = "Button77"
        Me.Button77.Size = New System.Drawing.Size(155, 45)
        Me.Button77.TabIndex = 25
        Me.Button77.Text = "Shutter +"
        Me.Button77.UseVisualStyleBackColor = True
        '
        'Button76
        '
        Me.Button76.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button76.Location = New System.Drawing.Point(164, 156)
        Me.Button76.Name = "Button76"
        Me.Button76.Size = New System.Drawing.Size(156, 45)
        Me.Button76.TabIndex = 24
        Me.Button76.Text = "Shutter -"
        Me.Button76.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TrackBar1, 0, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(164, 258)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34.54546!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 65.45454!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(156, 45)
        Me.TableLayoutPanel3.TabIndex = 29
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Light"
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.Location = New System.Drawing.Point(3, 18)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(150, 24)
        Me.TrackBar1.TabIndex = 25
        Me.TrackBar1.Value = 50
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ListBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(329, 417)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Version"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ListBox3
        '
        Me.ListBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 16
        Me.ListBox3.Location = New System.Drawing.Point(0, 0)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.ScrollAlwaysVisible = True
        Me.ListBox3.Size = New System.Drawing.Size(329, 417)
        Me.ListBox3.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button83)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(329, 417)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Full Control"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button83
        '
        Me.Button83.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button83.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button83.Image = CType(resources.GetObject("Button83.Image"), System.Drawing.Image)
        Me.Button83.Location = New System.Drawing.Point(12, 244)
        Me.Button83.Name = "Button83"
        Me.Button83.Size = New System.Drawing.Size(304, 66)
        Me.Button83.TabIndex = 42
        Me.Button83.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.Button62)
        Me.Panel3.Controls.Add(Me.Button39)
        Me.Panel3.Controls.Add(Me.Button17)
        Me.Panel3.Controls.Add(Me.Button35)
        Me.Panel3.Controls.Add(Me.Button40)
        Me.Panel3.Controls.Add(Me.Button33)
        Me.Panel3.Controls.Add(Me.Button32)
        Me.Panel3.Controls.Add(Me.Button29)
        Me.Panel3.Controls.Add(Me.Button18)
        Me.Panel3.Controls.Add(Me.ButtonDown)
        Me.Panel3.Controls.Add(Me.ButtonUp)
        Me.Panel3.Controls.Add(Me.ButtonAddObs)
        Me.Panel3.Controls.Add(Me.Button19)
        Me.Panel3.Location = New System.Drawing.Point(-2, 504)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(346, 123)
        Me.Panel3.TabIndex = 10
        '
        'Button62
        '
        Me.Button62.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button62.Image = CType(resources.GetObject("Button62.Image"), System.Drawing.Image)
        Me.Button62.Location = New System.Drawing.Point(198, 74)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(48, 48)
        Me.Button62.TabIndex = 37
        Me.Button62.UseVisualStyleBackColor = True
        Me.Button62.Visible = False
        '
        'Button39
        '
        Me.Button39.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button39.Image = CType(resources.GetObject("Button39.Image"), System.Drawing.Image)
        Me.Button39.Location = New System.Drawing.Point(198, 3)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(48, 48)
        Me.Button39.TabIndex = 13
        Me.Button39.UseVisualStyleBackColor = True
        Me.Button39.Visible = False
        '
        'Button17
        '
        Me.Button17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button17.Image = CType(resources.GetObject("Button17.Image"), System.Drawing.Image)
        Me.Button17.Location = New System.Drawing.Point(103, 74)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(48, 48)
        Me.Button17.TabIndex = 12
        Me.Button17.UseVisualStyleBackColor = True
        Me.Button17.Visible = False
        '
        'Button35
        '
        Me.Button35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button35.Image = CType(resources.GetObject("Button35.Image"), System.Drawing.Image)
        Me.Button35.Location = New System.Drawing.Point(102, 3)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(48, 48)
        Me.Button35.TabIndex = 8
        Me.Button35.UseVisualStyleBackColor = True
        Me.Button35.Visible = False
        '
        'Button40
        '
        Me.Button40.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button40.Image = CType(resources.GetObject("Button40.Image"), System.Drawing.Image)
        Me.Button40.Location = New System.Drawing.Point(199, 74)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(48, 48)
        Me.Button40.TabIndex = 11
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button33.Image = CType(resources.GetObject("Button33.Image"), System.Drawing.Image)
        Me.Button33.Location = New System.Drawing.Point(248, 74)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(48, 48)
        Me.Button33.TabIndex = 7
        Me.Button33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button32.Image = CType(resources.GetObject("Button32.Image"), System.Drawing.Image)
        Me.Button32.Location = New System.Drawing.Point(3, 74)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(48, 48)
        Me.Button32.TabIndex = 6
        Me.Button32.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button29.Image = CType(resources.GetObject("Button29.Image"), System.Drawing.Image)
        Me.Button29.Location = New System.Drawing.Point(3, 3)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(48, 48)
        Me.Button29.TabIndex = 5
        Me.Button29.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button18.Image = CType(resources.GetObject("Button18.Image"), System.Drawing.Image)
        Me.Button18.Location = New System.Drawing.Point(297, 74)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(48, 48)
        Me.Button18.TabIndex = 3
        Me.Button18.UseVisualStyleBackColor = True
        '
        'ButtonDown
        '
        Me.ButtonDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonDown.Image = CType(resources.GetObject("ButtonDown.Image"), System.Drawing.Image)
        Me.ButtonDown.Location = New System.Drawing.Point(53, 74)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(48, 48)
        Me.ButtonDown.TabIndex = 2
        Me.ButtonDown.UseVisualStyleBackColor = True
        '
        'ButtonUp
        '
        Me.ButtonUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonUp.Image = CType(resources.GetObject("ButtonUp.Image"), System.Drawing.Image)
        Me.ButtonUp.Location = New System.Drawing.Point(52, 3)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(48, 48)
        Me.ButtonUp.TabIndex = 1
        Me.ButtonUp.UseVisualStyleBackColor = True
        '
        'ButtonAddObs
        '
        Me.ButtonAddObs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddObs.Image = CType(resources.GetObject("ButtonAddObs.Image"), System.Drawing.Image)
        Me.ButtonAddObs.Location = New System.Drawing.Point(247, 3)
        Me.ButtonAddObs.Name = "ButtonAddObs"
        Me.ButtonAddObs.Size = New System.Drawing.Size(48, 48)
        Me.ButtonAddObs.TabIndex = 0
        Me.ButtonAddObs.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonAddObs.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button19.Image = CType(resources.GetObject("Button19.Image"), System.Drawing.Image)
        Me.Button19.Location = New System.Drawing.Point(296, 3)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(48, 48)
        Me.Button19.TabIndex = 4
        Me.Button19.UseVisualStyleBackColor = True
        '
        'UltraGridSec
        '
        Me.UltraGridSec.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance7.Image = resources.GetObject("Appearance37.Image")
        Me.UltraGridSec.DisplayLayout.AddNewBox.ButtonAppearance = appearance7
        Me.UltraGridSec.DisplayLayout.AddNewBox.ButtonConnectorStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraGridSec.DisplayLayout.AddNewBox.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.UltraGridSec.DisplayLayout.AddNewBox.Prompt = " "
        Me.UltraGridSec.DisplayLayout.AddNewBox.Style = Infragistics.Win.UltraWinGrid.AddNewBoxStyle.Compact
        appearance1.BackColor = System.Drawing.Color.Transparent
        appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.UltraGridSec.DisplayLayout.Appearance = appearance1
        Me.UltraGridSec.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.UltraGridSec.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGridSec.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridSec.DisplayLayout.GroupByBox.Appearance = appearance2
        appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridSec.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3
        Me.UltraGridSec.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraGridSec.DisplayLayout.GroupByBox.Hidden = True
        appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        appearance4.BackColor2 = System.Drawing.SystemColors.Control
        appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.UltraGridSec.DisplayLayout.GroupByBox.PromptAppearance = appearance4
        Me.UltraGridSec.DisplayLayout.LoadStyle = Infragistics.Win.UltraWinGrid.LoadStyle.LoadOnDemand
        Me.UltraGridSec.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGridSec.DisplayLayout.MaxRowScrollRegions = 1
        appearance11.BackColor = System.Drawing.SystemColors.Window
        appearance11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UltraGridSec.DisplayLayout.Override.ActiveCellAppearance = appearance11
        appearance6.BackColor = System.Drawing.SystemColors.Highlight
        appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.UltraGridSec.DisplayLayout.Override.ActiveRowAppearance = appearance6
        Me.UltraGridSec.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.UltraGridSec.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.UltraGridSec.DisplayLayout.Override.CardAreaAppearance = appearance5
        appearance10.BorderColor = System.Drawing.Color.Silver
        appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.UltraGridSec.DisplayLayout.Override.CellAppearance = appearance10
        Me.UltraGridSec.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.UltraGridSec.DisplayLayout.Override.CellPadding = 0
        appearance9.BackColor = System.Drawing.SystemColors.Control
        appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.UltraGridSec.DisplayLayout.Override.GroupByRowAppearance = appearance9
        appearance8.TextHAlignAsString = "Left"
        Me.UltraGridSec.DisplayLayout.Override.HeaderAppearance = appearance8
        Me.UltraGridSec.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGridSec.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
    End Sub

End Class
