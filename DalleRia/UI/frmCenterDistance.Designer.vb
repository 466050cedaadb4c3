<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCenterDistance
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents rbKeep As System.Windows.Forms.RadioButton
    Friend WithEvents rbBalance As System.Windows.Forms.RadioButton
    Friend WithEvents rbAddModOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbCDE As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.rbKeep = New System.Windows.Forms.RadioButton()
        Me.rbBalance = New System.Windows.Forms.RadioButton()
        Me.rbAddModOnly = New System.Windows.Forms.RadioButton()
        Me.rbCDE = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblQuestion.Location = New System.Drawing.Point(12, 10)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(380, 20)
        Me.lblQuestion.Text = "How should the new center distance be reached?"
        Me.rbKeep.Checked = True
        Me.rbKeep.Location = New System.Drawing.Point(20, 36)
        Me.rbKeep.Name = "rbKeep"
        Me.rbKeep.Size = New System.Drawing.Size(370, 20)
        Me.rbKeep.Text = "Keep the current design"
        Me.rbBalance.Location = New System.Drawing.Point(20, 60)
        Me.rbBalance.Name = "rbBalance"
        Me.rbBalance.Size = New System.Drawing.Size(370, 20)
        Me.rbBalance.Text = "Share the addendum modification between pinion and gear"
        Me.rbAddModOnly.Location = New System.Drawing.Point(20, 84)
        Me.rbAddModOnly.Name = "rbAddModOnly"
        Me.rbAddModOnly.Size = New System.Drawing.Size(370, 20)
        Me.rbAddModOnly.Text = "Change the addendum modification of this gear only"
        Me.rbCDE.Location = New System.Drawing.Point(20, 108)
        Me.rbCDE.Name = "rbCDE"
        Me.rbCDE.Size = New System.Drawing.Size(370, 20)
        Me.rbCDE.Text = "Extend the center distance (backlash changes)"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(317, 140)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(404, 176)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.rbKeep)
        Me.Controls.Add(Me.rbBalance)
        Me.Controls.Add(Me.rbAddModOnly)
        Me.Controls.Add(Me.rbCDE)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCenterDistance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Center distance"
        Me.ResumeLayout(False)
    End Sub
End Class
