<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lvFiles = New System.Windows.Forms.ListBox()
        Me.tlp = New System.Windows.Forms.TableLayoutPanel()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbDiag = New System.Windows.Forms.ProgressBar()
        Me.lbLog = New System.Windows.Forms.ListBox()
        Me.ChkDelFiles = New System.Windows.Forms.CheckBox()
        Me.ChkBackup = New System.Windows.Forms.CheckBox()
        Me.gpOptions = New System.Windows.Forms.GroupBox()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.LblAppInfo = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.tlp.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.gpOptions.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvFiles
        '
        Me.lvFiles.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvFiles.FormattingEnabled = True
        Me.lvFiles.Location = New System.Drawing.Point(12, 113)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(963, 472)
        Me.lvFiles.TabIndex = 2
        '
        'tlp
        '
        Me.tlp.AutoSize = True
        Me.tlp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlp.ColumnCount = 2
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp.Controls.Add(Me.btnBrowse, 0, 0)
        Me.tlp.Controls.Add(Me.btnConvert, 1, 0)
        Me.tlp.Location = New System.Drawing.Point(12, 12)
        Me.tlp.Name = "tlp"
        Me.tlp.RowCount = 1
        Me.tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp.Size = New System.Drawing.Size(224, 35)
        Me.tlp.TabIndex = 8
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(3, 3)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(106, 29)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnConvert
        '
        Me.btnConvert.Enabled = False
        Me.btnConvert.Location = New System.Drawing.Point(115, 3)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(106, 29)
        Me.btnConvert.TabIndex = 2
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatus, Me.tsProgress})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 726)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(987, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(100, 21)
        Me.tsStatus.Text = "Idle"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(872, 21)
        Me.tsProgress.Spring = True
        Me.tsProgress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbDiag
        '
        Me.pbDiag.Location = New System.Drawing.Point(12, 704)
        Me.pbDiag.Name = "pbDiag"
        Me.pbDiag.Size = New System.Drawing.Size(963, 19)
        Me.pbDiag.Step = 1
        Me.pbDiag.TabIndex = 11
        '
        'lbLog
        '
        Me.lbLog.FormattingEnabled = True
        Me.lbLog.HorizontalScrollbar = True
        Me.lbLog.Location = New System.Drawing.Point(12, 591)
        Me.lbLog.Name = "lbLog"
        Me.lbLog.Size = New System.Drawing.Size(963, 108)
        Me.lbLog.TabIndex = 13
        '
        'ChkDelFiles
        '
        Me.ChkDelFiles.AutoSize = True
        Me.ChkDelFiles.Checked = True
        Me.ChkDelFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDelFiles.Location = New System.Drawing.Point(6, 20)
        Me.ChkDelFiles.Name = "ChkDelFiles"
        Me.ChkDelFiles.Size = New System.Drawing.Size(183, 17)
        Me.ChkDelFiles.TabIndex = 14
        Me.ChkDelFiles.Text = "Delete .rsh files after conversion"
        Me.ChkDelFiles.UseVisualStyleBackColor = True
        '
        'ChkBackup
        '
        Me.ChkBackup.AutoSize = True
        Me.ChkBackup.Location = New System.Drawing.Point(195, 20)
        Me.ChkBackup.Name = "ChkBackup"
        Me.ChkBackup.Size = New System.Drawing.Size(82, 17)
        Me.ChkBackup.TabIndex = 15
        Me.ChkBackup.Text = "Backup files"
        Me.ChkBackup.UseVisualStyleBackColor = True
        '
        'gpOptions
        '
        Me.gpOptions.Controls.Add(Me.LblInfo)
        Me.gpOptions.Controls.Add(Me.ChkBackup)
        Me.gpOptions.Controls.Add(Me.ChkDelFiles)
        Me.gpOptions.Location = New System.Drawing.Point(12, 64)
        Me.gpOptions.Name = "gpOptions"
        Me.gpOptions.Size = New System.Drawing.Size(963, 43)
        Me.gpOptions.TabIndex = 16
        Me.gpOptions.TabStop = False
        Me.gpOptions.Text = "Options"
        '
        'LblInfo
        '
        Me.LblInfo.Location = New System.Drawing.Point(385, 18)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(572, 19)
        Me.LblInfo.TabIndex = 16
        Me.LblInfo.Text = """Backups will be stored in "" & strDir & ""\RSHBackup\%Date%-%Time%\"""
        Me.LblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblInfo.Visible = False
        '
        'LblAppInfo
        '
        Me.LblAppInfo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblAppInfo.AutoSize = True
        Me.LblAppInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAppInfo.Location = New System.Drawing.Point(297, 11)
        Me.LblAppInfo.Name = "LblAppInfo"
        Me.LblAppInfo.Size = New System.Drawing.Size(27, 13)
        Me.LblAppInfo.TabIndex = 17
        Me.LblAppInfo.Text = "Info"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LblAppInfo, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(354, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(621, 35)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'BtnCancel
        '
        Me.BtnCancel.Enabled = False
        Me.BtnCancel.Location = New System.Drawing.Point(242, 15)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(106, 29)
        Me.BtnCancel.TabIndex = 18
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 752)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gpOptions)
        Me.Controls.Add(Me.lbLog)
        Me.Controls.Add(Me.pbDiag)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tlp)
        Me.Controls.Add(Me.lvFiles)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Form1"
        Me.tlp.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.gpOptions.ResumeLayout(False)
        Me.gpOptions.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lvFiles As ListBox
    Friend WithEvents tlp As TableLayoutPanel
    Friend WithEvents btnBrowse As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tsStatus As ToolStripStatusLabel
    Friend WithEvents tsProgress As ToolStripStatusLabel
    Friend WithEvents pbDiag As ProgressBar
    Friend WithEvents lbLog As ListBox
    Friend WithEvents ChkDelFiles As CheckBox
    Friend WithEvents ChkBackup As CheckBox
    Friend WithEvents gpOptions As GroupBox
    Friend WithEvents LblInfo As Label
    Friend WithEvents LblAppInfo As Label
    Friend WithEvents btnConvert As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BtnCancel As Button
End Class
