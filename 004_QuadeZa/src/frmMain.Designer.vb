<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtProject = New System.Windows.Forms.TextBox()
        Me.btnBrowseProject = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBackup = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseBackup = New System.Windows.Forms.Button()
        Me.txt7zip = New System.Windows.Forms.TextBox()
        Me.btnBrowse7zip = New System.Windows.Forms.Button()
        Me.lblBackup = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAusgabe = New System.Windows.Forms.TextBox()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.panel = New System.Windows.Forms.Panel()
        Me.lblCreated = New System.Windows.Forms.Label()
        Me.lblLastBackup = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTaskName = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkOpenFolder = New System.Windows.Forms.CheckBox()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsSave = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSchedule = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsScheduler = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBackup = New System.Windows.Forms.ToolStripButton()
        Me.tsVersion = New System.Windows.Forms.ToolStripLabel()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.ssStatustext = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssFile = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LvLog = New System.Windows.Forms.ListView()
        Me.LOG = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.panel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtProject
        '
        Me.txtProject.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtProject.Location = New System.Drawing.Point(87, 63)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.ReadOnly = True
        Me.txtProject.Size = New System.Drawing.Size(832, 20)
        Me.txtProject.TabIndex = 0
        Me.txtProject.TabStop = False
        '
        'btnBrowseProject
        '
        Me.btnBrowseProject.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseProject.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnBrowseProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseProject.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.btnBrowseProject.Location = New System.Drawing.Point(925, 62)
        Me.btnBrowseProject.Name = "btnBrowseProject"
        Me.btnBrowseProject.Size = New System.Drawing.Size(31, 21)
        Me.btnBrowseProject.TabIndex = 1
        Me.btnBrowseProject.Text = "..."
        Me.btnBrowseProject.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label1.Location = New System.Drawing.Point(6, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Source Folder:"
        '
        'txtBackup
        '
        Me.txtBackup.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtBackup.Location = New System.Drawing.Point(87, 91)
        Me.txtBackup.Name = "txtBackup"
        Me.txtBackup.Size = New System.Drawing.Size(832, 20)
        Me.txtBackup.TabIndex = 3
        Me.txtBackup.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label2.Location = New System.Drawing.Point(6, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Backup Folder:"
        '
        'btnBrowseBackup
        '
        Me.btnBrowseBackup.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseBackup.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnBrowseBackup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseBackup.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.btnBrowseBackup.Location = New System.Drawing.Point(925, 90)
        Me.btnBrowseBackup.Name = "btnBrowseBackup"
        Me.btnBrowseBackup.Size = New System.Drawing.Size(31, 21)
        Me.btnBrowseBackup.TabIndex = 2
        Me.btnBrowseBackup.Text = "..."
        Me.btnBrowseBackup.UseVisualStyleBackColor = False
        '
        'txt7zip
        '
        Me.txt7zip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txt7zip.Location = New System.Drawing.Point(87, 41)
        Me.txt7zip.Name = "txt7zip"
        Me.txt7zip.ReadOnly = True
        Me.txt7zip.Size = New System.Drawing.Size(832, 20)
        Me.txt7zip.TabIndex = 6
        Me.txt7zip.TabStop = False
        '
        'btnBrowse7zip
        '
        Me.btnBrowse7zip.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowse7zip.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnBrowse7zip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse7zip.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.btnBrowse7zip.Location = New System.Drawing.Point(925, 40)
        Me.btnBrowse7zip.Name = "btnBrowse7zip"
        Me.btnBrowse7zip.Size = New System.Drawing.Size(31, 21)
        Me.btnBrowse7zip.TabIndex = 4
        Me.btnBrowse7zip.Text = "..."
        Me.btnBrowse7zip.UseVisualStyleBackColor = False
        '
        'lblBackup
        '
        Me.lblBackup.AutoSize = True
        Me.lblBackup.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblBackup.Location = New System.Drawing.Point(6, 137)
        Me.lblBackup.Name = "lblBackup"
        Me.lblBackup.Size = New System.Drawing.Size(45, 13)
        Me.lblBackup.TabIndex = 10
        Me.lblBackup.Text = "Output:"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtName.Location = New System.Drawing.Point(87, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(869, 20)
        Me.txtName.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label5.Location = New System.Drawing.Point(6, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "File Name:"
        '
        'txtAusgabe
        '
        Me.txtAusgabe.BackColor = System.Drawing.Color.Orange
        Me.txtAusgabe.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtAusgabe.ForeColor = System.Drawing.SystemColors.Window
        Me.txtAusgabe.Location = New System.Drawing.Point(87, 134)
        Me.txtAusgabe.Name = "txtAusgabe"
        Me.txtAusgabe.ReadOnly = True
        Me.txtAusgabe.Size = New System.Drawing.Size(832, 20)
        Me.txtAusgabe.TabIndex = 16
        Me.txtAusgabe.TabStop = False
        '
        'chkVisible
        '
        Me.chkVisible.AutoSize = True
        Me.chkVisible.Checked = True
        Me.chkVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVisible.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.chkVisible.Location = New System.Drawing.Point(9, 18)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(92, 17)
        Me.chkVisible.TabIndex = 5
        Me.chkVisible.Text = "Output visible"
        Me.chkVisible.UseVisualStyleBackColor = True
        '
        'panel
        '
        Me.panel.BackColor = System.Drawing.SystemColors.Window
        Me.panel.Controls.Add(Me.lblCreated)
        Me.panel.Controls.Add(Me.lblLastBackup)
        Me.panel.Controls.Add(Me.lblStatus)
        Me.panel.Controls.Add(Me.Label4)
        Me.panel.Controls.Add(Me.txtDescription)
        Me.panel.Controls.Add(Me.GroupBox2)
        Me.panel.Controls.Add(Me.GroupBox1)
        Me.panel.Controls.Add(Me.Label5)
        Me.panel.Controls.Add(Me.txtProject)
        Me.panel.Controls.Add(Me.btnBrowseProject)
        Me.panel.Controls.Add(Me.Label1)
        Me.panel.Controls.Add(Me.txtBackup)
        Me.panel.Controls.Add(Me.txtAusgabe)
        Me.panel.Controls.Add(Me.Label2)
        Me.panel.Controls.Add(Me.btnBrowseBackup)
        Me.panel.Controls.Add(Me.txtName)
        Me.panel.Controls.Add(Me.lblBackup)
        Me.panel.Location = New System.Drawing.Point(12, 45)
        Me.panel.Name = "panel"
        Me.panel.Size = New System.Drawing.Size(963, 490)
        Me.panel.TabIndex = 18
        '
        'lblCreated
        '
        Me.lblCreated.AutoSize = True
        Me.lblCreated.Location = New System.Drawing.Point(6, 300)
        Me.lblCreated.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Size = New System.Drawing.Size(44, 13)
        Me.lblCreated.TabIndex = 51
        Me.lblCreated.Text = "created"
        Me.lblCreated.Visible = False
        '
        'lblLastBackup
        '
        Me.lblLastBackup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLastBackup.Location = New System.Drawing.Point(9, 395)
        Me.lblLastBackup.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLastBackup.Name = "lblLastBackup"
        Me.lblLastBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastBackup.Size = New System.Drawing.Size(947, 18)
        Me.lblLastBackup.TabIndex = 50
        Me.lblLastBackup.Text = "Last backup:"
        Me.lblLastBackup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(756, 300)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(163, 13)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "Please configure 7-Zip directory!"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatus.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 17)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(87, 14)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(869, 20)
        Me.txtDescription.TabIndex = 48
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtTaskName)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 177)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(961, 44)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scheduler"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Task Name:"
        '
        'txtTaskName
        '
        Me.txtTaskName.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.txtTaskName.Location = New System.Drawing.Point(87, 19)
        Me.txtTaskName.Name = "txtTaskName"
        Me.txtTaskName.Size = New System.Drawing.Size(869, 20)
        Me.txtTaskName.TabIndex = 18
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkOpenFolder)
        Me.GroupBox1.Controls.Add(Me.chkOverwrite)
        Me.GroupBox1.Controls.Add(Me.chkVisible)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt7zip)
        Me.GroupBox1.Controls.Add(Me.btnBrowse7zip)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 236)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(961, 67)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings"
        '
        'chkOpenFolder
        '
        Me.chkOpenFolder.AutoSize = True
        Me.chkOpenFolder.Location = New System.Drawing.Point(236, 18)
        Me.chkOpenFolder.Margin = New System.Windows.Forms.Padding(2)
        Me.chkOpenFolder.Name = "chkOpenFolder"
        Me.chkOpenFolder.Size = New System.Drawing.Size(184, 17)
        Me.chkOpenFolder.TabIndex = 52
        Me.chkOpenFolder.Text = "Open backup folder after backup"
        Me.chkOpenFolder.UseVisualStyleBackColor = True
        '
        'chkOverwrite
        '
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Checked = True
        Me.chkOverwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverwrite.Location = New System.Drawing.Point(106, 18)
        Me.chkOverwrite.Margin = New System.Windows.Forms.Padding(2)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(126, 17)
        Me.chkOverwrite.TabIndex = 51
        Me.chkOverwrite.Text = "Prompt for overwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label6.Location = New System.Drawing.Point(6, 44)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "7-Zip:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOpen, Me.tsSave, Me.ToolStripSeparator1, Me.tsSchedule, Me.ToolStripSeparator2, Me.tsBackup, Me.tsVersion})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(987, 31)
        Me.ToolStrip1.TabIndex = 47
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsOpen
        '
        Me.tsOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsOpen.Image = CType(resources.GetObject("tsOpen.Image"), System.Drawing.Image)
        Me.tsOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsOpen.Name = "tsOpen"
        Me.tsOpen.Size = New System.Drawing.Size(28, 28)
        Me.tsOpen.Text = "Open"
        '
        'tsSave
        '
        Me.tsSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSaveAs})
        Me.tsSave.Image = CType(resources.GetObject("tsSave.Image"), System.Drawing.Image)
        Me.tsSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSave.Name = "tsSave"
        Me.tsSave.Size = New System.Drawing.Size(40, 28)
        Me.tsSave.Text = "Save"
        '
        'tsSaveAs
        '
        Me.tsSaveAs.Image = CType(resources.GetObject("tsSaveAs.Image"), System.Drawing.Image)
        Me.tsSaveAs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsSaveAs.Name = "tsSaveAs"
        Me.tsSaveAs.Size = New System.Drawing.Size(129, 30)
        Me.tsSaveAs.Text = "Save As..."
        Me.tsSaveAs.ToolTipText = "Save As..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'tsSchedule
        '
        Me.tsSchedule.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSchedule.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsScheduler})
        Me.tsSchedule.Image = CType(resources.GetObject("tsSchedule.Image"), System.Drawing.Image)
        Me.tsSchedule.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsSchedule.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSchedule.Name = "tsSchedule"
        Me.tsSchedule.Size = New System.Drawing.Size(40, 28)
        Me.tsSchedule.Text = "Schedule"
        Me.tsSchedule.ToolTipText = "Taks Scheduler"
        '
        'tsScheduler
        '
        Me.tsScheduler.Enabled = False
        Me.tsScheduler.Image = CType(resources.GetObject("tsScheduler.Image"), System.Drawing.Image)
        Me.tsScheduler.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsScheduler.Name = "tsScheduler"
        Me.tsScheduler.Size = New System.Drawing.Size(129, 30)
        Me.tsScheduler.Text = "Schedule"
        Me.tsScheduler.ToolTipText = "Schedule"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'tsBackup
        '
        Me.tsBackup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBackup.Enabled = False
        Me.tsBackup.Image = CType(resources.GetObject("tsBackup.Image"), System.Drawing.Image)
        Me.tsBackup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBackup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBackup.Name = "tsBackup"
        Me.tsBackup.Size = New System.Drawing.Size(28, 28)
        Me.tsBackup.Text = "Backup"
        '
        'tsVersion
        '
        Me.tsVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVersion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsVersion.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsVersion.Name = "tsVersion"
        Me.tsVersion.Size = New System.Drawing.Size(162, 28)
        Me.tsVersion.Text = "Version {0}.{1:00}.{2:00}.{3:0000}"
        Me.tsVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ssStatus
        '
        Me.ssStatus.AutoSize = False
        Me.ssStatus.BackColor = System.Drawing.SystemColors.Window
        Me.ssStatus.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ssStatus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssStatustext, Me.ssFile})
        Me.ssStatus.Location = New System.Drawing.Point(0, 726)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Padding = New System.Windows.Forms.Padding(1, 0, 11, 0)
        Me.ssStatus.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ssStatus.Size = New System.Drawing.Size(987, 26)
        Me.ssStatus.SizingGrip = False
        Me.ssStatus.TabIndex = 48
        Me.ssStatus.Text = "StatusStrip1"
        '
        'ssStatustext
        '
        Me.ssStatustext.BackColor = System.Drawing.SystemColors.Window
        Me.ssStatustext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ssStatustext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ssStatustext.Name = "ssStatustext"
        Me.ssStatustext.Size = New System.Drawing.Size(26, 17)
        Me.ssStatustext.Text = "Idle"
        Me.ssStatustext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ssFile
        '
        Me.ssFile.BackColor = System.Drawing.SystemColors.Control
        Me.ssFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ssFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ssFile.Name = "ssFile"
        Me.ssFile.Size = New System.Drawing.Size(918, 17)
        Me.ssFile.Spring = True
        Me.ssFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'LvLog
        '
        Me.LvLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LOG})
        Me.LvLog.FullRowSelect = True
        Me.LvLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LvLog.HideSelection = False
        Me.LvLog.Location = New System.Drawing.Point(12, 541)
        Me.LvLog.MultiSelect = False
        Me.LvLog.Name = "LvLog"
        Me.LvLog.Size = New System.Drawing.Size(963, 182)
        Me.LvLog.TabIndex = 53
        Me.LvLog.UseCompatibleStateImageBehavior = False
        Me.LvLog.View = System.Windows.Forms.View.Details
        '
        'LOG
        '
        Me.LOG.Text = "LOG"
        Me.LOG.Width = 224
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(987, 752)
        Me.Controls.Add(Me.LvLog)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.panel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        Me.panel.ResumeLayout(False)
        Me.panel.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtProject As TextBox
    Friend WithEvents btnBrowseProject As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtBackup As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnBrowseBackup As Button
    Friend WithEvents txt7zip As TextBox
    Friend WithEvents btnBrowse7zip As Button
    Friend WithEvents btnBackup As Button
    Friend WithEvents lblBackup As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtAusgabe As TextBox
    Friend WithEvents chkVisible As CheckBox
    Friend WithEvents panel As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents txtTaskName As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsOpen As ToolStripButton
    Friend WithEvents tsSave As ToolStripSplitButton
    Friend WithEvents tsSaveAs As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsBackup As ToolStripButton
    Friend WithEvents ssStatus As StatusStrip
    Friend WithEvents ssStatustext As ToolStripStatusLabel
    Friend WithEvents ssFile As ToolStripStatusLabel
    Friend WithEvents tsVersion As ToolStripLabel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents Label4 As Label
    Friend WithEvents txtDescription As TextBox
    Friend WithEvents lblLastBackup As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents chkOverwrite As CheckBox
    Friend WithEvents tsSchedule As ToolStripSplitButton
    Friend WithEvents tsScheduler As ToolStripMenuItem
    Friend WithEvents chkOpenFolder As CheckBox
    Friend WithEvents lblCreated As Label
    Friend WithEvents LvLog As ListView
    Friend WithEvents LOG As ColumnHeader
End Class
