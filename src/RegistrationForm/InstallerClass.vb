Imports System.Configuration.Install
Imports System.ComponentModel

Imports SeriousBit.Licensing

Namespace RegistrationForm
<RunInstaller(True)> Public Class InstallerClass
    Inherits Installer

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.Container = Nothing

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ''' <summary>
    ''' Shows the registration dialog before any files are installed. The setup is rolled back if
    ''' the dialog reports "Cancel", or if reading its result throws.
    ''' </summary>
    Protected Overrides Sub OnBeforeInstall(ByVal savedState As IDictionary)
        MyBase.OnBeforeInstall(savedState)

        Dim key As String
        Dim licensee As String

        key = "XXXXXX-XXXXXX-XXXXXX-XXXXXX-XXXXX"
        licensee = "Jordan Avery"

        '
        ' Create the serials manager for the registration dialog.
        '
        Dim smng As SerialsManager
        smng = New SerialsManager(licensee, key)
        smng.PublicKey = "WU35D375BQ5FA3B7TMG4VJE92LN7RLTDGXGK8D6F8J4P7AQ"


        Dim frm As frmRegistrationForm

        frm = New frmRegistrationForm(smng)
        frm.BringToFront()
        frm.TopMost = True


        ' Blocks until the form closes. The outcome is read from the hidden label, not from the
        ' dialog result.
        frm.ShowDialog()

        Try

            Dim s As String
            s = frm.lblMsgHidn.Text
            ' The comparison is exact and case-sensitive. Any other label text lets the install
            ' continue.
            If s.Equals("Cancel") Then
                Rollback(savedState)
            End If
        Catch iex As InstallException
            Rollback(savedState)
        Catch ex As Exception
            Rollback(savedState)
        End Try
    End Sub

End Class
End Namespace
