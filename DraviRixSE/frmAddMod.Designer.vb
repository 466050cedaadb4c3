Namespace Global.DraviRixSE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddMod))
        Me.btnAutoAdjust = New System.Windows.Forms.Button()
        Me.txtGear = New System.Windows.Forms.TextBox()
        Me.txtPinion = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.txtSum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPinion = New System.Windows.Forms.Label()
        Me.lblGear = New System.Windows.Forms.Label()
        Me.cboAutoAdjust = New System.Windows.Forms.ComboBox()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAutoAdjust
        '
        Me.btnAutoAdjust.Enabled = False
        Me.btnAutoAdjust.Location = New System.Drawing.Point(87, 234)
        Me.btnAutoAdjust.Name = "btnAutoAdjust"
        Me.btnAutoAdjust.Size = New System.Drawing.Size(72, 32)
        Me.btnAutoAdjust.TabIndex = 0
        Me.btnAutoAdjust.Text = "Auto Adjust"
        Me.btnAutoAdjust.UseVisualStyleBackColor = True
        '
        'txtGear
        '
        Me.txtGear.Enabled = False
        Me.txtGear.Location = New System.Drawing.Point(243, 91)
        Me.txtGear.Name = "txtGear"
        Me.txtGear.Size = New System.Drawing.Size(85, 20)
        Me.txtGear.TabIndex = 1
        Me.txtGear.TabStop = False
        Me.txtGear.Text = "0.000"
        Me.txtGear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPinion
        '
        Me.txtPinion.Enabled = False
        Me.txtPinion.Location = New System.Drawing.Point(114, 91)
        Me.txtPinion.Name = "txtPinion"
        Me.txtPinion.Size = New System.Drawing.Size(85, 20)
        Me.txtPinion.TabIndex = 2
        Me.txtPinion.TabStop = False
        Me.txtPinion.Text = "0.000"
        Me.txtPinion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(187, 234)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.Enabled = False
        Me.btnAccept.Location = New System.Drawing.Point(283, 234)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(72, 32)
        Me.btnAccept.TabIndex = 4
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(114, 128)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(214, 45)
        Me.TrackBar1.TabIndex = 5
        Me.TrackBar1.TabStop = False
        Me.TrackBar1.TickFrequency = 5
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar1.Value = 50
        '
        'txtSum
        '
        Me.txtSum.Enabled = False
        Me.txtSum.Location = New System.Drawing.Point(243, 41)
        Me.txtSum.Name = "txtSum"
        Me.txtSum.Size = New System.Drawing.Size(85, 20)
        Me.txtSum.TabIndex = 6
        Me.txtSum.TabStop = False
        Me.txtSum.Text = "0.000"
        Me.txtSum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(111, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 26)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Sum of Addendum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Modification Coefficients:"
        '
        'lblPinion
        '
        Me.lblPinion.AutoSize = True
        Me.lblPinion.Location = New System.Drawing.Point(115, 75)
        Me.lblPinion.Name = "lblPinion"
        Me.lblPinion.Size = New System.Drawing.Size(36, 13)
        Me.lblPinion.TabIndex = 8
        Me.lblPinion.Text = "Pinion"
        '
        'lblGear
        '
        Me.lblGear.AutoSize = True
        Me.lblGear.Location = New System.Drawing.Point(240, 75)
        Me.lblGear.Name = "lblGear"
        Me.lblGear.Size = New System.Drawing.Size(30, 13)
        Me.lblGear.TabIndex = 9
        Me.lblGear.Text = "Gear"
        '
        'cboAutoAdjust
        '
        Me.cboAutoAdjust.FormattingEnabled = True
        Me.cboAutoAdjust.Location = New System.Drawing.Point(72, 191)
        Me.cboAutoAdjust.Name = "cboAutoAdjust"
        Me.cboAutoAdjust.Size = New System.Drawing.Size(299, 21)
        Me.cboAutoAdjust.TabIndex = 10
        '
        'frmAddMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 307)
        Me.Controls.Add(Me.cboAutoAdjust)
        Me.Controls.Add(Me.lblGear)
        Me.Controls.Add(Me.lblPinion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSum)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPinion)
        Me.Controls.Add(Me.txtGear)
        Me.Controls.Add(Me.btnAutoAdjust)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddMod"
        Me.Text = "Addendum Modification Coefficients"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAutoAdjust As System.Windows.Forms.Button
    Friend WithEvents txtGear As System.Windows.Forms.TextBox
    Friend WithEvents txtPinion As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents txtSum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPinion As System.Windows.Forms.Label
    Friend WithEvents lblGear As System.Windows.Forms.Label
    Friend WithEvents cboAutoAdjust As System.Windows.Forms.ComboBox
End Class
End Namespace
