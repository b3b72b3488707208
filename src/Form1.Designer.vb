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
    Private components As System.ComponentModel.IContainer = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.toolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_ValidWords = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btn_Microphone = New System.Windows.Forms.Button()
        Me.btn_RecogLoad = New System.Windows.Forms.Button()
        Me.btn_RecogSave = New System.Windows.Forms.Button()
        Me.btn_Run = New System.Windows.Forms.Button()
        Me.lbl_Recog = New System.Windows.Forms.Label()
        Me.statusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'statusStrip1
        '
        Me.statusStrip1.AutoSize = False
        Me.statusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabel1})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 131)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(364, 30)
        Me.statusStrip1.TabIndex = 8
        Me.statusStrip1.Text = "statusStrip1"
        '
        'toolStripStatusLabel1
        '
        Me.toolStripStatusLabel1.Name = "toolStripStatusLabel1"
        Me.toolStripStatusLabel1.Size = New System.Drawing.Size(0, 25)
        '
        'txt_ValidWords
        '
        Me.txt_ValidWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ValidWords.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_ValidWords.Font = New System.Drawing.Font("Lucida Console", 10.0!)
        Me.txt_ValidWords.HideSelection = False
        Me.txt_ValidWords.Location = New System.Drawing.Point(82, 23)
        Me.txt_ValidWords.Multiline = True
        Me.txt_ValidWords.Name = "txt_ValidWords"
        Me.txt_ValidWords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_ValidWords.Size = New System.Drawing.Size(274, 100)
        Me.txt_ValidWords.TabIndex = 27
        Me.txt_ValidWords.WordWrap = False
        '
        'Timer1
        '
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackColor = System.Drawing.Color.White
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Green
        Me.ProgressBar1.Location = New System.Drawing.Point(107, 135)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(232, 19)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 28
        '
        'btn_Microphone
        '
        Me.btn_Microphone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Microphone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_Microphone.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_Microphone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Microphone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Microphone.ForeColor = System.Drawing.Color.Black
        Me.btn_Microphone.Location = New System.Drawing.Point(9, 133)
        Me.btn_Microphone.Name = "btn_Microphone"
        Me.btn_Microphone.Size = New System.Drawing.Size(84, 23)
        Me.btn_Microphone.TabIndex = 29
        Me.btn_Microphone.Text = "Microphone"
        Me.btn_Microphone.UseVisualStyleBackColor = False
        '
        'btn_RecogLoad
        '
        Me.btn_RecogLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_RecogLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_RecogLoad.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_RecogLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_RecogLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RecogLoad.ForeColor = System.Drawing.Color.Black
        Me.btn_RecogLoad.Location = New System.Drawing.Point(10, 34)
        Me.btn_RecogLoad.Name = "btn_RecogLoad"
        Me.btn_RecogLoad.Size = New System.Drawing.Size(65, 24)
        Me.btn_RecogLoad.TabIndex = 30
        Me.btn_RecogLoad.Text = "Load"
        Me.btn_RecogLoad.UseVisualStyleBackColor = False
        '
        'btn_RecogSave
        '
        Me.btn_RecogSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_RecogSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_RecogSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_RecogSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_RecogSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RecogSave.ForeColor = System.Drawing.Color.Black
        Me.btn_RecogSave.Location = New System.Drawing.Point(10, 64)
        Me.btn_RecogSave.Name = "btn_RecogSave"
        Me.btn_RecogSave.Size = New System.Drawing.Size(65, 23)
        Me.btn_RecogSave.TabIndex = 31
        Me.btn_RecogSave.Text = "SaveAs"
        Me.btn_RecogSave.UseVisualStyleBackColor = False
        '
        'btn_Run
        '
        Me.btn_Run.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Run.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_Run.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Run.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Run.ForeColor = System.Drawing.Color.Black
        Me.btn_Run.Location = New System.Drawing.Point(10, 96)
        Me.btn_Run.Name = "btn_Run"
        Me.btn_Run.Size = New System.Drawing.Size(65, 23)
        Me.btn_Run.TabIndex = 36
        Me.btn_Run.Text = "RUN"
        Me.btn_Run.UseVisualStyleBackColor = False
        '
        'lbl_Recog
        '
        Me.lbl_Recog.AutoSize = True
        Me.lbl_Recog.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Recog.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbl_Recog.Location = New System.Drawing.Point(84, 6)
        Me.lbl_Recog.Name = "lbl_Recog"
        Me.lbl_Recog.Size = New System.Drawing.Size(81, 14)
        Me.lbl_Recog.TabIndex = 37
        Me.lbl_Recog.Text = "Recognition"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(364, 161)
        Me.Controls.Add(Me.lbl_Recog)
        Me.Controls.Add(Me.txt_ValidWords)
        Me.Controls.Add(Me.btn_RecogLoad)
        Me.Controls.Add(Me.btn_RecogSave)
        Me.Controls.Add(Me.btn_Run)
        Me.Controls.Add(Me.btn_Microphone)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.statusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(380, 200)
        Me.Name = "Form1"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Pribevel VoiceCommands"
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private statusStrip1 As System.Windows.Forms.StatusStrip
    Private toolTip1 As System.Windows.Forms.ToolTip
    Private toolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txt_ValidWords As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents btn_Microphone As System.Windows.Forms.Button
    Private WithEvents btn_RecogLoad As System.Windows.Forms.Button
    Private WithEvents btn_RecogSave As System.Windows.Forms.Button
    Friend WithEvents btn_Run As System.Windows.Forms.Button
    Friend WithEvents lbl_Recog As System.Windows.Forms.Label

End Class
