<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDXF
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents chkPinion As System.Windows.Forms.CheckBox
    Friend WithEvents chkGear As System.Windows.Forms.CheckBox
    Friend WithEvents grpCurves As System.Windows.Forms.GroupBox
    Friend WithEvents rbArcs As System.Windows.Forms.RadioButton
    Friend WithEvents rbLines As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.chkPinion = New System.Windows.Forms.CheckBox()
        Me.chkGear = New System.Windows.Forms.CheckBox()
        Me.grpCurves = New System.Windows.Forms.GroupBox()
        Me.rbArcs = New System.Windows.Forms.RadioButton()
        Me.rbLines = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpCurves.SuspendLayout()
        Me.SuspendLayout()
        Me.chkPinion.Location = New System.Drawing.Point(16, 12)
        Me.chkPinion.Name = "chkPinion"
        Me.chkPinion.Size = New System.Drawing.Size(240, 22)
        Me.chkPinion.Checked = True
        Me.chkGear.Location = New System.Drawing.Point(16, 38)
        Me.chkGear.Name = "chkGear"
        Me.chkGear.Size = New System.Drawing.Size(240, 22)
        Me.chkGear.Checked = True
        Me.grpCurves.Controls.Add(Me.rbArcs)
        Me.grpCurves.Controls.Add(Me.rbLines)
        Me.grpCurves.Location = New System.Drawing.Point(16, 68)
        Me.grpCurves.Name = "grpCurves"
        Me.grpCurves.Size = New System.Drawing.Size(240, 72)
        Me.grpCurves.Text = "Involute written as"
        Me.rbArcs.Location = New System.Drawing.Point(12, 20)
        Me.rbArcs.Name = "rbArcs"
        Me.rbArcs.Size = New System.Drawing.Size(200, 20)
        Me.rbArcs.Text = "Arcs"
        Me.rbArcs.Checked = True
        Me.rbLines.Location = New System.Drawing.Point(12, 44)
        Me.rbLines.Name = "rbLines"
        Me.rbLines.Size = New System.Drawing.Size(200, 20)
        Me.rbLines.Text = "Lines"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(100, 152)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 152)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 190)
        Me.Controls.Add(Me.chkPinion)
        Me.Controls.Add(Me.chkGear)
        Me.Controls.Add(Me.grpCurves)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDXF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create DXF file"
        Me.grpCurves.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
