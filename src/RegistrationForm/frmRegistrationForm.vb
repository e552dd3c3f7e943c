Imports SeriousBit.Licensing

Namespace RegistrationForm
    ''' <summary>
    ''' The registration dialog shown before install. The outcome is left in the hidden label lblMsgHidn:
    ''' "Cancel" unless the serials manager accepted the serial typed for the name.
    ''' </summary>
    Public Class frmRegistrationForm

        Private ReadOnly serialsManager As SerialsManager

        Public Sub New(ByVal smng As SerialsManager)
            InitializeComponent()
            serialsManager = smng
        End Sub

        Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
            If serialsManager.IsValidSerial(txtName.Text, txtSerial.Text) Then
                lblMsgHidn.Text = "Registered"
                Close()
            Else
                MessageBox.Show("The serial number is not valid for this name.", PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Close()
        End Sub

    End Class
End Namespace
