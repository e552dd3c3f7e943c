Imports MoveItemsFaster.RegistrationForm
Imports SeriousBit.Licensing

''' <summary>The registration dialog shown before install, and the rollback when it is cancelled.</summary>
Public Class InstallTests

    Private Const TITLE As String = "Register E-Mail Move To"

    ''' <summary>The setup's installer, noting whether it was rolled back.</summary>
    Private Class WatchedInstaller
        Inherits InstallerClass
        Public RolledBack As Boolean

        Public Overrides Sub Rollback(ByVal savedState As IDictionary)
            RolledBack = True
        End Sub

        ''' <summary>The first step of an install, as Mono's installutil runs it.</summary>
        Public Sub RunBeforeInstall()
            OnBeforeInstall(New Hashtable)
        End Sub
    End Class

    <Fact>
    Public Sub CancelInTheRegistrationDialogRollsTheInstallBack()
        Dim installer As New WatchedInstaller
        WhenShown(TITLE, Sub(dialog) ClickButton(dialog, "Cancel"))

        installer.RunBeforeInstall()

        Assert.True(installer.RolledBack)
    End Sub

    <Fact>
    Public Sub ARefusedSerialKeepsTheDialogOpenWithoutRegistering()
        Using dialog As New frmRegistrationForm(New SerialsManager("Jane Doe", "key"))
            dialog.Show()
            dialog.txtName.Text = "Jane Doe"
            dialog.txtSerial.Text = "ABCD-1234"
            AnswerMessage("OK")

            dialog.btnRegister.PerformClick()

            Assert.Equal("The serial number is not valid for this name.", LastMessage)
            Assert.True(dialog.Visible)
            Assert.Equal("Cancel", dialog.lblMsgHidn.Text)
        End Using
    End Sub

End Class
