Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Runs the wizard's own classes as Main joins them, against the device stand-in, under a display.
''' Message boxes are answered OK and their texts kept in Messages.
''' </summary>
Public Module Harness
    Public Wizard As frm_main
    Public Messages As New List(Of String)
    Public FtpRoot As String
    Public Strings As New Resources.ResourceManager("SetupWizard.LocStrings", GetType(frm_main).Assembly)
    Private Devices As Process
    Private Watcher As System.Windows.Forms.Timer

    ' Started as a program by a test, the test assembly plays a job that ends the wizard's process.
    Public Function Main(ByVal args() As String) As Integer
        Select Case args(0)
            Case "Main"
                StartWatcher()
                setup_wizard.Main()
                Console.WriteLine(String.Join(vbLf, Messages))
                Return 0
            Case "StartBrowser"
                Discover()
                SelectDevice("N5200-Office")
                Click("Button_bw")
            Case "Complete"
                Login("N5200-Office", "admin52")
                Wizard.rbtnfip.PerformClick()
                Wizard.IPBox.Text = "192.168.1.152"
                Click("Button_next")
                Click("Button_apply")
                WaitFor(Function() Ctl(Of Button)("Button_End").Enabled)
                Click(args(1))
        End Select
        WaitFor(Function() False, 5)
        Return 2
    End Function

    ' Starts the test assembly as a program that plays a job, with the browser stand-in on PATH.
    Public Function Child(ByVal args As String, ByVal log As String) As Process
        ' tests/run copies the runtime under the program's name, which Mono then reports for the process.
        Dim info As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SetupWizard.Tests"), "SetupWizard.Tests.exe " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        info.EnvironmentVariables("IEXPLORE_LOG") = log
        info.EnvironmentVariables("PATH") = RepoPath("stubs") & ":" & Environment.GetEnvironmentVariable("PATH")
        Return Process.Start(info)
    End Function

    ' Plays a job in a child process; returns what the browser got.
    Public Function Play(ByVal ParamArray args() As String) As String
        Dim log As String = Path.GetTempFileName()
        Dim child As Process = Harness.Child(String.Join(" ", args), log)
        child.StandardOutput.ReadToEnd()
        Assert.That(child.WaitForExit(90000), "the program did not end")
        Assert.That(child.ExitCode, [Is].EqualTo(0))
        Return File.ReadAllText(log).Trim()
    End Function

    Public Function RepoPath(ByVal name As String) As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Return Path.Combine(folder, name)
    End Function

    Public Sub StartDevices()
        FtpRoot = Path.Combine(Path.GetTempPath(), "devices-" & Guid.NewGuid.ToString("N"))
        Dim info As New ProcessStartInfo("dotnet", """" & RepoPath("stubs/DeviceStub/bin/Debug/net10.0/DeviceStub.dll") & """ """ & RepoPath("stubs/devices.json") & """ """ & FtpRoot & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Devices = Process.Start(info)
        Assert.That(Devices.StandardOutput.ReadLine(), [Is].EqualTo("ready"))
    End Sub

    Public Sub StopDevices()
        If Devices IsNot Nothing AndAlso Not Devices.HasExited Then Devices.Kill()
        If Devices IsNot Nothing Then Devices.WaitForExit()
        Devices = Nothing
    End Sub

    ' What Main does before it shows frm_main, with discovery pointed at this machine.
    Public Function OpenWizard() As frm_main
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\IP Storage")
        key.SetValue("BroadcastIP", "127.0.0.1")
        key.Close()
        ' A new process starts with these empty.
        NAS_NO = 0
        Array.Clear(packet_key, 0, 8)
        Array.Clear(packet_key_mod8, 0, 8)
        For Each table As Hashtable In {discover_hash, rec_hash, mac_hash, smac_hash, hd_hash, set_hash}
            table.Clear()
        Next
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        get_reg_key()
        Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(strLocalization)
        get_ip()
        StartWatcher()
        Wizard = New frm_main
        Wizard.Show()
        Return Wizard
    End Function

    Private Sub StartWatcher()
        Messages.Clear()
        Watcher = New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Watcher.Tick, AddressOf Watch
        Watcher.Start()
    End Sub

    Public Sub CloseWizard()
        If Watcher IsNot Nothing Then Watcher.Dispose()
        If Wizard IsNot Nothing Then
            If Wizard.ThreadReceive IsNot Nothing Then Wizard.ThreadReceive.Abort()
            Wizard.Rec_UdpClient.Close()
            Wizard.Dispose()
        End If
        Wizard = Nothing
    End Sub

    Private Sub Watch(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If box.GetType.Name = "MessageBoxForm" AndAlso box.Tag Is Nothing Then
                box.Tag = "answered"
                Messages.Add(CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    Public Function Ctl(Of T As Control)(ByVal name As String) As T
        Return CType(Wizard.Controls.Find(name, True)(0), T)
    End Function

    ' A click as a user makes it: only on a visible, enabled button.
    Public Sub Click(ByVal name As String)
        Ctl(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    ' Runs one of frm_main's own private routines, as its event or caller would.
    Public Sub Run(ByVal name As String, ByVal ParamArray args() As Object)
        Wizard.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Wizard, args)
        Application.DoEvents()
    End Sub

    Public Function Rows() As List(Of ListViewItem)
        Return Ctl(Of ListView)("lvwNAS").Items.Cast(Of ListViewItem).ToList()
    End Function

    ' Opens the wizard and waits for the discovery time to run out.
    Public Sub Discover()
        OpenWizard()
        Assert.That(WaitFor(Function() Ctl(Of Button)("Button_reload").Enabled), "discovery did not end")
    End Sub

    Public Sub SelectDevice(ByVal name As String)
        Dim list As ListView = Ctl(Of ListView)("lvwNAS")
        Rows().First(Function(row) row.SubItems(1).Text = name).Selected = True
        Run("lvwNAS_Click", list, EventArgs.Empty)
    End Sub

    ' Discovery, then the login page with this password; waits until the login has its answer.
    Public Sub Login(ByVal name As String, ByVal password As String)
        Discover()
        SelectDevice(name)
        Click("Button_next")
        Ctl(Of TextBox)("txtUserID").Text = "admin"
        Ctl(Of TextBox)("txtUserPWD").Text = password
        Click("Button_next")
        WaitFor(Function() set_init = 2 Or Messages.Count > 0)
    End Sub
End Module

' Each test runs against a freshly started device stand-in, and closes the wizard it opened.
<Apartment(Threading.ApartmentState.STA)>
Public MustInherit Class DeviceTests

    <SetUp>
    Public Sub StartDevicesBeforeEach()
        StartDevices()
    End Sub

    <TearDown>
    Public Sub CloseAfterEach()
        CloseWizard()
        StopDevices()
    End Sub
End Class
