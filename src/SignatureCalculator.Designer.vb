<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SignatureCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.siglog = New System.Windows.Forms.TextBox()
        Me.chkRange = New System.Windows.Forms.CheckBox()
        Me.RangeStart = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RangeEnd = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpRange = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkDirectory = New System.Windows.Forms.CheckBox()
        Me.cboSelectType = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.btnOpenFile2 = New System.Windows.Forms.Button()
        Me.btnOpenFile1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFile2 = New System.Windows.Forms.TextBox()
        Me.txtFile1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMask = New System.Windows.Forms.TextBox()
        Me.numStepping = New System.Windows.Forms.NumericUpDown()
        Me.btnCalculate = New System.Windows.Forms.Button()
        Me.grpRange.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        CType(Me.numStepping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(223, 214)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(89, 13)
        Me.LinkLabel1.TabIndex = 4
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "RetroFix.example"
        '
        'siglog
        '
        Me.siglog.AllowDrop = True
        Me.siglog.BackColor = System.Drawing.Color.Khaki
        Me.siglog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.siglog.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.siglog.Location = New System.Drawing.Point(3, 16)
        Me.siglog.Multiline = True
        Me.siglog.Name = "siglog"
        Me.siglog.Size = New System.Drawing.Size(350, 210)
        Me.siglog.TabIndex = 5
        '
        'chkRange
        '
        Me.chkRange.AutoSize = True
        Me.chkRange.Location = New System.Drawing.Point(7, 19)
        Me.chkRange.Name = "chkRange"
        Me.chkRange.Size = New System.Drawing.Size(77, 17)
        Me.chkRange.TabIndex = 6
        Me.chkRange.Text = "Set Range"
        Me.chkRange.UseVisualStyleBackColor = True
        '
        'RangeStart
        '
        Me.RangeStart.Enabled = False
        Me.RangeStart.Location = New System.Drawing.Point(25, 38)
        Me.RangeStart.Name = "RangeStart"
        Me.RangeStart.Size = New System.Drawing.Size(62, 20)
        Me.RangeStart.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(97, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "-"
        '
        'RangeEnd
        '
        Me.RangeEnd.Enabled = False
        Me.RangeEnd.Location = New System.Drawing.Point(132, 39)
        Me.RangeEnd.Name = "RangeEnd"
        Me.RangeEnd.Size = New System.Drawing.Size(62, 20)
        Me.RangeEnd.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(113, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "0x"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "0x"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(222, 162)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Clear sigs"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.chkRange)
        Me.grpRange.Controls.Add(Me.RangeEnd)
        Me.grpRange.Controls.Add(Me.Label5)
        Me.grpRange.Controls.Add(Me.RangeStart)
        Me.grpRange.Controls.Add(Me.Label4)
        Me.grpRange.Controls.Add(Me.Label3)
        Me.grpRange.Location = New System.Drawing.Point(5, 159)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Size = New System.Drawing.Size(200, 68)
        Me.grpRange.TabIndex = 13
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "Range"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDirectory)
        Me.GroupBox2.Controls.Add(Me.cboSelectType)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 45)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Unit / Pod Type"
        '
        'chkDirectory
        '
        Me.chkDirectory.AutoSize = True
        Me.chkDirectory.Location = New System.Drawing.Point(203, 21)
        Me.chkDirectory.Name = "chkDirectory"
        Me.chkDirectory.Size = New System.Drawing.Size(107, 17)
        Me.chkDirectory.TabIndex = 17
        Me.chkDirectory.Text = "Process directory"
        Me.chkDirectory.UseVisualStyleBackColor = True
        '
        'cboSelectType
        '
        Me.cboSelectType.FormattingEnabled = True
        Me.cboSelectType.Items.AddRange(New Object() {"Fluke 9010 - 8 bit pod", "Fluke 9010 - 16 bit pod", "Fluke 9100 - Single file (8 bit)", "Fluke 9100 - Single file (16 bit)", "Fluke 9100 - Double file (16 bit)"})
        Me.cboSelectType.Location = New System.Drawing.Point(7, 19)
        Me.cboSelectType.Name = "cboSelectType"
        Me.cboSelectType.Size = New System.Drawing.Size(190, 21)
        Me.cboSelectType.TabIndex = 16
        Me.cboSelectType.Text = "Fluke 9010 - 8 bit pod"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.siglog)
        Me.GroupBox4.Location = New System.Drawing.Point(331, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(356, 229)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Signatures"
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.btnOpenFile2)
        Me.OptionsGroup.Controls.Add(Me.btnOpenFile1)
        Me.OptionsGroup.Controls.Add(Me.Label7)
        Me.OptionsGroup.Controls.Add(Me.Label6)
        Me.OptionsGroup.Controls.Add(Me.txtFile2)
        Me.OptionsGroup.Controls.Add(Me.txtFile1)
        Me.OptionsGroup.Controls.Add(Me.Label2)
        Me.OptionsGroup.Controls.Add(Me.Label1)
        Me.OptionsGroup.Controls.Add(Me.txtMask)
        Me.OptionsGroup.Controls.Add(Me.numStepping)
        Me.OptionsGroup.Location = New System.Drawing.Point(5, 54)
        Me.OptionsGroup.Name = "OptionsGroup"
        Me.OptionsGroup.Size = New System.Drawing.Size(320, 99)
        Me.OptionsGroup.TabIndex = 16
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = "Fluke Options"
        '
        'btnOpenFile2
        '
        Me.btnOpenFile2.Enabled = False
        Me.btnOpenFile2.Location = New System.Drawing.Point(288, 67)
        Me.btnOpenFile2.Name = "btnOpenFile2"
        Me.btnOpenFile2.Size = New System.Drawing.Size(25, 23)
        Me.btnOpenFile2.TabIndex = 9
        Me.btnOpenFile2.Text = "..."
        Me.btnOpenFile2.UseVisualStyleBackColor = True
        '
        'btnOpenFile1
        '
        Me.btnOpenFile1.Location = New System.Drawing.Point(288, 44)
        Me.btnOpenFile1.Name = "btnOpenFile1"
        Me.btnOpenFile1.Size = New System.Drawing.Size(25, 23)
        Me.btnOpenFile1.TabIndex = 8
        Me.btnOpenFile1.Text = "..."
        Me.btnOpenFile1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 71)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "File 2:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "File 1:"
        '
        'txtFile2
        '
        Me.txtFile2.AllowDrop = True
        Me.txtFile2.Enabled = False
        Me.txtFile2.Location = New System.Drawing.Point(51, 68)
        Me.txtFile2.Name = "txtFile2"
        Me.txtFile2.Size = New System.Drawing.Size(235, 20)
        Me.txtFile2.TabIndex = 5
        '
        'txtFile1
        '
        Me.txtFile1.AllowDrop = True
        Me.txtFile1.Location = New System.Drawing.Point(51, 46)
        Me.txtFile1.Name = "txtFile1"
        Me.txtFile1.Size = New System.Drawing.Size(235, 20)
        Me.txtFile1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Stepping"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(166, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Mask"
        '
        'txtMask
        '
        Me.txtMask.Location = New System.Drawing.Point(205, 18)
        Me.txtMask.Name = "txtMask"
        Me.txtMask.Size = New System.Drawing.Size(48, 20)
        Me.txtMask.TabIndex = 1
        Me.txtMask.Text = "0xff"
        '
        'numStepping
        '
        Me.numStepping.Location = New System.Drawing.Point(79, 19)
        Me.numStepping.Name = "numStepping"
        Me.numStepping.Size = New System.Drawing.Size(52, 20)
        Me.numStepping.TabIndex = 0
        Me.numStepping.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCalculate
        '
        Me.btnCalculate.Location = New System.Drawing.Point(222, 188)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(91, 23)
        Me.btnCalculate.TabIndex = 17
        Me.btnCalculate.Text = "Calculate"
        Me.btnCalculate.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 239)
        Me.Controls.Add(Me.btnCalculate)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpRange)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form1"
        Me.Text = "SigCalc"
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.OptionsGroup.ResumeLayout(False)
        Me.OptionsGroup.PerformLayout()
        CType(Me.numStepping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents siglog As TextBox
    Friend WithEvents chkRange As CheckBox
    Friend WithEvents RangeStart As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents RangeEnd As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents grpRange As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents cboSelectType As ComboBox
    Friend WithEvents OptionsGroup As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtFile2 As TextBox
    Friend WithEvents txtFile1 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtMask As TextBox
    Friend WithEvents numStepping As NumericUpDown
    Friend WithEvents btnOpenFile2 As Button
    Friend WithEvents btnOpenFile1 As Button
    Friend WithEvents btnCalculate As Button
    Friend WithEvents chkDirectory As CheckBox
End Class
