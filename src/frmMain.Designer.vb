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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.txtTarget = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdSource = New System.Windows.Forms.Button()
        Me.cmdTarget = New System.Windows.Forms.Button()
        Me.GroupFolders = New System.Windows.Forms.GroupBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.GroupBoxXCopy = New System.Windows.Forms.GroupBox()
        Me.cmdXCopy = New System.Windows.Forms.Button()
        Me.chkCopyAttributes = New System.Windows.Forms.CheckBox()
        Me.chkCopySubDir = New System.Windows.Forms.CheckBox()
        Me.chkCopyHidden = New System.Windows.Forms.CheckBox()
        Me.chkContinueOnError = New System.Windows.Forms.CheckBox()
        Me.chkOverWrite = New System.Windows.Forms.CheckBox()
        Me.chkCreateTarget = New System.Windows.Forms.CheckBox()
        Me.GroupBoxWindows = New System.Windows.Forms.GroupBox()
        Me.cmdAnalyze = New System.Windows.Forms.Button()
        Me.cmdScan = New System.Windows.Forms.Button()
        Me.cmdWindowsCopy = New System.Windows.Forms.Button()
        Me.chkNoConfirm = New System.Windows.Forms.CheckBox()
        Me.chkAllowUndo = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.RadioUseWindowsCopy = New System.Windows.Forms.RadioButton()
        Me.RadioUseXCopy = New System.Windows.Forms.RadioButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkClearTarget = New System.Windows.Forms.CheckBox()
        Me.lstSource = New System.Windows.Forms.ListView()
        Me.rclstSource = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarkAsCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAsSkipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MarkAllAsCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAllAsSkipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstTarget = New System.Windows.Forms.ListView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblListCountSource = New System.Windows.Forms.Label()
        Me.lblListCountTarget = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.chkTimer = New System.Windows.Forms.CheckBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.GroupFolders.SuspendLayout()
        Me.GroupBoxXCopy.SuspendLayout()
        Me.GroupBoxWindows.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.rclstSource.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source"
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(83, 25)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(281, 20)
        Me.txtSource.TabIndex = 0
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(83, 51)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.Size(281, 20)
        Me.txtTarget.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Target"
        '
        'cmdSource
        '
        Me.cmdSource.Location = New System.Drawing.Point(370, 23)
        Me.cmdSource.Name = "cmdSource"
        Me.cmdSource.Size = New System.Drawing.Size(17, 23)
        Me.cmdSource.TabIndex = 1
        Me.cmdSource.Text = "<"
        Me.cmdSource.UseVisualStyleBackColor = True
        '
        'cmdTarget
        '
        Me.cmdTarget.Location = New System.Drawing.Point(370, 49)
        Me.cmdTarget.Name = "cmdTarget"
        Me.cmdTarget.Size = New System.Drawing.Size(17, 23)
        Me.cmdTarget.TabIndex = 3
        Me.cmdTarget.Text = "<"
        Me.cmdTarget.UseVisualStyleBackColor = True
        '
        'GroupFolders
        '
        Me.GroupFolders.Controls.Add(Me.lblPassword)
        Me.GroupFolders.Controls.Add(Me.txtPassword)
        Me.GroupFolders.Controls.Add(Me.Label3)
        Me.GroupFolders.Controls.Add(Me.txtUserName)
        Me.GroupFolders.Controls.Add(Me.txtSource)
        Me.GroupFolders.Controls.Add(Me.cmdTarget)
        Me.GroupFolders.Controls.Add(Me.Label1)
        Me.GroupFolders.Controls.Add(Me.cmdSource)
        Me.GroupFolders.Controls.Add(Me.Label2)
        Me.GroupFolders.Controls.Add(Me.txtTarget)
        Me.GroupFolders.Location = New System.Drawing.Point(12, 12)
        Me.GroupFolders.Name = "GroupFolders"
        Me.GroupFolders.Size = New System.Drawing.Size(406, 140)
        Me.GroupFolders.TabIndex = 0
        Me.GroupFolders.TabStop = False
        Me.GroupFolders.Text = "Folders"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(85, 106)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(144, 103)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(220, 20)
        Me.txtPassword.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(78, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "User Name"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(144, 77)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(220, 20)
        Me.txtUserName.TabIndex = 5
        '
        'GroupBoxXCopy
        '
        Me.GroupBoxXCopy.Controls.Add(Me.cmdXCopy)
        Me.GroupBoxXCopy.Controls.Add(Me.chkCopyAttributes)
        Me.GroupBoxXCopy.Controls.Add(Me.chkCopySubDir)
        Me.GroupBoxXCopy.Controls.Add(Me.chkCopyHidden)
        Me.GroupBoxXCopy.Controls.Add(Me.chkContinueOnError)
        Me.GroupBoxXCopy.Controls.Add(Me.chkOverWrite)
        Me.GroupBoxXCopy.Location = New System.Drawing.Point(12, 171)
        Me.GroupBoxXCopy.Name = "GroupBoxXCopy"
        Me.GroupBoxXCopy.Size = New System.Drawing.Size(406, 121)
        Me.GroupBoxXCopy.TabIndex = 3
        Me.GroupBoxXCopy.TabStop = False
        Me.GroupBoxXCopy.Text = "Using X-Copy"
        '
        'cmdXCopy
        '
        Me.cmdXCopy.Location = New System.Drawing.Point(276, 82)
        Me.cmdXCopy.Name = "cmdXCopy"
        Me.cmdXCopy.Size = New System.Drawing.Size(108, 23)
        Me.cmdXCopy.TabIndex = 5
        Me.cmdXCopy.Text = "X-Copy"
        Me.cmdXCopy.UseVisualStyleBackColor = True
        '
        'chkCopyAttributes
        '
        Me.chkCopyAttributes.AutoSize = True
        Me.chkCopyAttributes.Checked = True
        Me.chkCopyAttributes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyAttributes.Location = New System.Drawing.Point(83, 65)
        Me.chkCopyAttributes.Name = "chkCopyAttributes"
        Me.chkCopyAttributes.Size = New System.Drawing.Size(97, 17)
        Me.chkCopyAttributes.TabIndex = 2
        Me.chkCopyAttributes.Text = "Copy Attributes"
        Me.chkCopyAttributes.UseVisualStyleBackColor = True
        '
        'chkCopySubDir
        '
        Me.chkCopySubDir.AutoSize = True
        Me.chkCopySubDir.Checked = True
        Me.chkCopySubDir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopySubDir.Location = New System.Drawing.Point(276, 19)
        Me.chkCopySubDir.Name = "chkCopySubDir"
        Me.chkCopySubDir.Size = New System.Drawing.Size(88, 17)
        Me.chkCopySubDir.TabIndex = 4
        Me.chkCopySubDir.Text = "Copy Sub-Dir"
        Me.chkCopySubDir.UseVisualStyleBackColor = True
        '
        'chkCopyHidden
        '
        Me.chkCopyHidden.AutoSize = True
        Me.chkCopyHidden.Checked = True
        Me.chkCopyHidden.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyHidden.Location = New System.Drawing.Point(83, 42)
        Me.chkCopyHidden.Name = "chkCopyHidden"
        Me.chkCopyHidden.Size = New System.Drawing.Size(127, 17)
        Me.chkCopyHidden.TabIndex = 1
        Me.chkCopyHidden.Text = "Copy Hidden+System"
        Me.chkCopyHidden.UseVisualStyleBackColor = True
        '
        'chkContinueOnError
        '
        Me.chkContinueOnError.AutoSize = True
        Me.chkContinueOnError.Checked = True
        Me.chkContinueOnError.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContinueOnError.Location = New System.Drawing.Point(83, 88)
        Me.chkContinueOnError.Name = "chkContinueOnError"
        Me.chkContinueOnError.Size = New System.Drawing.Size(108, 17)
        Me.chkContinueOnError.TabIndex = 3
        Me.chkContinueOnError.Text = "Continue on Error"
        Me.chkContinueOnError.UseVisualStyleBackColor = True
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.Checked = True
        Me.chkOverWrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverWrite.Location = New System.Drawing.Point(83, 19)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(71, 17)
        Me.chkOverWrite.TabIndex = 0
        Me.chkOverWrite.Text = "Overwrite"
        Me.chkOverWrite.UseVisualStyleBackColor = True
        '
        'chkCreateTarget
        '
        Me.chkCreateTarget.AutoSize = True
        Me.chkCreateTarget.Checked = True
        Me.chkCreateTarget.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateTarget.Location = New System.Drawing.Point(49, 28)
        Me.chkCreateTarget.Name = "chkCreateTarget"
        Me.chkCreateTarget.Size = New System.Drawing.Size(91, 17)
        Me.chkCreateTarget.TabIndex = 1
        Me.chkCreateTarget.Text = "Create Target"
        Me.chkCreateTarget.UseVisualStyleBackColor = True
        '
        'GroupBoxWindows
        '
        Me.GroupBoxWindows.Controls.Add(Me.cmdAnalyze)
        Me.GroupBoxWindows.Controls.Add(Me.cmdScan)
        Me.GroupBoxWindows.Controls.Add(Me.cmdWindowsCopy)
        Me.GroupBoxWindows.Controls.Add(Me.chkNoConfirm)
        Me.GroupBoxWindows.Controls.Add(Me.chkAllowUndo)
        Me.GroupBoxWindows.Location = New System.Drawing.Point(430, 171)
        Me.GroupBoxWindows.Name = "GroupBoxWindows"
        Me.GroupBoxWindows.Size = New System.Drawing.Size(406, 121)
        Me.GroupBoxWindows.TabIndex = 4
        Me.GroupBoxWindows.TabStop = False
        Me.GroupBoxWindows.Text = "Using Windows"
        '
        'cmdAnalyze
        '
        Me.cmdAnalyze.Location = New System.Drawing.Point(312, 36)
        Me.cmdAnalyze.Name = "cmdAnalyze"
        Me.cmdAnalyze.Size = New System.Drawing.Size(75, 23)
        Me.cmdAnalyze.TabIndex = 5
        Me.cmdAnalyze.Text = "Analyze"
        Me.cmdAnalyze.UseVisualStyleBackColor = True
        '
        'cmdScan
        '
        Me.cmdScan.Location = New System.Drawing.Point(230, 36)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(75, 23)
        Me.cmdScan.TabIndex = 3
        Me.cmdScan.Text = "Scan"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'cmdWindowsCopy
        '
        Me.cmdWindowsCopy.Location = New System.Drawing.Point(279, 82)
        Me.cmdWindowsCopy.Name = "cmdWindowsCopy"
        Me.cmdWindowsCopy.Size = New System.Drawing.Size(108, 23)
        Me.cmdWindowsCopy.TabIndex = 2
        Me.cmdWindowsCopy.Text = "Windows Copy"
        Me.cmdWindowsCopy.UseVisualStyleBackColor = True
        '
        'chkNoConfirm
        '
        Me.chkNoConfirm.AutoSize = True
        Me.chkNoConfirm.Checked = True
        Me.chkNoConfirm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoConfirm.Location = New System.Drawing.Point(85, 65)
        Me.chkNoConfirm.Name = "chkNoConfirm"
        Me.chkNoConfirm.Size = New System.Drawing.Size(101, 17)
        Me.chkNoConfirm.TabIndex = 1
        Me.chkNoConfirm.Text = "No Confrimation"
        Me.chkNoConfirm.UseVisualStyleBackColor = True
        '
        'chkAllowUndo
        '
        Me.chkAllowUndo.AutoSize = True
        Me.chkAllowUndo.Location = New System.Drawing.Point(85, 42)
        Me.chkAllowUndo.Name = "chkAllowUndo"
        Me.chkAllowUndo.Size = New System.Drawing.Size(80, 17)
        Me.chkAllowUndo.TabIndex = 0
        Me.chkAllowUndo.Text = "Allow Undo"
        Me.chkAllowUndo.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdHelp)
        Me.GroupBox2.Controls.Add(Me.cmdViewLog)
        Me.GroupBox2.Controls.Add(Me.RadioUseWindowsCopy)
        Me.GroupBox2.Controls.Add(Me.RadioUseXCopy)
        Me.GroupBox2.Location = New System.Drawing.Point(430, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(406, 67)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Copy Using"
        '
        'cmdViewLog
        '
        Me.cmdViewLog.Location = New System.Drawing.Point(257, 26)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.Size = New System.Drawing.Size(75, 22)
        Me.cmdViewLog.TabIndex = 2
        Me.cmdViewLog.Text = "View Log"
        Me.cmdViewLog.UseVisualStyleBackColor = True
        '
        'RadioUseWindowsCopy
        '
        Me.RadioUseWindowsCopy.AutoSize = True
        Me.RadioUseWindowsCopy.Checked = True
        Me.RadioUseWindowsCopy.Location = New System.Drawing.Point(115, 29)
        Me.RadioUseWindowsCopy.Name = "RadioUseWindowsCopy"
        Me.RadioUseWindowsCopy.Size = New System.Drawing.Size(118, 17)
        Me.RadioUseWindowsCopy.TabIndex = 1
        Me.RadioUseWindowsCopy.TabStop = True
        Me.RadioUseWindowsCopy.Text = "Use Windows Copy"
        Me.RadioUseWindowsCopy.UseVisualStyleBackColor = True
        '
        'RadioUseXCopy
        '
        Me.RadioUseXCopy.AutoSize = True
        Me.RadioUseXCopy.Location = New System.Drawing.Point(19, 29)
        Me.RadioUseXCopy.Name = "RadioUseXCopy"
        Me.RadioUseXCopy.Size = New System.Drawing.Size(81, 17)
        Me.RadioUseXCopy.TabIndex = 0
        Me.RadioUseXCopy.Text = "Use X-Copy"
        Me.RadioUseXCopy.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkTimer)
        Me.GroupBox3.Controls.Add(Me.chkClearTarget)
        Me.GroupBox3.Controls.Add(Me.chkCreateTarget)
        Me.GroupBox3.Location = New System.Drawing.Point(430, 89)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(406, 63)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Common Options"
        '
        'chkClearTarget
        '
        Me.chkClearTarget.AutoSize = True
        Me.chkClearTarget.Location = New System.Drawing.Point(164, 28)
        Me.chkClearTarget.Name = "chkClearTarget"
        Me.chkClearTarget.Size = New System.Drawing.Size(106, 17)
        Me.chkClearTarget.TabIndex = 0
        Me.chkClearTarget.Text = "Clear Target First"
        Me.chkClearTarget.UseVisualStyleBackColor = True
        '
        'lstSource
        '
        Me.lstSource.ContextMenuStrip = Me.rclstSource
        Me.lstSource.Location = New System.Drawing.Point(12, 319)
        Me.lstSource.Name = "lstSource"
        Me.lstSource.Size = New System.Drawing.Size(406, 207)
        Me.lstSource.TabIndex = 5
        Me.lstSource.UseCompatibleStateImageBehavior = False
        '
        'rclstSource
        '
        Me.rclstSource.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkAsCopyToolStripMenuItem, Me.MarkAsSkipToolStripMenuItem, Me.ToolStripMenuItem1, Me.MarkAllAsCopyToolStripMenuItem, Me.MarkAllAsSkipToolStripMenuItem})
        Me.rclstSource.Name = "rclstSource"
        Me.rclstSource.Size = New System.Drawing.Size(164, 98)
        '
        'MarkAsCopyToolStripMenuItem
        '
        Me.MarkAsCopyToolStripMenuItem.Name = "MarkAsCopyToolStripMenuItem"
        Me.MarkAsCopyToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MarkAsCopyToolStripMenuItem.Text = "Mark as Copy"
        '
        'MarkAsSkipToolStripMenuItem
        '
        Me.MarkAsSkipToolStripMenuItem.Name = "MarkAsSkipToolStripMenuItem"
        Me.MarkAsSkipToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MarkAsSkipToolStripMenuItem.Text = "Mark as Skip"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(160, 6)
        '
        'MarkAllAsCopyToolStripMenuItem
        '
        Me.MarkAllAsCopyToolStripMenuItem.Name = "MarkAllAsCopyToolStripMenuItem"
        Me.MarkAllAsCopyToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MarkAllAsCopyToolStripMenuItem.Text = "Mark All as Copy"
        '
        'MarkAllAsSkipToolStripMenuItem
        '
        Me.MarkAllAsSkipToolStripMenuItem.Name = "MarkAllAsSkipToolStripMenuItem"
        Me.MarkAllAsSkipToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MarkAllAsSkipToolStripMenuItem.Text = "Mark All as Skip"
        '
        'lstTarget
        '
        Me.lstTarget.Location = New System.Drawing.Point(430, 319)
        Me.lstTarget.Name = "lstTarget"
        Me.lstTarget.Size = New System.Drawing.Size(406, 207)
        Me.lstTarget.TabIndex = 6
        Me.lstTarget.UseCompatibleStateImageBehavior = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 303)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Source Folder"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(427, 303)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Target Folder"
        '
        'lblListCountSource
        '
        Me.lblListCountSource.Location = New System.Drawing.Point(266, 303)
        Me.lblListCountSource.Name = "lblListCountSource"
        Me.lblListCountSource.Size = New System.Drawing.Size(152, 13)
        Me.lblListCountSource.TabIndex = 10
        Me.lblListCountSource.Text = "List Count: 0"
        Me.lblListCountSource.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblListCountTarget
        '
        Me.lblListCountTarget.Location = New System.Drawing.Point(684, 303)
        Me.lblListCountTarget.Name = "lblListCountTarget"
        Me.lblListCountTarget.Size = New System.Drawing.Size(152, 13)
        Me.lblListCountTarget.TabIndex = 12
        Me.lblListCountTarget.Text = "List Count: 0"
        Me.lblListCountTarget.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'chkTimer
        '
        Me.chkTimer.AutoSize = True
        Me.chkTimer.Location = New System.Drawing.Point(312, 28)
        Me.chkTimer.Name = "chkTimer"
        Me.chkTimer.Size = New System.Drawing.Size(69, 17)
        Me.chkTimer.TabIndex = 2
        Me.chkTimer.Text = "Timer On"
        Me.chkTimer.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(347, 25)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(40, 23)
        Me.cmdHelp.TabIndex = 3
        Me.cmdHelp.Text = "?"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(858, 538)
        Me.Controls.Add(Me.lblListCountTarget)
        Me.Controls.Add(Me.lblListCountSource)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lstTarget)
        Me.Controls.Add(Me.lstSource)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxWindows)
        Me.Controls.Add(Me.GroupBoxXCopy)
        Me.Controls.Add(Me.GroupFolders)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mirror Me"
        Me.GroupFolders.ResumeLayout(False)
        Me.GroupFolders.PerformLayout()
        Me.GroupBoxXCopy.ResumeLayout(False)
        Me.GroupBoxXCopy.PerformLayout()
        Me.GroupBoxWindows.ResumeLayout(False)
        Me.GroupBoxWindows.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.rclstSource.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents txtTarget As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdSource As System.Windows.Forms.Button
    Friend WithEvents cmdTarget As System.Windows.Forms.Button
    Friend WithEvents GroupFolders As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxXCopy As System.Windows.Forms.GroupBox
    Friend WithEvents chkCreateTarget As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyHidden As System.Windows.Forms.CheckBox
    Friend WithEvents chkContinueOnError As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopySubDir As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents cmdXCopy As System.Windows.Forms.Button
    Friend WithEvents GroupBoxWindows As System.Windows.Forms.GroupBox
    Friend WithEvents cmdWindowsCopy As System.Windows.Forms.Button
    Friend WithEvents chkNoConfirm As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowUndo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioUseWindowsCopy As System.Windows.Forms.RadioButton
    Friend WithEvents RadioUseXCopy As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdViewLog As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkClearTarget As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lstSource As System.Windows.Forms.ListView
    Friend WithEvents lstTarget As System.Windows.Forms.ListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdScan As System.Windows.Forms.Button
    Friend WithEvents rclstSource As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarkAsCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblListCountSource As System.Windows.Forms.Label
    Friend WithEvents lblListCountTarget As System.Windows.Forms.Label
    Friend WithEvents MarkAsSkipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MarkAllAsCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAllAsSkipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAnalyze As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkTimer As System.Windows.Forms.CheckBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
End Class
