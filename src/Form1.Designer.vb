<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.txtAdd = New System.Windows.Forms.TextBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Opt2 = New System.Windows.Forms.RadioButton()
        Me.Opt1 = New System.Windows.Forms.RadioButton()
        Me.cmdFix = New System.Windows.Forms.Button()
        Me.Open1 = New System.Windows.Forms.OpenFileDialog()
        Me.Save1 = New System.Windows.Forms.SaveFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.optS1 = New System.Windows.Forms.RadioButton()
        Me.optS2 = New System.Windows.Forms.RadioButton()
        Me.optS23K = New System.Windows.Forms.RadioButton()
        Me.cmdScan = New System.Windows.Forms.Button()
        Me.optS1_3K = New System.Windows.Forms.RadioButton()
        Me.opt3K_S1 = New System.Windows.Forms.RadioButton()
        Me.chkRistar = New System.Windows.Forms.CheckBox()
        Me.cmdS1R = New System.Windows.Forms.Button()
        Me.cmdRS1 = New System.Windows.Forms.Button()
        Me.chkHeader = New System.Windows.Forms.CheckBox()
        Me.chkVoice = New System.Windows.Forms.CheckBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkTempo = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File:"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(12, 25)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(578, 20)
        Me.txtFile.TabIndex = 1
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(445, 51)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(145, 33)
        Me.cmdOpen.TabIndex = 2
        Me.cmdOpen.Text = "OPEN"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Addresses:"
        '
        'List1
        '
        Me.List1.FormattingEnabled = True
        Me.List1.Location = New System.Drawing.Point(15, 99)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(183, 342)
        Me.List1.TabIndex = 4
        '
        'txtAdd
        '
        Me.txtAdd.Location = New System.Drawing.Point(208, 99)
        Me.txtAdd.Name = "txtAdd"
        Me.txtAdd.Size = New System.Drawing.Size(96, 20)
        Me.txtAdd.TabIndex = 5
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(208, 125)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(96, 25)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "ADD"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(208, 158)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(96, 25)
        Me.cmdRemove.TabIndex = 7
        Me.cmdRemove.Text = "REMOVE"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(208, 384)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(96, 25)
        Me.cmdLoad.TabIndex = 13
        Me.cmdLoad.Text = "LOAD"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(208, 416)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(96, 25)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "SAVE"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtValue)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Opt2)
        Me.GroupBox1.Controls.Add(Me.Opt1)
        Me.GroupBox1.Location = New System.Drawing.Point(353, 269)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(196, 86)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "S23K action"
        Me.GroupBox1.Visible = False
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(74, 50)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(98, 20)
        Me.txtValue.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Value:"
        '
        'Opt2
        '
        Me.Opt2.AutoSize = True
        Me.Opt2.Location = New System.Drawing.Point(107, 27)
        Me.Opt2.Name = "Opt2"
        Me.Opt2.Size = New System.Drawing.Size(65, 17)
        Me.Opt2.TabIndex = 1
        Me.Opt2.TabStop = True
        Me.Opt2.Text = "Subtract"
        Me.Opt2.UseVisualStyleBackColor = True
        '
        'Opt1
        '
        Me.Opt1.AutoSize = True
        Me.Opt1.Location = New System.Drawing.Point(28, 27)
        Me.Opt1.Name = "Opt1"
        Me.Opt1.Size = New System.Drawing.Size(44, 17)
        Me.Opt1.TabIndex = 0
        Me.Opt1.TabStop = True
        Me.Opt1.Text = "Add"
        Me.Opt1.UseVisualStyleBackColor = True
        '
        'cmdFix
        '
        Me.cmdFix.Location = New System.Drawing.Point(394, 302)
        Me.cmdFix.Name = "cmdFix"
        Me.cmdFix.Size = New System.Drawing.Size(196, 36)
        Me.cmdFix.TabIndex = 24
        Me.cmdFix.Text = "FIX!"
        Me.cmdFix.UseVisualStyleBackColor = True
        '
        'Open1
        '
        Me.Open1.FileName = "OpenFileDialog1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(394, 378)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(196, 37)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "QUIT"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'optS1
        '
        Me.optS1.AutoSize = True
        Me.optS1.Location = New System.Drawing.Point(353, 100)
        Me.optS1.Name = "optS1"
        Me.optS1.Size = New System.Drawing.Size(72, 17)
        Me.optS1.TabIndex = 15
        Me.optS1.TabStop = True
        Me.optS1.Text = "S1 to S2F"
        Me.optS1.UseVisualStyleBackColor = True
        '
        'optS2
        '
        Me.optS2.AutoSize = True
        Me.optS2.Location = New System.Drawing.Point(353, 125)
        Me.optS2.Name = "optS2"
        Me.optS2.Size = New System.Drawing.Size(72, 17)
        Me.optS2.TabIndex = 16
        Me.optS2.TabStop = True
        Me.optS2.Text = "S2F to S1"
        Me.optS2.UseVisualStyleBackColor = True
        '
        'optS23K
        '
        Me.optS23K.AutoSize = True
        Me.optS23K.Location = New System.Drawing.Point(353, 200)
        Me.optS23K.Name = "optS23K"
        Me.optS23K.Size = New System.Drawing.Size(107, 17)
        Me.optS23K.TabIndex = 19
        Me.optS23K.TabStop = True
        Me.optS23K.Text = "S2B/S2F/S3K fix"
        Me.optS23K.UseVisualStyleBackColor = True
        '
        'cmdScan
        '
        Me.cmdScan.Enabled = False
        Me.cmdScan.Location = New System.Drawing.Point(208, 224)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(96, 25)
        Me.cmdScan.TabIndex = 9
        Me.cmdScan.Text = "SCAN"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'optS1_3K
        '
        Me.optS1_3K.AutoSize = True
        Me.optS1_3K.Location = New System.Drawing.Point(353, 150)
        Me.optS1_3K.Name = "optS1_3K"
        Me.optS1_3K.Size = New System.Drawing.Size(98, 17)
        Me.optS1_3K.TabIndex = 17
        Me.optS1_3K.TabStop = True
        Me.optS1_3K.Text = "S1 to S2B/S3K"
        Me.optS1_3K.UseVisualStyleBackColor = True
        '
        'opt3K_S1
        '
        Me.opt3K_S1.AutoSize = True
        Me.opt3K_S1.Location = New System.Drawing.Point(353, 175)
        Me.opt3K_S1.Name = "opt3K_S1"
        Me.opt3K_S1.Size = New System.Drawing.Size(98, 17)
        Me.opt3K_S1.TabIndex = 18
        Me.opt3K_S1.TabStop = True
        Me.opt3K_S1.Text = "S2B/S3K to S1"
        Me.opt3K_S1.UseVisualStyleBackColor = True
        '
        'chkRistar
        '
        Me.chkRistar.AutoSize = True
        Me.chkRistar.Location = New System.Drawing.Point(507, 102)
        Me.chkRistar.Name = "chkRistar"
        Me.chkRistar.Size = New System.Drawing.Size(83, 17)
        Me.chkRistar.TabIndex = 20
        Me.chkRistar.Text = "Ristar music"
        Me.chkRistar.UseVisualStyleBackColor = True
        Me.chkRistar.Visible = False
        '
        'cmdS1R
        '
        Me.cmdS1R.Location = New System.Drawing.Point(496, 154)
        Me.cmdS1R.Name = "cmdS1R"
        Me.cmdS1R.Size = New System.Drawing.Size(94, 29)
        Me.cmdS1R.TabIndex = 21
        Me.cmdS1R.Text = "S1 to Ristar"
        Me.cmdS1R.UseVisualStyleBackColor = True
        Me.cmdS1R.Visible = False
        '
        'cmdRS1
        '
        Me.cmdRS1.Location = New System.Drawing.Point(496, 220)
        Me.cmdRS1.Name = "cmdRS1"
        Me.cmdRS1.Size = New System.Drawing.Size(94, 29)
        Me.cmdRS1.TabIndex = 22
        Me.cmdRS1.Text = "Ristar to S1"
        Me.cmdRS1.UseVisualStyleBackColor = True
        '
        'chkHeader
        '
        Me.chkHeader.AutoSize = True
        Me.chkHeader.Location = New System.Drawing.Point(208, 260)
        Me.chkHeader.Name = "chkHeader"
        Me.chkHeader.Size = New System.Drawing.Size(114, 17)
        Me.chkHeader.TabIndex = 10
        Me.chkHeader.Text = "Only fix the header"
        Me.chkHeader.UseVisualStyleBackColor = True
        '
        'chkVoice
        '
        Me.chkVoice.AutoSize = True
        Me.chkVoice.Location = New System.Drawing.Point(208, 280)
        Me.chkVoice.Name = "chkVoice"
        Me.chkVoice.Size = New System.Drawing.Size(129, 17)
        Me.chkVoice.TabIndex = 11
        Me.chkVoice.Text = "S2F voice conversion"
        Me.chkVoice.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(208, 191)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(96, 25)
        Me.cmdClear.TabIndex = 8
        Me.cmdClear.Text = "CLEAR"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'chkTempo
        '
        Me.chkTempo.AutoSize = True
        Me.chkTempo.Location = New System.Drawing.Point(208, 300)
        Me.chkTempo.Name = "chkTempo"
        Me.chkTempo.Size = New System.Drawing.Size(72, 17)
        Me.chkTempo.TabIndex = 12
        Me.chkTempo.Text = "Tempo fix"
        Me.chkTempo.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(240, 340)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(63, 26)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 454)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.chkTempo)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.chkVoice)
        Me.Controls.Add(Me.chkHeader)
        Me.Controls.Add(Me.cmdRS1)
        Me.Controls.Add(Me.cmdS1R)
        Me.Controls.Add(Me.chkRistar)
        Me.Controls.Add(Me.opt3K_S1)
        Me.Controls.Add(Me.optS1_3K)
        Me.Controls.Add(Me.cmdScan)
        Me.Controls.Add(Me.optS23K)
        Me.Controls.Add(Me.optS2)
        Me.Controls.Add(Me.optS1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdFix)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.txtAdd)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Music Pointer Fixer"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents txtAdd As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Opt2 As System.Windows.Forms.RadioButton
    Friend WithEvents Opt1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmdFix As System.Windows.Forms.Button
    Friend WithEvents Open1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Save1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents optS1 As System.Windows.Forms.RadioButton
    Friend WithEvents optS2 As System.Windows.Forms.RadioButton
    Friend WithEvents optS23K As System.Windows.Forms.RadioButton
    Friend WithEvents cmdScan As System.Windows.Forms.Button
    Friend WithEvents optS1_3K As System.Windows.Forms.RadioButton
    Friend WithEvents opt3K_S1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkRistar As System.Windows.Forms.CheckBox
    Friend WithEvents cmdS1R As System.Windows.Forms.Button
    Friend WithEvents cmdRS1 As System.Windows.Forms.Button
    Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoice As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents chkTempo As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
