' The host's part, as one short example: regasm's (register or unregister an add-in assembly) and
' Outlook's (an explorer on a mail folder, with the registered add-ins created by ProgId and connected).
' Under Mono, CreateObject finds a class by its ProgId in the assemblies beside the host, so the
' add-in is built into the host's folder.
Public Module Host

    Private Const ADDINS_KEY As String = "Software\Microsoft\Office\Outlook\Addins"

    ''' <summary>The add-ins connected by Start.</summary>
    Public ReadOnly AddIns As New List(Of Object)

    Public Sub Main(ByVal args() As String)
        Select Case If(args.Length = 2, args(0), "")
            Case "register"
                Register(args(1), True)
            Case "unregister"
                Register(args(1), False)
            Case "run"
                Application.Run(Start(args(1)).ActiveExplorer())
                For Each addin As Object In AddIns
                    addin.OnDisconnection(0, Nothing)
                Next
            Case Else
                Console.WriteLine("usage: Host.exe register|unregister ADDIN.dll, or Host.exe run MAILFOLDER")
        End Select
    End Sub

    ''' <summary>What regasm does: calls the ComRegisterFunction (or ComUnregisterFunction) of each class of the assembly.</summary>
    Public Sub Register(ByVal AssemblyFile As String, ByVal Install As Boolean)
        Dim attribute As Type = If(Install, GetType(ComRegisterFunctionAttribute), GetType(ComUnregisterFunctionAttribute))
        For Each t As Type In [Assembly].LoadFrom(IO.Path.GetFullPath(AssemblyFile)).GetExportedTypes()
            For Each method As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(m) m.IsDefined(attribute, False))
                method.Invoke(Nothing, New Object() {t})
            Next
        Next
    End Sub

    ''' <summary>What Outlook does at startup: opens on the mail folder, creates each add-in that is to be
    ''' loaded at startup by its ProgId, connects it, then tells it that startup is complete.</summary>
    Public Function Start(ByVal MailFolder As String) As Outlook._Application
        Dim app As New Outlook._Application(MailFolder)
        AddIns.Clear()
        Using addinsKey As RegistryKey = Registry.CurrentUser.CreateSubKey(ADDINS_KEY)
            For Each progId As String In addinsKey.GetSubKeyNames()
                If CInt(addinsKey.OpenSubKey(progId).GetValue("LoadBehavior", 0)) <> 3 Then Continue For
                Dim addin As Object = CreateObject(progId)
                addin.OnConnection(app, 0, Nothing, Nothing)
                AddIns.Add(addin)
            Next
        End Using
        For Each addin As Object In AddIns
            addin.OnStartupComplete(Nothing)
        Next
        Return app
    End Function

End Module
