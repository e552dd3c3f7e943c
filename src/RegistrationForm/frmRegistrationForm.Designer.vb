Namespace RegistrationForm
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmRegistrationForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents lblName As System.Windows.Forms.Label
        Friend WithEvents txtName As System.Windows.Forms.TextBox
        Friend WithEvents lblSerial As System.Windows.Forms.Label
        Friend WithEvents txtSerial As System.Windows.Forms.TextBox
        Friend WithEvents btnRegister As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents lblMsgHidn As System.Windows.Forms.Label

        Private Sub InitializeComponent()
            Me.lblName = New System.Windows.Forms.Label
            Me.txtName = New System.Windows.Forms.TextBox
            Me.lblSerial = New System.Windows.Forms.Label
            Me.txtSerial = New System.Windows.Forms.TextBox
            Me.btnRegister = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.lblMsgHidn = New System.Windows.Forms.Label
            Me.SuspendLayout()
            Me.lblName.Location = New System.Drawing.Point(12, 15)
            Me.lblName.Size = New System.Drawing.Size(80, 20)
            Me.lblName.Text = "Name:"
            Me.txtName.Location = New System.Drawing.Point(100, 12)
            Me.txtName.Size = New System.Drawing.Size(220, 20)
            Me.lblSerial.Location = New System.Drawing.Point(12, 45)
            Me.lblSerial.Size = New System.Drawing.Size(80, 20)
            Me.lblSerial.Text = "Serial:"
            Me.txtSerial.Location = New System.Drawing.Point(100, 42)
            Me.txtSerial.Size = New System.Drawing.Size(220, 20)
            Me.btnRegister.Location = New System.Drawing.Point(164, 76)
            Me.btnRegister.Size = New System.Drawing.Size(75, 25)
            Me.btnRegister.Text = "Register"
            Me.btnCancel.Location = New System.Drawing.Point(245, 76)
            Me.btnCancel.Size = New System.Drawing.Size(75, 25)
            Me.btnCancel.Text = "Cancel"
            Me.lblMsgHidn.Text = "Cancel"
            Me.lblMsgHidn.Visible = False
            Me.AcceptButton = Me.btnRegister
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(334, 113)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblName, Me.txtName, Me.lblSerial, Me.txtSerial, Me.btnRegister, Me.btnCancel, Me.lblMsgHidn})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Register E-Mail Move To"
            Me.ResumeLayout(False)
        End Sub

    End Class
End Namespace
