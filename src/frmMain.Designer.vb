<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdTL = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstTasks = New System.Windows.Forms.ListBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtGame = New System.Windows.Forms.TextBox
        Me.cmdGame = New System.Windows.Forms.Button
        Me.opnGame = New System.Windows.Forms.OpenFileDialog
        Me.savIcon = New System.Windows.Forms.SaveFileDialog
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtIcon = New System.Windows.Forms.TextBox
        Me.cmdIcon = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.opt1 = New System.Windows.Forms.RadioButton
        Me.opt2 = New System.Windows.Forms.RadioButton
        Me.opt3 = New System.Windows.Forms.RadioButton
        Me.cmdRem = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.lstStart = New System.Windows.Forms.ListBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.cmdAdd2 = New System.Windows.Forms.Button
        Me.cmdStart = New System.Windows.Forms.Button
        Me.cmdRem2 = New System.Windows.Forms.Button
        Me.cmdClear2 = New System.Windows.Forms.Button
        Me.opnStart = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(349, 44)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Click the 'Task List' button to show all the currently running programs. Then wri" & _
            "te the 'Image Name' of non-essential applications that you want to close when pl" & _
            "aying games (to improve performance)."
        '
        'cmdTL
        '
        Me.cmdTL.Location = New System.Drawing.Point(413, 18)
        Me.cmdTL.Name = "cmdTL"
        Me.cmdTL.Size = New System.Drawing.Size(83, 44)
        Me.cmdTL.TabIndex = 1
        Me.cmdTL.Text = "Task List"
        Me.cmdTL.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tasks/Programs to Kill:"
        '
        'lstTasks
        '
        Me.lstTasks.FormattingEnabled = True
        Me.lstTasks.Location = New System.Drawing.Point(21, 92)
        Me.lstTasks.Name = "lstTasks"
        Me.lstTasks.Size = New System.Drawing.Size(202, 225)
        Me.lstTasks.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(21, 353)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(113, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = "ImageName.extension"
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Location = New System.Drawing.Point(140, 350)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(83, 20)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "Add to List"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ScrollBar
        Me.Label3.Location = New System.Drawing.Point(3, 373)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(503, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "_________________________________________________________________________________"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(18, 396)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(478, 32)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "If you want to automatically start a program or game after closing other applicati" & _
            "ons - enter the path to the game below:"
        '
        'txtGame
        '
        Me.txtGame.Location = New System.Drawing.Point(21, 431)
        Me.txtGame.Name = "txtGame"
        Me.txtGame.Size = New System.Drawing.Size(386, 20)
        Me.txtGame.TabIndex = 4
        '
        'cmdGame
        '
        Me.cmdGame.Location = New System.Drawing.Point(413, 431)
        Me.cmdGame.Name = "cmdGame"
        Me.cmdGame.Size = New System.Drawing.Size(83, 20)
        Me.cmdGame.TabIndex = 5
        Me.cmdGame.Text = "Browse"
        Me.cmdGame.UseVisualStyleBackColor = True
        '
        'opnGame
        '
        Me.opnGame.DefaultExt = "exe"
        Me.opnGame.Filter = "Applications (*.exe)|*.exe|All Files|*.*"
        Me.opnGame.Title = "Select a Game"
        '
        'savIcon
        '
        Me.savIcon.DefaultExt = "lnk"
        Me.savIcon.Filter = "Shortcut (*.lnk)|*.lnk"
        Me.savIcon.Title = "Create Shortcut"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ScrollBar
        Me.Label5.Location = New System.Drawing.Point(3, 525)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(503, 20)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "_________________________________________________________________________________"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(18, 548)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(478, 31)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'txtIcon
        '
        Me.txtIcon.Location = New System.Drawing.Point(483, 582)
        Me.txtIcon.Name = "txtIcon"
        Me.txtIcon.Size = New System.Drawing.Size(13, 20)
        Me.txtIcon.TabIndex = 6
        Me.txtIcon.Visible = False
        '
        'cmdIcon
        '
        Me.cmdIcon.Location = New System.Drawing.Point(16, 583)
        Me.cmdIcon.Name = "cmdIcon"
        Me.cmdIcon.Size = New System.Drawing.Size(480, 20)
        Me.cmdIcon.TabIndex = 7
        Me.cmdIcon.Text = "Create Shortcut..."
        Me.cmdIcon.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ScrollBar
        Me.Label7.Location = New System.Drawing.Point(3, 451)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(503, 20)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "_________________________________________________________________________________"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(18, 473)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(474, 29)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "You can also choose to start all of the above programs again after you stop playi" & _
            "ng. This only works if you launch the game through this program."
        '
        'opt1
        '
        Me.opt1.AutoSize = True
        Me.opt1.Checked = True
        Me.opt1.Location = New System.Drawing.Point(20, 509)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(79, 17)
        Me.opt1.TabIndex = 17
        Me.opt1.TabStop = True
        Me.opt1.Text = "Do Nothing"
        Me.opt1.UseVisualStyleBackColor = True
        '
        'opt2
        '
        Me.opt2.AutoSize = True
        Me.opt2.Location = New System.Drawing.Point(185, 509)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(119, 17)
        Me.opt2.TabIndex = 18
        Me.opt2.TabStop = True
        Me.opt2.Text = "Restart Applications"
        Me.opt2.UseVisualStyleBackColor = True
        '
        'opt3
        '
        Me.opt3.AutoSize = True
        Me.opt3.Location = New System.Drawing.Point(389, 509)
        Me.opt3.Name = "opt3"
        Me.opt3.Size = New System.Drawing.Size(107, 17)
        Me.opt3.TabIndex = 19
        Me.opt3.Text = "Restart Computer"
        Me.opt3.UseVisualStyleBackColor = True
        '
        'cmdRem
        '
        Me.cmdRem.Enabled = False
        Me.cmdRem.Location = New System.Drawing.Point(21, 323)
        Me.cmdRem.Name = "cmdRem"
        Me.cmdRem.Size = New System.Drawing.Size(113, 20)
        Me.cmdRem.TabIndex = 20
        Me.cmdRem.Text = "Remove"
        Me.cmdRem.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(140, 323)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(83, 20)
        Me.cmdClear.TabIndex = 21
        Me.cmdClear.Text = "Clear List"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'lstStart
        '
        Me.lstStart.Enabled = False
        Me.lstStart.FormattingEnabled = True
        Me.lstStart.Location = New System.Drawing.Point(241, 92)
        Me.lstStart.Name = "lstStart"
        Me.lstStart.Size = New System.Drawing.Size(255, 225)
        Me.lstStart.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(238, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(225, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Tasks/Programs to start after game is finished:"
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(241, 350)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(213, 20)
        Me.txtStart.TabIndex = 24
        Me.txtStart.Text = "C:\Program Files\App.exe /Arguments"
        '
        'cmdAdd2
        '
        Me.cmdAdd2.Enabled = False
        Me.cmdAdd2.Location = New System.Drawing.Point(460, 349)
        Me.cmdAdd2.Name = "cmdAdd2"
        Me.cmdAdd2.Size = New System.Drawing.Size(36, 20)
        Me.cmdAdd2.TabIndex = 25
        Me.cmdAdd2.Text = "Add"
        Me.cmdAdd2.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(241, 323)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(74, 20)
        Me.cmdStart.TabIndex = 26
        Me.cmdStart.Text = "Browse"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdRem2
        '
        Me.cmdRem2.Enabled = False
        Me.cmdRem2.Location = New System.Drawing.Point(330, 323)
        Me.cmdRem2.Name = "cmdRem2"
        Me.cmdRem2.Size = New System.Drawing.Size(77, 20)
        Me.cmdRem2.TabIndex = 27
        Me.cmdRem2.Text = "Remove"
        Me.cmdRem2.UseVisualStyleBackColor = True
        '
        'cmdClear2
        '
        Me.cmdClear2.Location = New System.Drawing.Point(419, 323)
        Me.cmdClear2.Name = "cmdClear2"
        Me.cmdClear2.Size = New System.Drawing.Size(77, 20)
        Me.cmdClear2.TabIndex = 28
        Me.cmdClear2.Text = "Clear"
        Me.cmdClear2.UseVisualStyleBackColor = True
        '
        'opnStart
        '
        Me.opnStart.DefaultExt = "exe"
        Me.opnStart.Filter = "Applications (*.exe)|*.exe|All Files|*.*"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 615)
        Me.Controls.Add(Me.cmdClear2)
        Me.Controls.Add(Me.cmdRem2)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cmdAdd2)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lstStart)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdRem)
        Me.Controls.Add(Me.opt3)
        Me.Controls.Add(Me.opt2)
        Me.Controls.Add(Me.opt1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdIcon)
        Me.Controls.Add(Me.txtIcon)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdGame)
        Me.Controls.Add(Me.txtGame)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lstTasks)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdTL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Auto TaskKill  --  Created by Jordan Blake"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdTL As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstTasks As System.Windows.Forms.ListBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtGame As System.Windows.Forms.TextBox
    Friend WithEvents cmdGame As System.Windows.Forms.Button
    Friend WithEvents opnGame As System.Windows.Forms.OpenFileDialog
    Friend WithEvents savIcon As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtIcon As System.Windows.Forms.TextBox
    Friend WithEvents cmdIcon As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents opt1 As System.Windows.Forms.RadioButton
    Friend WithEvents opt2 As System.Windows.Forms.RadioButton
    Friend WithEvents opt3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRem As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lstStart As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdRem2 As System.Windows.Forms.Button
    Friend WithEvents cmdClear2 As System.Windows.Forms.Button
    Friend WithEvents opnStart As System.Windows.Forms.OpenFileDialog
End Class
