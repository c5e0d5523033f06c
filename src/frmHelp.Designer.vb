<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtHelp = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtHelp
        '
        Me.txtHelp.Location = New System.Drawing.Point(12, 12)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHelp.Size = New System.Drawing.Size(560, 330)
        Me.txtHelp.TabIndex = 1
        Me.txtHelp.Text = "MirrorMe mirrors a source folder into a target folder." & vbCrLf & vbCrLf & _
            "By hand: type or pick (<) the Source and Target folders. Scan lists the files of both. " & _
            "Analyze marks source files Copy or Skip and target files Delete or Keep; right-click the " & _
            "source list to change the marks. Windows Copy deletes the target files marked Delete and " & _
            "copies the source files marked Copy. X-Copy copies the whole source folder into " & _
            "<Target>\<source folder name>. Double-click Password to show or hide it. View Log opens the log." & vbCrLf & vbCrLf & _
            "Unattended: MirrorMe.exe <from folder> <to folder> <W|X> [<user name|None> <encrypted password|None> [C]]" & vbCrLf & _
            "  W = Windows Copy, X = X-Copy" & vbCrLf & _
            "  user name and encrypted password are for a network target (\\server\share\folder); None for neither" & vbCrLf & _
            "  C = clear the target folder first" & vbCrLf & _
            "The copy starts six seconds after the start and the program closes six seconds after the copy." & vbCrLf & vbCrLf & _
            "Exit codes:" & vbCrLf & _
            "  0 = all is well" & vbCrLf & _
            "  1 = target drive is unavailable" & vbCrLf & _
            "  2 = not enough space on target, or the target folder could not be created" & vbCrLf & _
            "  4 = no target folder (Create Target unchecked)" & vbCrLf & _
            "  5 = copy failed" & vbCrLf & _
            "  6 = failed to map network resource" & vbCrLf & _
            "  7 = failed to unmap drive"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(497, 350)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmHelp
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 385)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mirror Me Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
