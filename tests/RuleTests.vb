' The rules and error paths that the jobs rest on, through frm_main against the device stand-in.
<TestFixture>
Public Class RuleTests : Inherits DeviceTests

    ' The RAID choices that the number of disks allows; an existing array keeps its type.
    <Test>
    Public Sub RaidChoicesFollowTheDisksAndTheExistingArray()
        Discover()
        attr_nas_type = "N4100"
        ' With a RAID size of 0, the size label is expected to turn red; this is checked after the
        ' three-disk case.
        Wizard.Str_raid_size = "0"
        ' Sets the disk count and the existing RAID type, then reruns page5. It returns the names
        ' of the enabled choices and the names of the checked choices, separated by a slash.
        Dim choices = Function(disks As Integer, raid As String) As String
                          Wizard.hd_check = disks
                          Wizard.Str_raid_type = raid
                          unset_hd = True
                          Run("page5")
                          Return String.Join(",", {Wizard.rdxJBOD, Wizard.rdxRaid0, Wizard.rdxRaid1, Wizard.rdxRaid5}.Where(Function(r) r.Enabled).Select(Function(r) r.Name)) &
                                 "/" & String.Join(",", {Wizard.rdxJBOD, Wizard.rdxRaid0, Wizard.rdxRaid1, Wizard.rdxRaid5}.Where(Function(r) r.Checked).Select(Function(r) r.Name))
                      End Function
        ' One disk allows only JBOD. Two disks add RAID 0 and RAID 1, and three disks add RAID 5.
        ' With type "N", JBOD stays checked.
        Assert.That(choices(1, "N"), [Is].EqualTo("rdxJBOD/rdxJBOD"))
        Assert.That(choices(2, "N"), [Is].EqualTo("rdxJBOD,rdxRaid0,rdxRaid1/rdxJBOD"))
        Assert.That(choices(3, "N"), [Is].EqualTo("rdxJBOD,rdxRaid0,rdxRaid1,rdxRaid5/rdxJBOD"))
        Assert.That(Wizard.lb_raidsz.ForeColor, [Is].EqualTo(Drawing.Color.Red))
        Wizard.Str_raid_size = "500000000"
        ' With an existing type of "1" and a nonzero size, RAID 1 is the only choice offered, and
        ' it is checked.
        Assert.That(choices(3, "1"), [Is].EqualTo("rdxRaid1/rdxRaid1"))
        ' With no disks, nothing is enabled or checked, so only the slash remains.
        Assert.That(choices(0, "N"), [Is].EqualTo("/"))
    End Sub

    ' Passwords must match and be 4 to 16 characters, or be empty; with nothing changed, APPLY
    ' sends nothing and reports each step as passed.
    <Test>
    Public Sub ApplyChecksThePasswordsAndSendsOnlyWhatChanged()
        Login("N5200-Office", "admin52")
        Click("Button_next")
        ' Each triple holds the password, the confirmation and the expected message key. The
        ' 3-character and 17-character passwords fail on length, and the 4-character pair fails on
        ' mismatch. Panel6 stays visible each time.
        For Each pair In {({"abc", "abc", "Passwordneed4-16"}), ({"abcd", "abce", "IncorrectPassword"}), ({"abcdefghijklmnopq", "abcdefghijklmnopq", "Passwordneed4-16"})}
            Wizard.txSetPW.Text = pair(0)
            Wizard.txCfPW.Text = pair(1)
            Messages.Clear()
            Click("Button_apply")
            Assert.That(Messages, [Is].EqualTo({Strings.GetString(pair(2))}), pair(0))
            Assert.That(Wizard.Panel6_changepw.Visible)
        Next
        ' Leaving both fields empty keeps the current password.
        Wizard.txSetPW.Text = ""
        Wizard.txCfPW.Text = ""
        Messages.Clear()
        Click("Button_apply")
        Dim pass As String = " : " & Strings.GetString("Pass")
        ' All four steps come back as a single message, joined by vbCr, with each step name
        ' followed by " : " and the Pass text.
        Assert.That(Messages, [Is].EqualTo({String.Join(vbCr, {"SetupNetwork", "SetupService", "SetupRAID", "SetupPassword"}.Select(Function(k) Strings.GetString(k) & pass))}))
        Assert.That(Wizard.Panel7_complete.Visible)
    End Sub

    ' Install status 0 keeps waiting, 1 is success, 2 and others fail with a message.
    <Test>
    Public Sub InstallStatusDecidesTheWait()
        Discover()
        ' Stores the status as if it came from a reply, arms Timer9, runs one tick, and returns
        ' the timer state, the label text and the messages.
        Dim tick = Function(status As String) As String
                       rec_hash(AttrMap(Install_Status)) = status
                       attr_response = 1
                       Wizard.time_wait = 300
                       Wizard.Timer9.Enabled = True
                       Messages.Clear()
                       Run("Timer9_Tick", Nothing, EventArgs.Empty)
                       Return Wizard.Timer9.Enabled & " " & Wizard.Label_Msg.Text & " " & String.Join(",", Messages)
                   End Function
        Dim failed As String = "False " & Strings.GetString("Installation Failed") & " " & Strings.GetString("Installation Failed")
        ' Status 0 leaves the timer running and shows no message.
        Assert.That(tick("0"), [Is].EqualTo("True " & Strings.GetString("Start Installation") & " "))
        ' On failure the timer stops, the label and the message both read Installation Failed, and
        ' Panel7 is shown.
        Assert.That(tick("2"), [Is].EqualTo(failed))
        Assert.That(Wizard.Panel7_complete.Visible)
        Assert.That(tick("3"), [Is].EqualTo(failed))
        ' StartWith is used because only the start of the success label is fixed here.
        Assert.That(tick("1"), Does.StartWith("False " & Strings.GetString("Installation Succeeded! Rebooting")))
        ' Turned off so that no Timer12 tick runs after this test.
        Wizard.Timer12.Enabled = False
    End Sub
End Class
