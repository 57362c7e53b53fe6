' Drives the last pages of a setup wizard for a networked storage device: the disk/RAID page, the
' password page, the completion page and the firmware pages. Each page routine shows its panel,
' highlights its step label, moves the Pic_deep marker and shows only the navigation buttons that
' step allows. Apply copies the form into the attr_ fields and compares them with the values read
' from the device. It then sends only the first setting that differs (network, services, RAID,
' password) and enables that stage's timer, or shows the summary when nothing differs. Format,
' install and upload each reset time_index and time_wait and start their own timer, while the FTP
' upload runs on a worker thread and reports back on the UI thread. The IP and DNS checks return
' True for bad input and show their own message.
Imports System.Text
Imports System.Math
Imports System.Drawing
Imports System.Threading
Imports System.Management
Imports System.Net.Sockets

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Page 5: Setup HD"

    ''' <summary>
    ''' RAID choices are set only when unset_hd is true, and hd_check is compared as a disk count;
    ''' the layout and buttons below are applied in every case.
    ''' </summary>
    Private Sub page5()
        Try
            If unset_hd Then
                lb_raidst.Visible = True
                lb_raidst.Enabled = True
                lb_raidsz.Visible = True
                lb_raidsz.Enabled = True
                ' Only Model4100 makes the RAID 5 choice visible here; other models leave its
                ' visibility as it already was.
                If Check_Model(attr_nas_type) = "Model4100" Then
                    rdxRaid5.Visible = True
                    rdxRaid5.Enabled = True
                End If
                ' Size and status are shown first, but the unconfigured branch below overwrites
                ' both labels with a red warning.
                lb_raidsz.Text = MyResMgr.GetString("Size") & " : " & SizeFormat(Str_raid_size)
                lb_raidst.Text = MyResMgr.GetString("Status") & " : " & Str_raid_status

                ' An array counts as unconfigured when its type is "N", its size "0" or its status
                ' "N/A", with at least one disk; this is the same test Apply uses before sending
                ' the RAID command. JBOD is preselected, RAID 0 and 1 need two disks, and RAID 5
                ' needs three: with hd_check = 2, RAID 0 and 1 are enabled and the next test
                ' disables RAID 5 again.
                If (Str_raid_type = "N" Or Str_raid_size = "0" Or Str_raid_status = "N/A") And hd_check > 0 Then
                    rdxRaid0.Checked = False
                    rdxRaid1.Checked = False
                    rdxRaid5.Checked = False
                    rdxJBOD.Checked = True
                    If hd_check > 1 Then
                        rdxRaid0.Enabled = True
                        rdxRaid1.Enabled = True
                        rdxRaid5.Enabled = True
                    Else
                        rdxRaid0.Enabled = False
                        rdxRaid1.Enabled = False
                        rdxRaid5.Enabled = False
                    End If
                    ' This must come after the block above, since that block enables RAID 5 for
                    ' any count above one.
                    If hd_check < 3 Then
                        rdxRaid5.Enabled = False
                    End If
                    rdxJBOD.Enabled = True
                    lb_raidsz.Visible = True
                    lb_raidsz.Enabled = True
                    lb_raidst.Visible = True
                    lb_raidst.Enabled = True
                    lb_raidsz.Text = "Warning: All data wll removed"
                    lb_raidsz.ForeColor = Color.Red
                    lb_raidst.Text = "on the hard disks."
                    lb_raidst.ForeColor = Color.Red

                ElseIf Str_raid_type = "0" And hd_check > 0 Then
                    ' For an array that already exists, its type is checked and is the only
                    ' enabled choice, so this page cannot switch it to another level. If hd_check
                    ' > 0 and the type matches none of these codes, no branch runs and the radios
                    ' keep their earlier state.
                    rdxRaid0.Checked = True
                    rdxRaid1.Checked = False
                    rdxRaid5.Checked = False
                    rdxJBOD.Checked = False
                    rdxRaid0.Enabled = True
                    rdxRaid1.Enabled = False
                    rdxRaid5.Enabled = False
                    rdxJBOD.Enabled = False
                ElseIf Str_raid_type = "1" And hd_check > 0 Then
                    rdxRaid0.Checked = False
                    rdxRaid1.Checked = True
                    rdxRaid5.Checked = False
                    rdxJBOD.Checked = False
                    rdxRaid0.Enabled = False
                    rdxRaid1.Enabled = True
                    rdxRaid5.Enabled = False
                    rdxJBOD.Enabled = False
                ElseIf Str_raid_type = "5" And hd_check > 0 Then
                    rdxRaid0.Checked = False
                    rdxRaid1.Checked = False
                    rdxRaid5.Checked = True
                    rdxJBOD.Checked = False
                    rdxRaid0.Enabled = False
                    rdxRaid1.Enabled = False
                    rdxRaid5.Enabled = True
                    rdxJBOD.Enabled = False
                ElseIf Str_raid_type = "J" And hd_check > 0 Then
                    rdxRaid0.Checked = False
                    rdxRaid1.Checked = False
                    rdxRaid5.Checked = False
                    rdxJBOD.Checked = True
                    rdxRaid0.Enabled = False
                    rdxRaid1.Enabled = False
                    rdxRaid5.Enabled = False
                    rdxJBOD.Enabled = True
                ElseIf hd_check = 0 Then
                    ' With no disks, every choice is cleared and disabled and both labels are
                    ' hidden.
                    rdxRaid0.Checked = False
                    rdxRaid1.Checked = False
                    rdxRaid5.Checked = False
                    rdxJBOD.Checked = False
                    rdxRaid0.Enabled = False
                    rdxRaid1.Enabled = False
                    rdxRaid5.Enabled = False
                    rdxJBOD.Enabled = False
                    lb_raidst.Visible = False
                    lb_raidst.Enabled = False
                    lb_raidsz.Visible = False
                    lb_raidsz.Enabled = False
                End If

            End If
            ' Shared page layout: the header copies the step label, the step is highlighted and
            ' the marker moves beside it; only Prev and Next are offered here.
            Label_header.Text = lbStep5.Text
            lbStep5.ForeColor = SystemColors.ActiveCaption
            Panel5_hd.Visible = True
            Pic_deep.Location = step5.Location
            Button_apply.Enabled = False
            Button_apply.Visible = False
            Button_prev.Enabled = True
            Button_prev.Visible = True
            Button_next.Enabled = True
            Button_next.Visible = True
            Button_reload.Enabled = False
            Button_reload.Visible = False
            Button_bw.Enabled = False
            Button_bw.Visible = False

            If hd_check = 0 Then
            End If
            ' Both password boxes are emptied each time this page is shown, so going back from the
            ' password page discards what was typed.
            txSetPW.Text = ""
            txCfPW.Text = ""

        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "Page 6: Change Password"
    ''' <summary>
    ''' The password page offers Apply instead of Next, making it the last page that collects input.
    ''' </summary>
    Private Sub page6()
        Try
            Label_header.Text = lbStep6.Text
            lbStep6.ForeColor = SystemColors.ActiveCaption
            Panel6_changepw.Visible = True
            Pic_deep.Location = step6.Location
            Button_apply.Enabled = True
            Button_apply.Visible = True
            Button_prev.Enabled = True
            Button_prev.Visible = True
            Button_next.Enabled = False
            Button_next.Visible = False
            Button_reload.Enabled = False
            Button_reload.Visible = False
            Button_bw.Enabled = False
            Button_bw.Visible = False
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Page 7: Complete"
    ''' <summary>
    ''' Every step label is first reset to Font_Fc and every earlier panel hidden, so the completion
    ''' page can be reached from any step. For Model1200 with attr_install_mode &gt; 0 right after
    ''' Apply, the upgrade step is highlighted instead, and Check_Apply is cleared so the next call
    ''' takes the ordinary branch.
    ''' </summary>
    Private Sub page7()
        Try
            Panel_N12_Check.Visible = False
            lbStep_upmode.ForeColor = Font_Fc
            lbStep3.ForeColor = Font_Fc
            Panel3_network.Visible = False
            lbStep4.ForeColor = Font_Fc
            Panel4_service.Visible = False
            lbStep5.ForeColor = Font_Fc
            Panel5_hd.Visible = False
            lbStep6.ForeColor = Font_Fc
            Panel6_changepw.Visible = False
            lbStep_upgrade.ForeColor = Font_Fc
            Panel_upload.Visible = False
            If Check_Model(attr_nas_type) = "Model1200" And attr_install_mode > 0 And Check_Apply = True Then
                Check_Apply = False
                Label_header.Text = MyResMgr.GetString("Setup NAS")
                lbStep_upgrade.ForeColor = SystemColors.ActiveCaption
                Pic_deep.Location = step_upgrade.Location
                Panel7_complete.Visible = True
            Else
                Label_header.Text = lbStep7.Text
                lbStep7.ForeColor = SystemColors.ActiveCaption
                Panel7_complete.Visible = True
                Pic_deep.Location = step7.Location
            End If
            Button_apply.Enabled = False
            Button_apply.Visible = False
            Button_prev.Enabled = False
            Button_prev.Visible = False
            Button_next.Enabled = False
            Button_next.Visible = False
            Button_reload.Enabled = False
            Button_reload.Visible = False
            Button_bw.Enabled = False
            Button_bw.Visible = False
            Button_End.Visible = True
            Button_End.Enabled = True
            ' Success is detected by comparing Label_Msg with the localized text. On a match,
            ' Timer12 starts with the reboot wait and Button_ie stays disabled.
            If Label_Msg.Text = MyResMgr.GetString("Installation Succeeded! Rebooting") Then
                Button_ie.Enabled = False
                time_index = 0
                time_wait = timewait_reboot
                Timer12.Enabled = True
                MsgBox(String.Format(MyResMgr.GetString("Installation Succeeded! Please wait for {0} to reboot"), str_nas_name))
            Else
                Button_ie.Enabled = True

            End If
            Button_donext.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Page 8: Upload"
    ''' <summary>
    ''' packet_rec runs before the install command is sent, and the counters are reset before Timer9
    ''' is enabled; run_upload follows the same order with Timer11.
    ''' </summary>
    Private Sub run_upgrade()
        packet_rec()
        up_install_send()
        time_index = 0
        time_wait = timewait_install
        Timer9.Enabled = True
        Label_header.Text = MyResMgr.GetString("Installing Firmware")
        Panel_upload.Visible = True
        Button_End.Visible = False
        Button_End.Enabled = False
    End Sub
    ''' <summary>
    ''' Install mode 0 only shows the completion panel. Any other mode switches to the upgrade step,
    ''' sends the format command and starts Timer11 with the format wait and a progress bar running
    ''' from 0 to 100.
    ''' </summary>
    Public Sub run_upload()
        If attr_install_mode = 0 Then
            Label_header.Text = lbStep7.Text
            Panel7_complete.Visible = True
            Button_End.Visible = True
            Button_End.Enabled = True
        Else
            Label_header.Text = MyResMgr.GetString("Formatting HDD")
            lbStep7.ForeColor = Font_Fc
            lbStep_upgrade.ForeColor = SystemColors.ActiveCaption
            Pic_deep.Location = step_upgrade.Location
            Panel7_complete.Visible = False
            Panel_upload.Visible = True
            Button_End.Visible = False
            Button_End.Enabled = False
            ' Upload_Fail starts True; in this code only a successful start_upload sets it to
            ' False.
            Upload_Fail = True
            packet_rec()
            up_format_send()
            time_index = 0
            time_wait = timewait_format
            Timer11.Enabled = True
            ProgressBar(PBXCount, 0, 100, 0, True, System.Windows.Forms.HorizontalAlignment.Center, True)
            PBXCount.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Timer10 is enabled before the worker thread starts, and both progress bars stay hidden while
    ''' the FTP upload runs.
    ''' </summary>
    Public Sub run_upload1()
        Dim ThreadUpload As New Thread(New ThreadStart(AddressOf start_upload))
        Label_header.Text = MyResMgr.GetString("Uploading Firmware")
        ProgressBarCount.Visible = False
        PBXCount.Visible = False
        Upload_Fail = True
        Timer10.Enabled = True
        ThreadUpload.Start()
    End Sub
    ''' <summary>
    ''' Uploads every file of the Firmware folder to the device through N12FTP, then lists the
    ''' device's folder. True only when each uploaded file stands there.
    ''' </summary>
    Public Function UploadFile() As Boolean
        Try
            ' Files are taken from the Firmware folder under path; an empty folder returns False
            ' before any connection is made.
            Dim files() As String = IO.Directory.GetFiles(path & "/Firmware")
            If files.Length = 0 Then Return False
            N12FTP = New clsFTP(str_ip, attr_Account, attr_Password)
            For Each strFile As String In files
                N12FTP.Upload(strFile)
            Next
            ' One listing is read after all uploads, and each file is checked by name only, not by
            ' size or content: uploading C:\x\Firmware\a.bin passes when the listing holds
            ' "a.bin".
            Dim list As DirList = N12FTP.GetDirList()
            For Each strFile As String In files
                If Not list.Exists(IO.Path.GetFileName(strFile)) Then Return False
            Next
            Return True
        Catch ex As Exception
            ' Any exception, such as a missing folder or an FTP error, is written to the console
            ' and reported as a failed upload.
            Console.WriteLine(ex.Message)
            Return False
        End Try
    End Function
    Public Sub start_upload()
        Try
            ' Runs on the worker thread started by run_upload1. A failure stops Timer10, hides the
            ' upload panel and falls back to the completion page through page7.
            Dim uploaded As Boolean = UploadFile()
            ' The upload runs on its own thread; the result is shown on the UI thread, as controls must be.
            Me.Invoke(Sub()
            If uploaded Then
                Label_Msg.Text = MyResMgr.GetString("Firmware Upload Succeeded")
                Upload_Fail = False
            Else
                Label_Msg.Text = MyResMgr.GetString("Firmware Upload Failed")
                MsgBox(MyResMgr.GetString("Firmware Upload Failed"))
                Timer10.Enabled = False
                Upload_Fail = True
                Panel_upload.Visible = False
                page7()
            End If
            End Sub)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Button apply"
    ''' <summary>
    ''' DHCP sets attr_netmode to 1 and locks all four address boxes.
    ''' </summary>
    Private Sub rbtndhcp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtndhcp.Click
        Try
            attr_netmode = 1
            rbtnfip.Checked = False
            rbtndhcp.Checked = True
            IPBox.Enabled = False
            MaskBox.Enabled = False
            GWBox.Enabled = False
            DNSBox.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A fixed IP unlocks the IP and mask boxes; gateway and DNS are unlocked only for device
    ''' "eth0", otherwise they keep their earlier state.
    ''' </summary>
    Private Sub rbtnfip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnfip.Click
        Try
            attr_netmode = 0
            rbtnfip.Checked = True
            rbtndhcp.Checked = False
            IPBox.Enabled = True
            MaskBox.Enabled = True
            If str_net_device = "eth0" Then
                GWBox.Enabled = True
                DNSBox.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button_APPLY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_apply.Click
        Try
            Dim Byte_Year() As Byte
            Check_Apply = True

            ' While Timer8 runs the device is rebooting, so Apply is refused and Check_Apply stays
            ' set.
            If Timer8.Enabled Then
                MsgBox(String.Format(MyResMgr.GetString("Please wait for {0} rebooting"), str_nas_name))
                Exit Sub
            End If
            ' Check Password.
            If txSetPW.Text = txCfPW.Text And (((txSetPW.Text.Length > 3) And (txSetPW.Text.Length < 17)) Or (txSetPW.Text = "")) Then
                ' Reached only when both password boxes match and the password is either empty or
                ' 4 to 16 characters long.
                If rbtnfip.Checked = True Then
                    attr_netmode = 0
                    ' IP, mask and gateway become four bytes each, while DNS is sent as its raw
                    ' ASCII text, so several DNS lines go as one byte string.
                    attr_ip = strIPtoByte(IPBox.Text)
                    attr_netmask = strIPtoByte(MaskBox.Text)
                    attr_gateway = strIPtoByte(GWBox.Text)
                    attr_dns = Encoding.ASCII.GetBytes(DNSBox.Text)
                Else
                    attr_netmode = 1 ' DHCP
                End If
                attr_nas_name = Encoding.ASCII.GetBytes(tbNasName.Text)
                attr_ftp = 0
                attr_itune = 0
                ' All 8 time bytes are zeroed here and filled only when the network settings are
                ' unchanged and time sync is ticked.
                Array.Clear(attr_time, 0, 8)
                If cbxFtp.Checked Then
                    attr_ftp = 1
                End If
                If cbxitune.Checked Then
                    attr_itune = 1
                End If
                ' If no RAID choice is checked, attr_raid_type keeps its earlier value.
                If rdxRaid0.Checked Then
                    attr_raid_type = Encoding.ASCII.GetBytes("0")
                ElseIf rdxRaid1.Checked Then
                    attr_raid_type = Encoding.ASCII.GetBytes("1")
                ElseIf rdxRaid5.Checked Then
                    attr_raid_type = Encoding.ASCII.GetBytes("5")
                ElseIf rdxJBOD.Checked Then
                    attr_raid_type = Encoding.ASCII.GetBytes("J")
                End If
                ' An empty password leaves attr_Set_Password unchanged.
                If txSetPW.Text <> "" Then
                    attr_Set_Password = txSetPW.Text    ' Password.
                End If
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                packet_rec()
                ' attr_response is reset before any of the commands below is sent.
                attr_response = 0
                ' The network counts as unchanged when the name matches and either both sides use
                ' DHCP, or both use a fixed IP and all four address fields equal the device's
                ' values. Only the first differing stage is sent: network with Timer4, services
                ' with Timer5, RAID with Timer6, password with Timer7. For example, a new name
                ' alone sends the network command here even if the services also changed.
                If (tbNasName.Text = str_nas_name) And (((byte_netmode = 1) And (attr_netmode = 1)) Or ((byte_netmode = 0) And (attr_netmode = 0) And (IPBox.Text = str_ip) And _
                                (MaskBox.Text = str_mask) And (GWBox.Text = str_gw) And (DNSBox.Text = str_dns))) Then
                    status_net = MyResMgr.GetString("Pass")
                    IPBox.Text = str_ip
                    If cbxtime.Checked Then
                        Dim time As DateTime
                        time = Now
                        Dim year As Int16
                        year = time.Year
                        ' Bytes 0–1 hold the year as an Int16 in BitConverter byte order (low byte
                        ' first on little-endian hosts), and bytes 2–6 hold month, day, hour,
                        ' minute and second.
                        Byte_Year = BitConverter.GetBytes(year)
                        attr_time(0) = Byte_Year(0)
                        attr_time(1) = Byte_Year(1)
                        attr_time(2) = time.Month
                        attr_time(3) = time.Day
                        attr_time(4) = time.Hour
                        attr_time(5) = time.Minute
                        attr_time(6) = time.Second
                        attr_time(7) = 0
                        sync_time = 1
                    Else
                        sync_time = 0
                    End If
                    ' Services pass when Disable_Srv is set, or when both flags, as the text "0"
                    ' or "1", equal the device's strings.
                    If Disable_Srv = True Or (Str_ftp = attr_ftp.ToString() And Str_iTune = attr_itune.ToString()) Then    ' Service.
                        status_serv = MyResMgr.GetString("Pass")
                        ' The RAID command is sent only for disks that are present, an HD step
                        ' that is not disabled, a model other than Model1200 and an unconfigured
                        ' array.
                        If (hd_check > 0 And Disable_HD = False And Check_Model(attr_nas_type) <> "Model1200") And (Str_raid_type = "N" Or Str_raid_size = "0" Or Str_raid_status = "N/A") Then ' RAID.
                            cmd_raid_send()
                            Timer6.Enabled = True
                        Else
                            status_raid = MyResMgr.GetString("Pass")
                            If txSetPW.Text <> "" Then
                                cmd_secu_send()
                                Timer7.Enabled = True
                            Else
                                ' Nothing needs sending, so the summary is shown at once.
                                ' Model1200 leaves service and RAID out of the message and goes on
                                ' to run_upload; Exit Sub skips the button lock-out that follows.
                                ThreadReceive.Abort()
                                Rec_UdpClient.Close()
                                status_pw = MyResMgr.GetString("Pass")
                                If Check_Model(attr_nas_type) = "Model1200" Then
                                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                                    lbStep6.ForeColor = Font_Fc
                                    Panel6_changepw.Visible = False
                                    page7()
                                    Page = Page + 1
                                    run_upload()
                                    Exit Sub
                                Else
                                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr & MyResMgr.GetString("SetupService") & " : " & status_serv & vbCr & MyResMgr.GetString("SetupRAID") & " : " & status_raid & vbCr & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                                    lbStep6.ForeColor = Font_Fc
                                    Panel6_changepw.Visible = False
                                    page7()
                                    Page = Page + 1
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        cmd_serv_send()
                        Timer5.Enabled = True
                    End If
                Else
                    cmd_net_send()      '  Set Network.
                    Timer4.Enabled = True
                End If
                ' After a command is sent, page7 enables Button_donext, Button_ie and Button_End,
                ' and the next lines disable them again.
                lbStep6.ForeColor = Font_Fc
                Panel6_changepw.Visible = False
                page7()
                Button_donext.Enabled = False
                Button_ie.Enabled = False
                Button_End.Enabled = False
                Page = Page + 1
            Else
                ' Any length outside 4 to 16 reports the length rule, even when the boxes also
                ' differ; the mismatch message shows only for a valid length.
                If txSetPW.Text.Length < 4 Or txSetPW.Text.Length > 16 Then
                    MsgBox(MyResMgr.GetString("Passwordneed4-16"))
                Else
                    MsgBox(MyResMgr.GetString("IncorrectPassword"))
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Splits on dots and converts the first four parts with CByte, ignoring any extra parts. A
    ''' missing, non-numeric or out-of-range part throws, and the function then returns Nothing.
    ''' </summary>
    Function strIPtoByte(ByVal strIp As String) As Byte()
        Try
            Dim strArr() As String = strIp.Split(".")
            Dim byteip(3) As Byte

            For kk As Integer = 0 To 3
                byteip(kk) = CByte(strArr(kk))
            Next
            Return byteip
        Catch ex As Exception

        End Try
    End Function
    Function ChkIP(ByVal typeIP As String, ByVal strIp As String) As Boolean
        Try
            Dim strArr() As String = strIp.Split(".")
            Dim IP(3) As Integer


            If strArr.Length <> 4 Then
                MsgBox(typeIP & " " & MyResMgr.GetString("FormatIncorrect"))
                Return True
            End If

            For kk As Integer = 0 To strArr.Length - 1
                IP(kk) = CInt(strArr(kk))

                If IP(kk) < 0 Or IP(kk) > 255 Then
                    MsgBox(typeIP & " " & MyResMgr.GetString("FormatIncorrect"))
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            MsgBox(typeIP & " " & MyResMgr.GetString("FormatIncorrect"))
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Like ChkIP, True when the text is bad: each DNS entry, one a line, must pass ChkIP.
    ''' </summary>
    Function ChkDNS(ByVal strDNS As String) As Boolean
        ' CRLF comes first among the separators so a Windows line break yields one break, not an
        ' empty entry between CR and LF. Empty entries are kept, so a trailing line break adds an
        ' empty entry that fails ChkIP. The check stops at the first bad entry, so only one
        ' message is shown.
        For Each strIp As String In strDNS.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
            If ChkIP(MyResMgr.GetString("DNS"), strIp) Then Return True
        Next
        Return False
    End Function
#End Region

End Class
