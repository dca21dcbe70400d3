<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class errorWindowKillerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(errorWindowKillerForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbRevProgram = New System.Windows.Forms.TextBox()
        Me.nsIntervalSecs = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEnable = New System.Windows.Forms.Button()
        Me.tblog = New System.Windows.Forms.TextBox()
        CType(Me.nsIntervalSecs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Indentified Revit Program"
        '
        'tbRevProgram
        '
        Me.tbRevProgram.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbRevProgram.Enabled = False
        Me.tbRevProgram.Location = New System.Drawing.Point(34, 48)
        Me.tbRevProgram.Name = "tbRevProgram"
        Me.tbRevProgram.Size = New System.Drawing.Size(301, 20)
        Me.tbRevProgram.TabIndex = 1
        Me.tbRevProgram.Text = "Not Set"
        '
        'nsIntervalSecs
        '
        Me.nsIntervalSecs.Location = New System.Drawing.Point(34, 118)
        Me.nsIntervalSecs.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nsIntervalSecs.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nsIntervalSecs.Name = "nsIntervalSecs"
        Me.nsIntervalSecs.Size = New System.Drawing.Size(120, 20)
        Me.nsIntervalSecs.TabIndex = 3
        Me.nsIntervalSecs.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Checking Interval (seconds)"
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Location = New System.Drawing.Point(281, 22)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(54, 23)
        Me.cmdReset.TabIndex = 5
        Me.cmdReset.Text = "Reset Program"
        Me.ToolTip1.SetToolTip(Me.cmdReset, "Reset identified Revit program ")
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmdEnable
        '
        Me.cmdEnable.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEnable.Location = New System.Drawing.Point(260, 118)
        Me.cmdEnable.Name = "cmdEnable"
        Me.cmdEnable.Size = New System.Drawing.Size(75, 23)
        Me.cmdEnable.TabIndex = 6
        Me.cmdEnable.Text = "Enable"
        Me.cmdEnable.UseVisualStyleBackColor = False
        '
        'tblog
        '
        Me.tblog.Location = New System.Drawing.Point(34, 158)
        Me.tblog.Multiline = True
        Me.tblog.Name = "tblog"
        Me.tblog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tblog.Size = New System.Drawing.Size(301, 157)
        Me.tblog.TabIndex = 7
        '
        'errorWindowKillerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(354, 327)
        Me.Controls.Add(Me.tblog)
        Me.Controls.Add(Me.cmdEnable)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nsIntervalSecs)
        Me.Controls.Add(Me.tbRevProgram)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "errorWindowKillerForm"
        Me.Text = "ARUtils - Error Window Killer"
        CType(Me.nsIntervalSecs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbRevProgram As System.Windows.Forms.TextBox
    Friend WithEvents nsIntervalSecs As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdEnable As System.Windows.Forms.Button
    Friend WithEvents tblog As System.Windows.Forms.TextBox
End Class
