Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents UltraGridClient As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button47 As System.Windows.Forms.Button
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents UltraGridPS As Infragistics.Win.UltraWinGrid.UltraGrid

    Friend WithEvents ButtonPStatus As System.Windows.Forms.Button

    Friend WithEvents LabelPStatus As System.Windows.Forms.Label

    Friend WithEvents fr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents it As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents se As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button49 As System.Windows.Forms.Button
    Friend WithEvents cboComports As System.Windows.Forms.ComboBox
    Friend WithEvents Button50 As System.Windows.Forms.Button
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents LabelGPSY As System.Windows.Forms.Label
    Friend WithEvents LabelGPSX As System.Windows.Forms.Label
    Friend WithEvents Dist2 As System.Windows.Forms.Label
    Friend WithEvents Dist1 As System.Windows.Forms.Label
    Friend WithEvents Druck2 As System.Windows.Forms.Label
    Friend WithEvents Druck1 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LabelFixSat As System.Windows.Forms.Label
    Friend WithEvents LabelLotLat As System.Windows.Forms.Label
    Friend WithEvents GPSFixSat As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents us As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBoxOSD As System.Windows.Forms.GroupBox
    Friend WithEvents Button52 As System.Windows.Forms.Button
    Friend WithEvents Button51 As System.Windows.Forms.Button
    Friend WithEvents Button53 As System.Windows.Forms.Button
    Friend WithEvents Button54 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button55 As System.Windows.Forms.Button
    Friend WithEvents ButtonLaser As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button57 As System.Windows.Forms.Button

    Friend WithEvents ptbr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dech As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button56 As System.Windows.Forms.Button

    Friend WithEvents PictureBoxLaser As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3D As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxPA As System.Windows.Forms.PictureBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents LabelTRL As System.Windows.Forms.Label
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOpCode As System.Windows.Forms.CheckBox
    Friend WithEvents TimerTest As System.Windows.Forms.Timer
    Friend WithEvents fi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button60 As System.Windows.Forms.Button
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents ButtonPDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonPRename As System.Windows.Forms.Button
    Friend WithEvents ZedGraphControlPressure As ZedGraph.ZedGraphControl
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
End Class
