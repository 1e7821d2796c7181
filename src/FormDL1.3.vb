Imports PuertoSerie
Imports System.Data.OleDb


#Region " Form1 "
Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageDB = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBoxFileName = New System.Windows.Forms.GroupBox()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.RichTextBoxDB = New System.Windows.Forms.RichTextBox()
        Me.GroupBoxDBM = New System.Windows.Forms.GroupBox()
        Me.cmdCloseDB = New System.Windows.Forms.Button()
        Me.cmdSaveDB = New System.Windows.Forms.Button()
        Me.cmdShowDB = New System.Windows.Forms.Button()
        Me.cmdOpenDB = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.TabPagePC = New System.Windows.Forms.TabPage()
        Me.cmdGhost = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxFileName2 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBoxDBC = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgressBarDelayedD = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDownMinutes = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxDelayedD = New System.Windows.Forms.CheckBox()
        Me.cmdDelayedDownload = New System.Windows.Forms.Button()
        Me.CheckBoxDeleteDB = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFormat = New System.Windows.Forms.CheckBox()
        Me.ProgressBarDownloadDB = New System.Windows.Forms.ProgressBar()
        Me.cmdDownloadDB = New System.Windows.Forms.Button()
        Me.cmdDeleteDB = New System.Windows.Forms.Button()
        Me.ProgressBarDeleteDB = New System.Windows.Forms.ProgressBar()
        Me.GroupBoxSync = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblCheckTime = New System.Windows.Forms.Label()
        Me.LblSetTime = New System.Windows.Forms.Label()
        Me.LblSetDate = New System.Windows.Forms.Label()
        Me.LblCheckDate = New System.Windows.Forms.Label()
        Me.cmdSetCLK = New System.Windows.Forms.Button()
        Me.cmdCheckCLK = New System.Windows.Forms.Button()
        Me.cmdExit2 = New System.Windows.Forms.Button()
        Me.GroupBoxDL = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.cmdDisconnect = New System.Windows.Forms.Button()
        Me.NumericUpDownPort = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDownID = New System.Windows.Forms.NumericUpDown()
        Me.ProgressBarFreeMem = New System.Windows.Forms.ProgressBar()
        Me.LblPercent2 = New System.Windows.Forms.Label()
        Me.LblPercent1 = New System.Windows.Forms.Label()
        Me.cmdAbout = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPageDB.SuspendLayout()
        Me.GroupBoxFileName.SuspendLayout()
        Me.GroupBoxDBM.SuspendLayout()
        Me.TabPagePC.SuspendLayout()
        Me.GroupBoxFileName2.SuspendLayout()
        Me.GroupBoxDBC.SuspendLayout()
        CType(Me.NumericUpDownMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSync.SuspendLayout()
        Me.GroupBoxDL.SuspendLayout()
        CType(Me.NumericUpDownPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 430)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(736, 16)
        Me.StatusBar1.TabIndex = 5
        Me.StatusBar1.Text = "StatusBar"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageDB)
        Me.TabControl1.Controls.Add(Me.TabPagePC)
        Me.TabControl1.ItemSize = New System.Drawing.Size(62, 18)
        Me.TabControl1.Location = New System.Drawing.Point(-4, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 432)
        Me.TabControl1.TabIndex = 4
        '
        'TabPageDB
        '
        Me.TabPageDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.TabPageDB.Controls.Add(Me.Label7)
        Me.TabPageDB.Controls.Add(Me.GroupBoxFileName)
        Me.TabPageDB.Controls.Add(Me.RichTextBoxDB)
        Me.TabPageDB.Controls.Add(Me.GroupBoxDBM)
        Me.TabPageDB.Controls.Add(Me.cmdExit)
        Me.TabPageDB.ForeColor = System.Drawing.Color.White
        Me.TabPageDB.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDB.Name = "TabPageDB"
        Me.TabPageDB.Size = New System.Drawing.Size(736, 406)
        Me.TabPageDB.TabIndex = 0
        Me.TabPageDB.Text = "DataBase"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(608, 312)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 56)
        Me.Label7.TabIndex = 86
        Me.Label7.Text = "priritro"
        '
        'GroupBoxFileName
        '
        Me.GroupBoxFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxFileName.Controls.Add(Me.LblFile)
        Me.GroupBoxFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxFileName.ForeColor = System.Drawing.Color.White
        Me.GroupBoxFileName.Location = New System.Drawing.Point(40, 8)
        Me.GroupBoxFileName.Name = "GroupBoxFileName"
        Me.GroupBoxFileName.Size = New System.Drawing.Size(656, 40)
        Me.GroupBoxFileName.TabIndex = 85
        Me.GroupBoxFileName.TabStop = False
        Me.GroupBoxFileName.Text = "File Path"
        '
        'LblFile
        '
        Me.LblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile.Location = New System.Drawing.Point(13, 19)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(619, 16)
        Me.LblFile.TabIndex = 93
        Me.LblFile.Text = "No File"
        '
        'RichTextBoxDB
        '
        Me.RichTextBoxDB.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.RichTextBoxDB.Location = New System.Drawing.Point(40, 58)
        Me.RichTextBoxDB.Name = "RichTextBoxDB"
        Me.RichTextBoxDB.ReadOnly = True
        Me.RichTextBoxDB.Size = New System.Drawing.Size(656, 240)
        Me.RichTextBoxDB.TabIndex = 84
        Me.RichTextBoxDB.Text = ""
        '
        'GroupBoxDBM
        '
        Me.GroupBoxDBM.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxDBM.Controls.Add(Me.cmdCloseDB)
        Me.GroupBoxDBM.Controls.Add(Me.cmdSaveDB)
        Me.GroupBoxDBM.Controls.Add(Me.cmdShowDB)
        Me.GroupBoxDBM.Controls.Add(Me.cmdOpenDB)
        Me.GroupBoxDBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxDBM.ForeColor = System.Drawing.Color.White
        Me.GroupBoxDBM.Location = New System.Drawing.Point(240, 304)
        Me.GroupBoxDBM.Name = "GroupBoxDBM"
        Me.GroupBoxDBM.Size = New System.Drawing.Size(280, 96)
        Me.GroupBoxDBM.TabIndex = 83
        Me.GroupBoxDBM.TabStop = False
        Me.GroupBoxDBM.Text = "Files Management"
        '
        'cmdCloseDB
        '
        Me.cmdCloseDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdCloseDB.Enabled = False
        Me.cmdCloseDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseDB.ForeColor = System.Drawing.Color.White
        Me.cmdCloseDB.Location = New System.Drawing.Point(152, 56)
        Me.cmdCloseDB.Name = "cmdCloseDB"
        Me.cmdCloseDB.Size = New System.Drawing.Size(104, 24)
        Me.cmdCloseDB.TabIndex = 87
        Me.cmdCloseDB.Text = "Close File"
        '
        'cmdSaveDB
        '
        Me.cmdSaveDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdSaveDB.Enabled = False
        Me.cmdSaveDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveDB.ForeColor = System.Drawing.Color.White
        Me.cmdSaveDB.Location = New System.Drawing.Point(24, 56)
        Me.cmdSaveDB.Name = "cmdSaveDB"
        Me.cmdSaveDB.Size = New System.Drawing.Size(104, 24)
        Me.cmdSaveDB.TabIndex = 86
        Me.cmdSaveDB.Text = "Save As.."
        '
        'cmdShowDB
        '
        Me.cmdShowDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdShowDB.Enabled = False
        Me.cmdShowDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowDB.ForeColor = System.Drawing.Color.White
        Me.cmdShowDB.Location = New System.Drawing.Point(152, 24)
        Me.cmdShowDB.Name = "cmdShowDB"
        Me.cmdShowDB.Size = New System.Drawing.Size(104, 24)
        Me.cmdShowDB.TabIndex = 85
        Me.cmdShowDB.Text = "Show DB File"
        '
        'cmdOpenDB
        '
        Me.cmdOpenDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdOpenDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenDB.ForeColor = System.Drawing.Color.White
        Me.cmdOpenDB.Location = New System.Drawing.Point(24, 24)
        Me.cmdOpenDB.Name = "cmdOpenDB"
        Me.cmdOpenDB.Size = New System.Drawing.Size(104, 24)
        Me.cmdOpenDB.TabIndex = 84
        Me.cmdOpenDB.Text = "Open File"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.White
        Me.cmdExit.Location = New System.Drawing.Point(664, 376)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(56, 24)
        Me.cmdExit.TabIndex = 16
        Me.cmdExit.Text = "Exit"
        '
        'TabPagePC
        '
        Me.TabPagePC.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.TabPagePC.Controls.Add(Me.cmdGhost)
        Me.TabPagePC.Controls.Add(Me.Label1)
        Me.TabPagePC.Controls.Add(Me.GroupBoxFileName2)
        Me.TabPagePC.Controls.Add(Me.Label6)
        Me.TabPagePC.Controls.Add(Me.GroupBoxDBC)
        Me.TabPagePC.Controls.Add(Me.GroupBoxSync)
        Me.TabPagePC.Controls.Add(Me.cmdExit2)
        Me.TabPagePC.Controls.Add(Me.GroupBoxDL)
        Me.TabPagePC.Controls.Add(Me.ProgressBarFreeMem)
        Me.TabPagePC.Controls.Add(Me.LblPercent2)
        Me.TabPagePC.Controls.Add(Me.LblPercent1)
        Me.TabPagePC.Controls.Add(Me.cmdAbout)
        Me.TabPagePC.ForeColor = System.Drawing.Color.Black
        Me.TabPagePC.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePC.Name = "TabPagePC"
        Me.TabPagePC.Size = New System.Drawing.Size(736, 406)
        Me.TabPagePC.TabIndex = 1
        Me.TabPagePC.Text = "PC Connection"
        Me.TabPagePC.Visible = False
        '
        'cmdGhost
        '
        Me.cmdGhost.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdGhost.Enabled = False
        Me.cmdGhost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGhost.ForeColor = System.Drawing.Color.White
        Me.cmdGhost.Location = New System.Drawing.Point(664, 96)
        Me.cmdGhost.Name = "cmdGhost"
        Me.cmdGhost.Size = New System.Drawing.Size(56, 24)
        Me.cmdGhost.TabIndex = 98
        Me.cmdGhost.Text = "Do"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(608, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "Free Mem:"
        '
        'GroupBoxFileName2
        '
        Me.GroupBoxFileName2.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxFileName2.Controls.Add(Me.Label12)
        Me.GroupBoxFileName2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxFileName2.ForeColor = System.Drawing.Color.White
        Me.GroupBoxFileName2.Location = New System.Drawing.Point(40, 8)
        Me.GroupBoxFileName2.Name = "GroupBoxFileName2"
        Me.GroupBoxFileName2.Size = New System.Drawing.Size(656, 40)
        Me.GroupBoxFileName2.TabIndex = 92
        Me.GroupBoxFileName2.TabStop = False
        Me.GroupBoxFileName2.Text = "File Path"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(13, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(619, 16)
        Me.Label12.TabIndex = 92
        Me.Label12.Text = "No File"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(608, 312)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 56)
        Me.Label6.TabIndex = 91
        Me.Label6.Text = "priritro"
        '
        'GroupBoxDBC
        '
        Me.GroupBoxDBC.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxDBC.Controls.Add(Me.Label4)
        Me.GroupBoxDBC.Controls.Add(Me.ProgressBarDelayedD)
        Me.GroupBoxDBC.Controls.Add(Me.Label3)
        Me.GroupBoxDBC.Controls.Add(Me.NumericUpDownMinutes)
        Me.GroupBoxDBC.Controls.Add(Me.CheckBoxDelayedD)
        Me.GroupBoxDBC.Controls.Add(Me.cmdDelayedDownload)
        Me.GroupBoxDBC.Controls.Add(Me.CheckBoxDeleteDB)
        Me.GroupBoxDBC.Controls.Add(Me.CheckBoxFormat)
        Me.GroupBoxDBC.Controls.Add(Me.ProgressBarDownloadDB)
        Me.GroupBoxDBC.Controls.Add(Me.cmdDownloadDB)
        Me.GroupBoxDBC.Controls.Add(Me.cmdDeleteDB)
        Me.GroupBoxDBC.Controls.Add(Me.ProgressBarDeleteDB)
        Me.GroupBoxDBC.Enabled = False
        Me.GroupBoxDBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxDBC.ForeColor = System.Drawing.Color.White
        Me.GroupBoxDBC.Location = New System.Drawing.Point(40, 240)
        Me.GroupBoxDBC.Name = "GroupBoxDBC"
        Me.GroupBoxDBC.Size = New System.Drawing.Size(560, 160)
        Me.GroupBoxDBC.TabIndex = 90
        Me.GroupBoxDBC.TabStop = False
        Me.GroupBoxDBC.Text = "DB Commands"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(255, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 106
        Me.Label4.Text = "Time remaining"
        '
        'ProgressBarDelayedD
        '
        Me.ProgressBarDelayedD.Location = New System.Drawing.Point(232, 124)
        Me.ProgressBarDelayedD.Maximum = 8640
        Me.ProgressBarDelayedD.Name = "ProgressBarDelayedD"
        Me.ProgressBarDelayedD.Size = New System.Drawing.Size(136, 16)
        Me.ProgressBarDelayedD.Step = 1
        Me.ProgressBarDelayedD.TabIndex = 105
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 104
        Me.Label3.Text = "Minutes"
        '
        'NumericUpDownMinutes
        '
        Me.NumericUpDownMinutes.Enabled = False
        Me.NumericUpDownMinutes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownMinutes.Location = New System.Drawing.Point(152, 122)
        Me.NumericUpDownMinutes.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.NumericUpDownMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownMinutes.Name = "NumericUpDownMinutes"
        Me.NumericUpDownMinutes.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDownMinutes.TabIndex = 102
        Me.NumericUpDownMinutes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxDelayedD
        '
        Me.CheckBoxDelayedD.Location = New System.Drawing.Point(417, 59)
        Me.CheckBoxDelayedD.Name = "CheckBoxDelayedD"
        Me.CheckBoxDelayedD.Size = New System.Drawing.Size(128, 32)
        Me.CheckBoxDelayedD.TabIndex = 100
        Me.CheckBoxDelayedD.Text = "Delayed Donwload"
        '
        'cmdDelayedDownload
        '
        Me.cmdDelayedDownload.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdDelayedDownload.Enabled = False
        Me.cmdDelayedDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelayedDownload.ForeColor = System.Drawing.Color.White
        Me.cmdDelayedDownload.Location = New System.Drawing.Point(24, 110)
        Me.cmdDelayedDownload.Name = "cmdDelayedDownload"
        Me.cmdDelayedDownload.Size = New System.Drawing.Size(96, 40)
        Me.cmdDelayedDownload.TabIndex = 98
        Me.cmdDelayedDownload.Text = "Start Delayed DB Download"
        '
        'CheckBoxDeleteDB
        '
        Me.CheckBoxDeleteDB.Enabled = False
        Me.CheckBoxDeleteDB.Location = New System.Drawing.Point(416, 120)
        Me.CheckBoxDeleteDB.Name = "CheckBoxDeleteDB"
        Me.CheckBoxDeleteDB.Size = New System.Drawing.Size(96, 24)
        Me.CheckBoxDeleteDB.TabIndex = 97
        Me.CheckBoxDeleteDB.Text = "Delete DB?"
        '
        'CheckBoxFormat
        '
        Me.CheckBoxFormat.Location = New System.Drawing.Point(417, 32)
        Me.CheckBoxFormat.Name = "CheckBoxFormat"
        Me.CheckBoxFormat.Size = New System.Drawing.Size(96, 24)
        Me.CheckBoxFormat.TabIndex = 96
        Me.CheckBoxFormat.Text = "Format DB"
        '
        'ProgressBarDownloadDB
        '
        Me.ProgressBarDownloadDB.Location = New System.Drawing.Point(152, 67)
        Me.ProgressBarDownloadDB.Maximum = 16384
        Me.ProgressBarDownloadDB.Name = "ProgressBarDownloadDB"
        Me.ProgressBarDownloadDB.Size = New System.Drawing.Size(216, 16)
        Me.ProgressBarDownloadDB.Step = 1
        Me.ProgressBarDownloadDB.TabIndex = 95
        '
        'cmdDownloadDB
        '
        Me.cmdDownloadDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdDownloadDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownloadDB.ForeColor = System.Drawing.Color.White
        Me.cmdDownloadDB.Location = New System.Drawing.Point(24, 64)
        Me.cmdDownloadDB.Name = "cmdDownloadDB"
        Me.cmdDownloadDB.Size = New System.Drawing.Size(96, 24)
        Me.cmdDownloadDB.TabIndex = 88
        Me.cmdDownloadDB.Text = "Download DB"
        '
        'cmdDeleteDB
        '
        Me.cmdDeleteDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdDeleteDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteDB.ForeColor = System.Drawing.Color.White
        Me.cmdDeleteDB.Location = New System.Drawing.Point(24, 32)
        Me.cmdDeleteDB.Name = "cmdDeleteDB"
        Me.cmdDeleteDB.Size = New System.Drawing.Size(96, 24)
        Me.cmdDeleteDB.TabIndex = 87
        Me.cmdDeleteDB.Text = "Delete DB"
        '
        'ProgressBarDeleteDB
        '
        Me.ProgressBarDeleteDB.Location = New System.Drawing.Point(152, 37)
        Me.ProgressBarDeleteDB.Maximum = 780
        Me.ProgressBarDeleteDB.Name = "ProgressBarDeleteDB"
        Me.ProgressBarDeleteDB.Size = New System.Drawing.Size(216, 16)
        Me.ProgressBarDeleteDB.Step = 1
        Me.ProgressBarDeleteDB.TabIndex = 88
        '
        'GroupBoxSync
        '
        Me.GroupBoxSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxSync.Controls.Add(Me.Label11)
        Me.GroupBoxSync.Controls.Add(Me.Label10)
        Me.GroupBoxSync.Controls.Add(Me.LblCheckTime)
        Me.GroupBoxSync.Controls.Add(Me.LblSetTime)
        Me.GroupBoxSync.Controls.Add(Me.LblSetDate)
        Me.GroupBoxSync.Controls.Add(Me.LblCheckDate)
        Me.GroupBoxSync.Controls.Add(Me.cmdSetCLK)
        Me.GroupBoxSync.Controls.Add(Me.cmdCheckCLK)
        Me.GroupBoxSync.Enabled = False
        Me.GroupBoxSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxSync.ForeColor = System.Drawing.Color.White
        Me.GroupBoxSync.Location = New System.Drawing.Point(40, 136)
        Me.GroupBoxSync.Name = "GroupBoxSync"
        Me.GroupBoxSync.Size = New System.Drawing.Size(560, 96)
        Me.GroupBoxSync.TabIndex = 89
        Me.GroupBoxSync.TabStop = False
        Me.GroupBoxSync.Text = "Synchronize"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(425, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 100
        Me.Label11.Text = "  DL Clock"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(425, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 99
        Me.Label10.Text = "  PC Clock"
        '
        'LblCheckTime
        '
        Me.LblCheckTime.Location = New System.Drawing.Point(288, 64)
        Me.LblCheckTime.Name = "LblCheckTime"
        Me.LblCheckTime.Size = New System.Drawing.Size(104, 16)
        Me.LblCheckTime.TabIndex = 98
        Me.LblCheckTime.Text = "h h : m m : s s "
        Me.LblCheckTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblSetTime
        '
        Me.LblSetTime.Location = New System.Drawing.Point(288, 32)
        Me.LblSetTime.Name = "LblSetTime"
        Me.LblSetTime.Size = New System.Drawing.Size(104, 16)
        Me.LblSetTime.TabIndex = 97
        Me.LblSetTime.Text = "h h : m m : s s"
        Me.LblSetTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblSetDate
        '
        Me.LblSetDate.Location = New System.Drawing.Point(160, 32)
        Me.LblSetDate.Name = "LblSetDate"
        Me.LblSetDate.Size = New System.Drawing.Size(104, 16)
        Me.LblSetDate.TabIndex = 96
        Me.LblSetDate.Text = "y y / m m / d d"
        Me.LblSetDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblCheckDate
        '
        Me.LblCheckDate.Location = New System.Drawing.Point(160, 64)
        Me.LblCheckDate.Name = "LblCheckDate"
        Me.LblCheckDate.Size = New System.Drawing.Size(104, 16)
        Me.LblCheckDate.TabIndex = 95
        Me.LblCheckDate.Text = "y y / m m / d d"
        Me.LblCheckDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdSetCLK
        '
        Me.cmdSetCLK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdSetCLK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetCLK.ForeColor = System.Drawing.Color.White
        Me.cmdSetCLK.Location = New System.Drawing.Point(24, 26)
        Me.cmdSetCLK.Name = "cmdSetCLK"
        Me.cmdSetCLK.Size = New System.Drawing.Size(96, 24)
        Me.cmdSetCLK.TabIndex = 86
        Me.cmdSetCLK.Text = "Set Clock"
        '
        'cmdCheckCLK
        '
        Me.cmdCheckCLK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdCheckCLK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCheckCLK.ForeColor = System.Drawing.Color.White
        Me.cmdCheckCLK.Location = New System.Drawing.Point(24, 58)
        Me.cmdCheckCLK.Name = "cmdCheckCLK"
        Me.cmdCheckCLK.Size = New System.Drawing.Size(96, 24)
        Me.cmdCheckCLK.TabIndex = 87
        Me.cmdCheckCLK.Text = "Check Clock"
        '
        'cmdExit2
        '
        Me.cmdExit2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdExit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit2.ForeColor = System.Drawing.Color.White
        Me.cmdExit2.Location = New System.Drawing.Point(664, 376)
        Me.cmdExit2.Name = "cmdExit2"
        Me.cmdExit2.Size = New System.Drawing.Size(56, 24)
        Me.cmdExit2.TabIndex = 33
        Me.cmdExit2.Text = "Exit"
        '
        'GroupBoxDL
        '
        Me.GroupBoxDL.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.GroupBoxDL.Controls.Add(Me.Label14)
        Me.GroupBoxDL.Controls.Add(Me.cmdConnect)
        Me.GroupBoxDL.Controls.Add(Me.cmdDisconnect)
        Me.GroupBoxDL.Controls.Add(Me.NumericUpDownPort)
        Me.GroupBoxDL.Controls.Add(Me.Label2)
        Me.GroupBoxDL.Controls.Add(Me.NumericUpDownID)
        Me.GroupBoxDL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxDL.ForeColor = System.Drawing.Color.White
        Me.GroupBoxDL.Location = New System.Drawing.Point(40, 55)
        Me.GroupBoxDL.Name = "GroupBoxDL"
        Me.GroupBoxDL.Size = New System.Drawing.Size(560, 73)
        Me.GroupBoxDL.TabIndex = 88
        Me.GroupBoxDL.TabStop = False
        Me.GroupBoxDL.Text = "Data-Logger Connection"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(440, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 100
        Me.Label14.Text = "COM Selection"
        '
        'cmdConnect
        '
        Me.cmdConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect.ForeColor = System.Drawing.Color.White
        Me.cmdConnect.Location = New System.Drawing.Point(24, 32)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(96, 24)
        Me.cmdConnect.TabIndex = 86
        Me.cmdConnect.Text = "Connect"
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdDisconnect.Enabled = False
        Me.cmdDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDisconnect.ForeColor = System.Drawing.Color.White
        Me.cmdDisconnect.Location = New System.Drawing.Point(136, 32)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.Size = New System.Drawing.Size(96, 24)
        Me.cmdDisconnect.TabIndex = 87
        Me.cmdDisconnect.Text = "Disconnect"
        '
        'NumericUpDownPort
        '
        Me.NumericUpDownPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownPort.Location = New System.Drawing.Point(456, 40)
        Me.NumericUpDownPort.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDownPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownPort.Name = "NumericUpDownPort"
        Me.NumericUpDownPort.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDownPort.TabIndex = 93
        Me.NumericUpDownPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(310, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "Data-Logger ID"
        '
        'NumericUpDownID
        '
        Me.NumericUpDownID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownID.Location = New System.Drawing.Point(326, 40)
        Me.NumericUpDownID.Maximum = New Decimal(New Integer() {63, 0, 0, 0})
        Me.NumericUpDownID.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownID.Name = "NumericUpDownID"
        Me.NumericUpDownID.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDownID.TabIndex = 101
        Me.NumericUpDownID.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ProgressBarFreeMem
        '
        Me.ProgressBarFreeMem.Location = New System.Drawing.Point(610, 77)
        Me.ProgressBarFreeMem.Maximum = 16384
        Me.ProgressBarFreeMem.Name = "ProgressBarFreeMem"
        Me.ProgressBarFreeMem.Size = New System.Drawing.Size(112, 8)
        Me.ProgressBarFreeMem.Step = 1
        Me.ProgressBarFreeMem.TabIndex = 93
        '
        'LblPercent2
        '
        Me.LblPercent2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPercent2.ForeColor = System.Drawing.Color.White
        Me.LblPercent2.Location = New System.Drawing.Point(704, 56)
        Me.LblPercent2.Name = "LblPercent2"
        Me.LblPercent2.Size = New System.Drawing.Size(16, 16)
        Me.LblPercent2.TabIndex = 95
        '
        'LblPercent1
        '
        Me.LblPercent1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPercent1.ForeColor = System.Drawing.Color.White
        Me.LblPercent1.Location = New System.Drawing.Point(675, 56)
        Me.LblPercent1.Name = "LblPercent1"
        Me.LblPercent1.Size = New System.Drawing.Size(32, 16)
        Me.LblPercent1.TabIndex = 94
        '
        'cmdAbout
        '
        Me.cmdAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.cmdAbout.Enabled = False
        Me.cmdAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbout.ForeColor = System.Drawing.Color.White
        Me.cmdAbout.Location = New System.Drawing.Point(608, 96)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(56, 24)
        Me.cmdAbout.TabIndex = 97
        Me.cmdAbout.Text = "About"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer4
        '
        Me.Timer4.Interval = 10000
        '
        'Timer5
        '
        Me.Timer5.Interval = 30
        '
        'FormDL1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 446)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "FormDL1"
        Me.Text = "Priritro Data-Logger v1.0-A"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageDB.ResumeLayout(False)
        Me.GroupBoxFileName.ResumeLayout(False)
        Me.GroupBoxDBM.ResumeLayout(False)
        Me.TabPagePC.ResumeLayout(False)
        Me.GroupBoxFileName2.ResumeLayout(False)
        Me.GroupBoxDBC.ResumeLayout(False)
        CType(Me.NumericUpDownMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSync.ResumeLayout(False)
        Me.GroupBoxDL.ResumeLayout(False)
        CType(Me.NumericUpDownPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
#End Region
