' The jobs, through frm_main as Main joins it, against the device stand-in.
<TestFixture>
Public Class JobTests : Inherits DeviceTests

    <Test>
    Public Sub StartShowsTheMainWindowAfterTheWelcome()
        ' OpenWizard repeats Main's steps up to showing frm_main, including setting
        ' CurrentUICulture from the localisation read by get_reg_key, so Strings.GetString below
        ' returns texts in the culture the form was built under.
        OpenWizard()
        Assert.That(Application.OpenForms.OfType(Of frm_welcome).Any(Function(f) f.Visible), [Is].False)
        Assert.That(Wizard.Visible)
        Assert.That(Wizard.Text, [Is].EqualTo("CalmeTro Setup Wizard"))
        Assert.That({Wizard.lbStep1, Wizard.lbStep2, Wizard.lbStep3, Wizard.lbStep4, Wizard.lbStep5, Wizard.lbStep6, Wizard.lbStep7}.Select(Function(l) l.Text),
                    [Is].EqualTo({"DeviceDiscovery", "LoginSystem", "NetworkConfiguration", "EnableService", "HardDisksSetup", "ChangePassword", "Complete"}.Select(Function(k) Strings.GetString(k))))
        Assert.That(Wizard.lbWzVersion.Text, Does.Contain("1.2.0"))
        Assert.That(Wizard.lvwNAS.Columns.Count, [Is].EqualTo(11))
        Assert.That(Wizard.Panel1_discover.Visible)
    End Sub

    <Test>
    Public Sub ASecondCopyStopsWithAppRunning()
        Dim first As Diagnostics.Process = Child("Main", IO.Path.GetTempFileName())
        Try
            ' The first copy gets three seconds to start before the second is launched. In the
            ' Main job, Harness prints each answered message-box text on its own line once
            ' setup_wizard.Main returns, so the second copy's whole output must be the single
            ' AppRunning text.
            Threading.Thread.Sleep(3000)
            Dim second As Diagnostics.Process = Child("Main", IO.Path.GetTempFileName())
            Dim stopped As Boolean = second.WaitForExit(30000)
            If Not stopped Then second.Kill()
            Assert.That(stopped, "the second copy did not stop")
            Assert.That(second.StandardOutput.ReadToEnd().Trim(), [Is].EqualTo(Strings.GetString("AppRunning")))
            Assert.That(first.HasExited, [Is].False)
        Finally
            first.Kill()
        End Try
    End Sub

    <Test>
    Public Sub DiscoveryListsEachDeviceOnceWithItsValues()
        OpenWizard()
        Assert.That(WaitFor(Function() Rows().Count = 4))
        ' A datagram received twice is skipped, and listening goes on to the next one.
        Dim reply As Byte() = CType(CType(discover_hash(0), Byte()).Clone(), Byte())
        Dim kept As Integer = Wizard.ChkPkQ.Count
        Using udp As New Net.Sockets.UdpClient
            udp.Send(reply, reply.Length, "127.0.0.1", 11001)
            ' Byte 8 is the first key byte of a frame, after 2 type bytes, 4 address bytes and 2
            ' zero bytes. This second datagram therefore differs from every one received so far,
            ' while the first send repeats one exactly.
            reply(8) = 1
            udp.Send(reply, reply.Length, "127.0.0.1", 11001)
        End Using
        ' Finding the altered copy last in ChkPkQ shows that listening went on past the duplicate.
        ' A count of exactly kept + 1 shows that the duplicate itself was not queued.
        Assert.That(WaitFor(Function() CType(Wizard.ChkPkQ.ToArray().Last(), Byte())(8) = 1, 5), "listening ended")
        Assert.That(Wizard.ChkPkQ.Count, [Is].EqualTo(kept + 1))
        Assert.That(WaitFor(Function() Ctl(Of Button)("Button_reload").Enabled), "discovery did not end")
        Assert.That(Rows().Select(Function(r) r.SubItems(1).Text), [Is].EquivalentTo({"N5200-Office", "N4100-Backup", "N1200-Home", "NE12-Empty"}))
        Dim row As ListViewItem = Rows().First(Function(r) r.SubItems(1).Text = "N4100-Backup")
        ' The stub sends the DNS servers as one LF-joined attribute 0x106 and the MAC as six raw
        ' bytes, so the " , " join and the dashed MAC here come from the wizard's own formatting.
        Assert.That(row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(2).Select(Function(s) s.Text),
                    [Is].EqualTo({"192.168.1.41", "00-14-FD-41-00-02", "192.168.1.1", "255.255.255.0", "192.168.1.255", "192.168.1.1 , 192.168.1.2", "LAN1", "N4100", "2.01.05"}))
        ' The same device answering again is not listed twice.
        Assert.That(rece_packet_parser(CType(discover_hash(0), Byte())), [Is].EqualTo(0))
        ' With several devices, Next waits for a row to be chosen.
        Assert.That(Wizard.Button_next.Enabled, [Is].False)
        ' Setting Selected on a ListViewItem raises no Click event, so SelectDevice also invokes
        ' lvwNAS_Click itself.
        SelectDevice("N4100-Backup")
        Assert.That(Wizard.Button_next.Enabled)

        Click("Button_reload")
        Assert.That(Wizard.Button_reload.Enabled, [Is].False)
        Assert.That(WaitFor(Function() Wizard.Button_reload.Enabled))
        Assert.That(Rows().Count, [Is].EqualTo(4))
    End Sub

    <Test>
    Public Sub LoginRefusesAnEmptyAndAWrongPassword()
        Login("N4100-Backup", "")
        Assert.That(Messages, [Is].EqualTo({Strings.GetString("Please input password")}))
        Assert.That(Wizard.Panel2_login.Visible)

        Messages.Clear()
        Wizard.txtUserPWD.Text = "wrong"
        ' The stub answers any account or password mismatch with attribute 0x0001 set to 0. The
        ' message can only appear after that reply arrives, which is why this case waits, and Page
        ' must stay at 2.
        Click("Button_next")
        Assert.That(WaitFor(Function() Messages.Count > 0))
        Assert.That(Messages, [Is].EqualTo({Strings.GetString("IncorrectPassword")}))
        Assert.That(Wizard.Panel2_login.Visible And Wizard.Button_next.Enabled)
        Assert.That(Page, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub LoginFillsTheNetworkStepFromTheDevice()
        ' The expected values are those the stub sends for N4100-Backup. The DNS lines are its
        ' LF-joined 0x106 value split again, and the tree holds one top node per disk group (0x400
        ' to 0x404) of its info reply, three here.
        Login("N4100-Backup", "admin41")
        Assert.That(Wizard.Panel3_network.Visible)
        Assert.That(Wizard.tbNasName.Text, [Is].EqualTo("N4100-Backup"))
        Assert.That({Wizard.IPBox.Text, Wizard.MaskBox.Text, Wizard.GWBox.Text}, [Is].EqualTo({"192.168.1.41", "255.255.255.0", "192.168.1.1"}))
        Assert.That(Wizard.DNSBox.Lines, [Is].EqualTo({"192.168.1.1", "192.168.1.2"}))
        Assert.That(Wizard.rbtnfip.Checked)
        Assert.That(Wizard.tvHD.Nodes.Count, [Is].EqualTo(3))
        Assert.That(Wizard.tvHD.Nodes(0).Nodes(0).Text, [Is].EqualTo(Strings.GetString("Size") & " : 250 GB"))
    End Sub

    <Test>
    Public Sub StartBrowserOnDiscoveryOpensTheSelectedDevicesPageAndEnds()
        ' Play runs the job in a child process with the stubs folder first on PATH, and returns
        ' the trimmed text of its IEXPLORE_LOG file. The child must exit with code 0 within 90
        ' seconds. Harness.Main returns 2 if the process is still running five seconds after the
        ' job's last click, so the wizard has to end the process itself.
        Assert.That(Play("StartBrowser"), [Is].EqualTo("http://192.168.1.52:80/"))
    End Sub

    <Test>
    Public Sub EndEndsTheProgram()
        Assert.That(Play("Complete", "Button_End"), [Is].Empty)
    End Sub

    <Test>
    Public Sub TheLabelBesideInitializeChoosesItAndOffersErase()
        ' For N1200-Home the initialisation choice comes up instead of the network step. The erase
        ' option stays disabled until the label's own Click handler, run directly here, checks the
        ' radio button beside it.
        Login("N1200-Home", "admin12")
        Assert.That(Wizard.Panel_N12_Check.Visible)
        Assert.That(Wizard.cbxN12UserData.Enabled, [Is].False)
        Run("LbN12UpAll_Click", Wizard.LbN12UpAll, EventArgs.Empty)
        Assert.That(Wizard.rdxN12UpAll.Checked And Wizard.cbxN12UserData.Enabled)
    End Sub

    <Test>
    Public Sub StartBrowserOnTheCompletePageOpensTheNewAddressAndEnds()
        Assert.That(Play("Complete", "Button_ie"), [Is].EqualTo("http://192.168.1.152:80/"))
    End Sub

    ' Jobs 5 to 9 on the device with three disks and no RAID, then its changes seen again.
    <Test>
    Public Sub NetworkServicesRaidAndPasswordAreAppliedToTheDevice()
        Login("N4100-Backup", "admin41")
        Wizard.tbNasName.Text = "Vault-41"
        Wizard.IPBox.Text = "192.168.1.141"
        Click("Button_next")
        Assert.That(Wizard.Panel4_service.Visible)
        Assert.That(Wizard.cbxitune.Visible, [Is].False)
        Wizard.cbxFtp.Checked = True
        Click("Button_next")
        Assert.That(Wizard.Panel5_hd.Visible)
        Assert.That({Wizard.rdxJBOD, Wizard.rdxRaid0, Wizard.rdxRaid1, Wizard.rdxRaid5}.All(Function(r) r.Visible And r.Enabled))
        ' With three disks, every RAID level is offered. In the stub, RAID 5 sets RaidSize to
        ' (disk count − 1) × the smallest size, so disks of 100, 200 and 300 KB would give 2 × 100
        ' = 200. RAID 1 would give 100, and RAID 0 or JBOD would give 600.
        Wizard.rdxRaid5.Checked = True
        Click("Button_next")
        Assert.That(Messages, [Is].EqualTo({Strings.GetString("Are you sure")}))
        Assert.That(Wizard.Panel6_changepw.Visible)
        Wizard.txSetPW.Text = "vault-pw"
        Wizard.txCfPW.Text = "vault-pw"
        Messages.Clear()
        Click("Button_apply")
        Assert.That(WaitFor(Function() Messages.Count > 0, 60), "no summary")
        Dim success As String = " : " & Strings.GetString("Success")
        Assert.That(Messages(0), [Is].EqualTo(String.Join(vbCr, {"SetupNetwork", "SetupService", "SetupRAID", "SetupPassword"}.Select(Function(k) Strings.GetString(k) & success))))
        Assert.That(WaitFor(Function() Wizard.Panel7_complete.Visible), "no complete page")

        ' Donext starts a new discovery. The stub's network command changed the name and address
        ' in memory, so the row is looked up by the new address.
        Click("Button_donext")
        Assert.That(WaitFor(Function() Wizard.Button_reload.Enabled), "no new discovery")
        Dim row As ListViewItem = Rows().First(Function(r) r.SubItems(2).Text = "192.168.1.141")
        Assert.That(row.SubItems(1).Text, [Is].EqualTo("Vault-41"))
        ' CloseWizard closes the old window's receive thread and UDP client before Login opens a
        ' new window. The stub keeps its changes for as long as its process runs, so the old
        ' password must now be refused.
        CloseWizard()
        Login("Vault-41", "admin41")
        Assert.That(Messages, [Is].EqualTo({Strings.GetString("IncorrectPassword")}))
        CloseWizard()
        Login("Vault-41", "vault-pw")
        Assert.That(Wizard.Panel3_network.Visible, "new password refused")
        Assert.That(Wizard.Str_raid_type, [Is].EqualTo("5"))
    End Sub

    ' Job 11: initialise, then network and password, format, firmware over FTP, install, reboot wait.
    <Test>
    Public Sub Model1200IsInitialisedFormattedUpgradedAndRebooted()
        ' timewait_reboot is module state shared by every test in this process, so it is shortened
        ' here and set back to 100 in Finally.
        timewait_reboot = 3
        Dim firmware As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Firmware")
        IO.Directory.CreateDirectory(firmware)
        ' The stub reports a successful install (0x0B05 = 1) only when the device's folder holds
        ' at least one file, and 2 otherwise.
        IO.File.WriteAllText(IO.Path.Combine(firmware, "n1200.img"), "image")
        Try
            Login("N1200-Home", "admin12")
            Assert.That(Wizard.Panel_N12_Check.Visible And Wizard.rdxN12Conf.Checked)
            Wizard.rdxN12UpAll.Checked = True
            Click("Button_next")
            Assert.That(Messages, [Is].EqualTo({Strings.GetString("Need same segment")}))
            ' The stub answers the init command with 0x0B02 = 0 at once and with 0x0B02 = 1 two
            ' seconds later. This wait covers that delay.
            Assert.That(WaitFor(Function() Wizard.Label_Msg.Text = Strings.GetString("Initialization succeeded")), "no initialisation")
            Assert.That(Wizard.Panel3_network.Visible)
            Click("Button_next")
            Assert.That(Wizard.Panel6_changepw.Visible)
            Wizard.txSetPW.Text = "home-pw"
            Wizard.txCfPW.Text = "home-pw"
            Messages.Clear()
            Click("Button_apply")
            Assert.That(WaitFor(Function() Messages.Count = 2, 60), "no installation")
            Assert.That(Wizard.Button_ie.Enabled, [Is].False)
            Assert.That(WaitFor(Function() Wizard.Button_ie.Enabled), "Start browser not enabled after the reboot wait")
            Assert.That(Messages, [Is].EqualTo({
                Strings.GetString("SetupNetwork") & " : " & Strings.GetString("Pass") & vbCr & Strings.GetString("SetupPassword") & " : " & Strings.GetString("Success"),
                String.Format(Strings.GetString("Installation Succeeded! Please wait for {0} to reboot"), "N1200-Home")}))
            ' The stub's FTP server for N1200-Home is rooted at FtpRoot/N1200-Home, so finding the
            ' image there shows it went through that device's FTP service.
            Assert.That(IO.File.Exists(IO.Path.Combine(FtpRoot, "N1200-Home", "n1200.img")))
        Finally
            IO.Directory.Delete(firmware, True)
            timewait_reboot = 100
        End Try
    End Sub

    <Test>
    Public Sub Model1200WithoutFirmwareEndsWithUploadFailed()
        ' The previous test deletes its Firmware folder in Finally, so no image is available here.
        Login("N1200-Home", "admin12")
        Wizard.rdxN12UpAll.Checked = True
        Click("Button_next")
        Assert.That(WaitFor(Function() Wizard.Label_Msg.Text = Strings.GetString("Initialization succeeded")), "no initialisation")
        Click("Button_next")
        Messages.Clear()
        ' The upload runs on its own thread; a control it touched directly would throw here.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Click("Button_apply")
            Assert.That(WaitFor(Function() Messages.Count = 2, 30))
            Assert.That(Messages(1), [Is].EqualTo(Strings.GetString("Firmware Upload Failed")))
            Assert.That(WaitFor(Function() Wizard.Panel7_complete.Visible And Wizard.Button_End.Enabled))
        Finally
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
    End Sub

    <Test>
    Public Sub Model1200WithoutDisksStops()
        ' For a device with an empty disk list, the stub's info reply has no disk groups. The
        ' wizard must then stop with the install-a-disk message and with every way forward
        ' disabled.
        Login("NE12-Empty", "admin13")
        Assert.That(Messages, [Is].EqualTo({Strings.GetString("Please install hard disk drive first before continuing")}))
        Assert.That(Wizard.Button_next.Enabled Or Wizard.rdxN12UpAll.Enabled Or Wizard.rdxN12Conf.Enabled, [Is].False)
    End Sub

    ' Job 5: each bad value is refused with its message and the step stays.
    <Test>
    Public Sub NetworkStepRefusesBadValues()
        Login("N4100-Backup", "admin41")
        Dim refused = Function(box As TextBox, value As String) As String
                          Dim good As String = box.Text
                          box.Text = value
                          Messages.Clear()
                          Click("Button_next")
                          box.Text = good
                          Assert.That(Wizard.Panel3_network.Visible)
                          Return Messages.Single()
                      End Function
        Assert.That(refused(Wizard.tbNasName, "bad name"), [Is].EqualTo(Strings.GetString("HostNameOnly")))
        ' The value is 16 characters long and uses only letters, digits and dashes, unlike the
        ' space refused just above.
        Assert.That(refused(Wizard.tbNasName, "name-of-16-chars"), [Is].EqualTo(Strings.GetString("HostNameCharacters")))
        Assert.That(refused(Wizard.tbNasName, ""), [Is].EqualTo(Strings.GetString("HostNameEmpty")))
        Assert.That(refused(Wizard.IPBox, "192.168.1.256"), [Is].EqualTo(Strings.GetString("IP") & " " & Strings.GetString("FormatIncorrect")))
        Assert.That(refused(Wizard.GWBox, "192.168.1"), [Is].EqualTo(Strings.GetString("Gateway") & " " & Strings.GetString("FormatIncorrect")))
        Assert.That(refused(Wizard.DNSBox, "192.168.1.1" & vbCrLf & "dns"), [Is].EqualTo(Strings.GetString("DNS") & " " & Strings.GetString("FormatIncorrect")))
        Assert.That(refused(Wizard.IPBox, "192.168.50.20"), [Is].EqualTo(Strings.GetString("SameSegment")))
    End Sub

    ' Job 9 and the model branch: the Model5200 family skips services and disks both ways.
    <Test>
    Public Sub PrevGoesBackThroughTheStepsAsNextCame()
        Login("N4100-Backup", "admin41")
        Click("Button_next")
        Click("Button_next")
        Click("Button_next")
        Assert.That(Wizard.Panel6_changepw.Visible)
        For Each panel As Panel In {Wizard.Panel5_hd, Wizard.Panel4_service, Wizard.Panel3_network}
            Click("Button_prev")
            Assert.That(panel.Visible And Wizard.Panel6_changepw.Visible = False, panel.Name)
        Next
        CloseWizard()

        ' N5200-Office skips services and disks, so Next and Prev move directly between pages 3
        ' and 6.
        Login("N5200-Office", "admin52")
        Click("Button_next")
        Assert.That(Wizard.Panel6_changepw.Visible And Page = 6)
        Click("Button_prev")
        Assert.That(Wizard.Panel3_network.Visible And Page = 3)
    End Sub
End Class
