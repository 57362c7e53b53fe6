' Drives the wizard's request and reply steps by polling: each tick handler adds to the shared
' time_index counter and checks setup_wizard.attr_response. It acts once that value reads 1 and
' gives up once time_index reaches time_wait. Timer3 handles the discovery reply and fills the
' disk tree, network fields and step layout from setup_wizard's hashes. Timer4 follows the network
' step and hands off to the service (Timer5), RAID (Timer6) or password (Timer7) step as needed,
' and Timer5 does the same after the service step. Each handler clears attr_response, resets
' time_index and disables its own timer before starting the next, so one step waits at a time.
' ThreadReceive and Rec_UdpClient stay open while another step follows and are shut when the chain
' ends or a step times out.
Option Strict Off
Option Explicit On
Imports System.Resources
Imports System.Threading
Imports System.Text
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.DateAndTime


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "Timer Function"

#Region "Timer3 is Get IP"
    ''' <summary>
    ''' Polls for the reply to the discovery request, adding 15 to the shared time_index on each
    ''' tick; if time_wait were 30, a missing reply would end the wait on the second tick. The whole
    ''' body sits in a Try with an empty Catch, so any failure, such as a bad cast, stops the
    ''' handler silently and keeps whatever controls and fields it had already set.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Try
            time_index = time_index + 15
            ' attr_response is cleared at once so the next step's timer waits for a fresh reply,
            ' and time_index restarts from zero for that timer.
            If setup_wizard.attr_response = 1 Then
                setup_wizard.attr_response = 0
                time_index = 0
                Timer3.Enabled = False
                ' No further reply is expected in this step, so the receive thread is aborted and
                ' the UDP client closed before the results are read.
                ThreadReceive.Abort()
                Rec_UdpClient.Close()

                Dim hd_listed, p_i As Integer
                Dim step_gap As Integer
                hd_listed = 0

                ' Lists disk slots from hd_hash, whose keys join a two-character prefix to the
                ' slot number; for example "41" & "2" gives the key "412". hd_check is only
                ' incremented here and is later tested for a value above zero before RAID setup.
                For p_i = 1 To setup_wizard.hd_no
                    ' Slots whose "41" entry equals strSize0 are skipped, so tree node numbers
                    ' (hd_listed) can differ from slot numbers (p_i).
                    If Not setup_wizard.hd_hash("41" & CStr(p_i)) = strSize0 Then
                        hd_check = hd_check + 1

                        ' The new top node lands at index hd_listed, so the three child nodes are
                        ' added through that index; if slot 1 is skipped and slot 2 listed, node
                        ' HD2 sits at index 0.
                        tvHD.Nodes.Add(MyResMgr.GetString("HD") & CStr(p_i))

                        tvHD.Nodes(hd_listed).Nodes.Add(setup_wizard.hd_hash("41" & CStr(p_i)))
                        tvHD.Nodes(hd_listed).Nodes.Add(setup_wizard.hd_hash("42" & CStr(p_i)))
                        tvHD.Nodes(hd_listed).Nodes.Add(setup_wizard.hd_hash("43" & CStr(p_i)))
                        hd_listed = hd_listed + 1
                    End If
                    ' Caps the scan at slot 4 even when hd_no is larger.
                    If p_i = 4 Then Exit For
                Next
                ' These four settings are copied before rec_hash.Clear below, which would discard
                ' them. Each is read only when its key is present, so an absent one keeps its
                ' previous value.
                If setup_wizard.rec_hash.ContainsKey(setup_wizard.AttrMap(setup_wizard.HTTP_Port)) Then
                    setup_wizard.httport = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.HTTP_Port)), String))
                End If

                If setup_wizard.rec_hash.ContainsKey(setup_wizard.AttrMap(setup_wizard.HTTP_Enable)) Then
                    setup_wizard.httpenable = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.HTTP_Enable)), Integer))
                End If

                If setup_wizard.rec_hash.ContainsKey(setup_wizard.AttrMap(setup_wizard.HTTPS_Port)) Then
                    setup_wizard.httpsport = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.HTTPS_Port)), String))
                End If

                If setup_wizard.rec_hash.ContainsKey(setup_wizard.AttrMap(setup_wizard.Init_Mode)) Then
                    setup_wizard.attr_init_mode = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Init_Mode)), Byte))
                End If

                ' set_init moves to 1 here and to 2 at the end of the block, so reaching 2 needs
                ' every step in between to finish without an exception.
                setup_wizard.set_init = 1

                ' rec_hash is emptied and then refilled by parsing the stored discovery packet of
                ' the selected device, with wait_type set to Discover_Response first. Unlike the
                ' reads above, the lookups that follow are not guarded by ContainsKey.
                setup_wizard.rec_hash.Clear()
                setup_wizard.wait_type = setup_wizard.Discover_Response

                setup_wizard.rece_packet_parser(setup_wizard.discover_hash(setup_wizard.select_nas))

                str_net_device = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Net_Device)), String))

                ' Each text box and its matching str_ field get the same value, keeping the
                ' device's reported setting beside the editable field.
                tbNasName.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.NAS_Name)), String))
                str_nas_name = tbNasName.Text

                IPBox.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.IP)), String))
                str_ip = IPBox.Text

                MaskBox.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Netmask)), String))
                str_mask = MaskBox.Text

                GWBox.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Gateway)), String))
                str_gw = GWBox.Text

                DNSBox.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.DNSs)), String))
                str_dns = DNSBox.Text

                byte_netmode = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Net_Mode)), Byte))

                ' The type string is upper-cased before it is stored and passed to Check_Model
                ' below.
                setup_wizard.attr_nas_type = (setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.NAS_Type))).ToString.ToUpper

                setup_wizard.attr_netmask2 = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Netmask2)), String))

                ' These strings from set_hash are compared later by Timer4 and Timer5 to decide
                ' whether the service and RAID commands must be sent.
                Str_ftp = (setup_wizard.set_hash("ftp")).ToString
                Str_iTune = (setup_wizard.set_hash("itune")).ToString

                Str_raid_type = (setup_wizard.set_hash("raid_type")).ToString
                Str_raid_size = (setup_wizard.set_hash("raid_size")).ToString

                ' When raid_status is absent the value becomes "N/A", which Timer4 and Timer5
                ' treat as needing RAID setup.
                If setup_wizard.set_hash.ContainsKey("raid_status") Then
                    Str_raid_status = (setup_wizard.set_hash("raid_status")).ToString
                Else
                    Str_raid_status = "N/A"
                End If

                lbStep2.ForeColor = Font_Fc
                Panel2_login.Visible = False
                txtUserPWD.Clear()
                txtUserID.Enabled = True
                txtUserPWD.Enabled = True

                Dim server_type As String
                server_type = setup_wizard.Check_Model(setup_wizard.attr_nas_type)

                ' Three layouts: Model5200 and Model3200 hide steps 4 and 5 and go straight to
                ' page3, Model1200 shows its own upload-mode step, and any other model opens the
                ' network panel.
                If server_type = "Model5200" Or server_type = "Model3200" Then

                    step4.Visible = False
                    step5.Visible = False
                    lbStep4.Visible = False
                    lbStep5.Visible = False
                    ' Rows are spaced 72 pixels apart from y 168, placing step2 at 168, step3 at
                    ' 240 and step6 at 312; each label sits 16 pixels right of its marker.
                    y_point = 168

                    step_gap = 72
                    step2.Location = New System.Drawing.Point(x_point, y_point)
                    step3.Location = New System.Drawing.Point(x_point, y_point + step_gap)
                    step6.Location = New System.Drawing.Point(x_point, y_point + step_gap * 2)

                    lbStep2.Location = New System.Drawing.Point(x_point + 16, y_point)
                    lbStep3.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap)
                    lbStep6.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap * 2)

                    Pic_deep.Location = step3.Location

                    page3()

                ElseIf server_type = "Model1200" Then

                    Label_header.Text = lbStep_upmode.Text
                    lbStep_upmode.ForeColor = SystemColors.ActiveCaption
                    Panel_N12_Check.Visible = True

                    AcceptButton = Me.Button_next
                    Button_apply.Enabled = False
                    Button_apply.Visible = False
                    Button_prev.Enabled = False
                    Button_prev.Visible = False

                    Button_next.Enabled = True
                    Button_next.Visible = True

                    Button_reload.Enabled = False
                    Button_reload.Visible = False
                    Button_bw.Enabled = False
                    Button_bw.Visible = False

                    Panel_N12_Check.Visible = True
                    lbStep_upmode.Visible = True
                    stepN12.Visible = True
                    step4.Visible = False
                    lbStep4.Visible = False
                    step5.Visible = False
                    lbStep5.Visible = False

                    ' Five rows 56 pixels apart, starting one gap below the current y_point, put
                    ' step2, stepN12, step3, step6 and step7 at offsets 56, 112, 168, 224 and 280.
                    step_gap = 56
                    step2.Location = New System.Drawing.Point(x_point, y_point + step_gap)
                    stepN12.Location = New System.Drawing.Point(x_point, y_point + step_gap * 2)
                    step3.Location = New System.Drawing.Point(x_point, y_point + step_gap * 3)
                    step6.Location = New System.Drawing.Point(x_point, y_point + step_gap * 4)
                    step7.Location = New System.Drawing.Point(x_point, y_point + step_gap * 5)

                    lbStep2.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap)
                    lbStep_upmode.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap * 2)
                    lbStep3.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap * 3)
                    lbStep6.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap * 4)
                    lbStep7.Location = New System.Drawing.Point(x_point + 16, y_point + step_gap * 5)

                    Pic_deep.Location = stepN12.Location
                    ' With no disk listed, both mode choices and Next are disabled, so the wizard
                    ' cannot move past this step.
                    If hd_listed = 0 Then
                        rdxN12UpAll.Enabled = False
                        rdxN12Conf.Enabled = False
                        Button_next.Enabled = False
                        MsgBox(MyResMgr.GetString("Please install hard disk drive first before continuing"))
                    Else
                        ' An init_mode of 0 preselects rdxN12UpAll; any other value preselects
                        ' rdxN12Conf.
                        If setup_wizard.attr_init_mode = 0 Then 'fail to get flag from N12 "init_mode"
                            rdxN12UpAll.Checked = True
                            rdxN12Conf.Checked = False
                        Else
                            rdxN12UpAll.Checked = False
                            rdxN12Conf.Checked = True
                        End If
                    End If
                Else
                    AcceptButton = Nothing
                    Label_header.Text = lbStep3.Text
                    lbStep3.ForeColor = SystemColors.ActiveCaption

                    Panel3_network.Visible = True
                    Pic_deep.Location = step3.Location

                    Button_apply.Enabled = False
                    Button_apply.Visible = False
                    Button_prev.Enabled = False
                    Button_prev.Visible = False

                    Button_next.Enabled = True
                    Button_next.Visible = True

                    Button_reload.Enabled = False
                    Button_reload.Visible = False
                    Button_bw.Enabled = False
                    Button_bw.Visible = False

                End If
                ' Only eth0 allows DHCP: Net_Mode 0 selects a fixed IP with all address boxes
                ' editable, and any other value selects DHCP and locks them. Other devices force a
                ' fixed IP, disable the DHCP option and lock gateway and DNS while leaving IP and
                ' mask editable. These comparisons of untyped hash values rely on Option Strict
                ' Off.
                If (setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Net_Device)) = "eth0") Then
                    If (setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Net_Mode)) = 0) Then
                        rbtnfip.Checked = True
                        rbtndhcp.Checked = False
                        IPBox.Enabled = True
                        MaskBox.Enabled = True
                        GWBox.Enabled = True
                        DNSBox.Enabled = True
                    Else
                        rbtnfip.Checked = False
                        rbtndhcp.Checked = True
                        IPBox.Enabled = False
                        MaskBox.Enabled = False
                        GWBox.Enabled = False
                        DNSBox.Enabled = False
                    End If
                Else
                    GWBox.Enabled = False
                    DNSBox.Enabled = False
                    rbtnfip.Checked = True
                    rbtndhcp.Checked = False
                    rbtndhcp.Enabled = False
                End If

                'Check Lan2
                Try
                    If (setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.IP2)) = "0.0.0.0") And _
                        (setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Netmask2)) = "0.0.0.0") Then
                        setup_wizard.Check_Lan12 = False

                    Else
                        intChkIP = BitConverter.ToInt32(strIPtoByte(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.IP2))), 0) And BitConverter.ToInt32(strIPtoByte(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.Netmask2))), 0)
                    End If
                Catch ex As Exception
                    setup_wizard.Check_Lan12 = False
                End Try

                setup_wizard.set_init = 2

            ElseIf setup_wizard.attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer3.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Timer4 is Check Network and Timer"
    ''' <summary>
    ''' Polls for the reply to the network settings command, adding 3 per tick, so the same
    ''' time_wait allows about five times as many ticks as Timer3. On success it records the result,
    ''' optionally stamps the PC clock, and starts the next step's command and timer.
    ''' </summary>
    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Dim NasModel As String

        Dim dTime As Date
        Dim year_time As Short

        Dim year_time_byte(1) As Byte

        Try
            time_index = time_index + 3
            If setup_wizard.attr_response = 1 Then
                setup_wizard.attr_response = 0
                time_index = 0
                Timer4.Enabled = False
                setup_wizard.status_net = MyResMgr.GetString("Success") '"Success"

                IPBox.Text = (CType(setup_wizard.rec_hash(setup_wizard.AttrMap(setup_wizard.IP)), String))
                str_ip = IPBox.Text

                ' attr_time is an 8-byte layout: the year in bytes 0 and 1 in BitConverter's
                ' machine byte order (low byte first on little-endian PCs), then month, day, hour,
                ' minute and second, and a zero last byte. sync_time records whether the box was
                ' checked.
                If cbxtime.Checked = True Then
                    dTime = Now
                    ' A Short holds any year up to 32767, so every Date year fits in the two
                    ' bytes.
                    year_time = CType(dTime.Year, Short)

                    year_time_byte = BitConverter.GetBytes(year_time)

                    setup_wizard.attr_time(0) = year_time_byte(0)
                    setup_wizard.attr_time(1) = year_time_byte(1)
                    setup_wizard.attr_time(2) = CType(dTime.Month, Byte)
                    setup_wizard.attr_time(3) = CType(dTime.Day, Byte)
                    setup_wizard.attr_time(4) = CType(dTime.Hour, Byte)
                    setup_wizard.attr_time(5) = CType(dTime.Minute, Byte)
                    setup_wizard.attr_time(6) = CType(dTime.Second, Byte)
                    setup_wizard.attr_time(7) = 0

                    setup_wizard.sync_time = 1
                Else
                    setup_wizard.sync_time = 0
                End If

                ' Model5200, Model3200 and Model1200 skip the service and RAID commands and mark
                ' both as Pass; other models may run both.
                NasModel = setup_wizard.Check_Model(setup_wizard.attr_nas_type)

                If NasModel = "Model5200" Or NasModel = "Model3200" Then

                    setup_wizard.status_serv = MyResMgr.GetString("Pass")
                    setup_wizard.status_raid = MyResMgr.GetString("Pass")


                    ' An empty txSetPW skips the password command, so the chain ends here:
                    ' listening stops and the summary is shown before page7.
                    If txSetPW.Text <> "" Then
                        cmd_secu_send()
                        Timer7.Enabled = True
                    Else
                        ThreadReceive.Abort()
                        Rec_UdpClient.Close()
                        setup_wizard.status_pw = MyResMgr.GetString("Pass")

                        MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net & vbCr & _
                               MyResMgr.GetString("SetupService") & " : " & setup_wizard.status_serv & vbCr & _
                               MyResMgr.GetString("SetupRAID") & " : " & setup_wizard.status_raid & vbCr & _
                               MyResMgr.GetString("SetupPassword") & " : " & setup_wizard.status_pw)

                        page7()
                        setup_wizard.Page = setup_wizard.Page + 1
                    End If

                ElseIf NasModel = "Model1200" Then
                    setup_wizard.status_serv = MyResMgr.GetString("Pass")
                    setup_wizard.status_raid = MyResMgr.GetString("Pass")

                    If txSetPW.Text <> "" Then
                        cmd_secu_send()
                        Timer7.Enabled = True
                    Else
                        ThreadReceive.Abort()
                        Rec_UdpClient.Close()
                        setup_wizard.status_pw = MyResMgr.GetString("Pass")

                        MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net & vbCr & _
                               MyResMgr.GetString("SetupPassword") & " : " & setup_wizard.status_pw)

                        page7()
                        setup_wizard.Page = setup_wizard.Page + 1

                        ' Only Model1200 starts run_upload after the summary, and only when no
                        ' password step follows.
                        run_upload()
                    End If
                Else

                    ' The service command is sent only when the ftp or iTune value read in Timer3
                    ' differs from attr_ftp or attr_itune. Otherwise the service step counts as
                    ' Pass and flow goes straight to the RAID check.
                    If Str_ftp = setup_wizard.attr_ftp.ToString And Str_iTune = setup_wizard.attr_itune.ToString Then
                        setup_wizard.status_serv = MyResMgr.GetString("Pass") '"Pass"
                        ' RAID setup runs when the type is "N", the size is "0" or the status is
                        ' "N/A", and at least one slot was listed in Timer3. For example,
                        ' raid_type "N" with two listed disks sends cmd_raid_send and hands off to
                        ' Timer6 while the receiver stays open.
                        If ((Str_raid_type = "N" Or Str_raid_size = "0" Or Str_raid_status = "N/A") And hd_check > 0 And Not NasModel = "Model1200") Then
                            cmd_raid_send()
                            Timer6.Enabled = True
                        Else
                            setup_wizard.status_raid = MyResMgr.GetString("Pass")

                            If txSetPW.Text <> "" Then
                                cmd_secu_send()
                                Timer7.Enabled = True
                            Else
                                ThreadReceive.Abort()
                                Rec_UdpClient.Close()
                                setup_wizard.status_pw = MyResMgr.GetString("Pass") '"Pass"

                                MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net & vbCr & _
                                       MyResMgr.GetString("SetupService") & " : " & setup_wizard.status_serv & vbCr & _
                                       MyResMgr.GetString("SetupRAID") & " : " & setup_wizard.status_raid & vbCr & _
                                       MyResMgr.GetString("SetupPassword") & " : " & setup_wizard.status_pw)

                                page7()
                                setup_wizard.Page = setup_wizard.Page + 1
                            End If
                        End If
                    Else
                        ' Timer5 takes over here and continues to RAID or password once the
                        ' service reply arrives.
                        cmd_serv_send()
                        Timer5.Enabled = True
                    End If

                End If
            ElseIf setup_wizard.attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer4.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                setup_wizard.status_net = MyResMgr.GetString("Fail") '"Fail"
                If setup_wizard.attr_response = 0 Then
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net)
                End If
                page7()
                setup_wizard.Page = setup_wizard.Page + 1
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Timer5 is Check NetService"
    ''' <summary>
    ''' Polls for the reply to the service command, adding 10 per tick, then continues the chain the
    ''' way Timer4 does: RAID through Timer6, the password through Timer7, or the final summary.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        Try
            time_index = time_index + 10

            If setup_wizard.attr_response = 1 Then
                setup_wizard.attr_response = 0
                time_index = 0
                Timer5.Enabled = False

                setup_wizard.status_serv = MyResMgr.GetString("Success") '"Success"

                ' The RAID condition matches Timer4's but has no model test.
                If ((Str_raid_type = "N" Or Str_raid_size = "0" Or Str_raid_status = "N/A") And hd_check > 0) Then
                    cmd_raid_send()
                    Timer6.Enabled = True
                Else
                    setup_wizard.status_raid = MyResMgr.GetString("Pass")
                    If txSetPW.Text <> "" Then
                        cmd_secu_send()
                        Timer7.Enabled = True
                    Else

                        ThreadReceive.Abort()
                        Rec_UdpClient.Close()
                        setup_wizard.status_pw = MyResMgr.GetString("Pass") '"Pass"

                        MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net & vbCr & _
                                MyResMgr.GetString("SetupService") & " : " & setup_wizard.status_serv & vbCr & _
                                MyResMgr.GetString("SetupRAID") & " : " & setup_wizard.status_raid & vbCr & _
                                MyResMgr.GetString("SetupPassword") & " : " & setup_wizard.status_pw)

                        page7()
                        setup_wizard.Page = setup_wizard.Page + 1
                    End If
                End If

                Timer5.Enabled = False
            ElseIf setup_wizard.attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer5.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                setup_wizard.status_serv = MyResMgr.GetString("Fail") '"Fail"

                If setup_wizard.attr_response = 0 Then
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & setup_wizard.status_net & vbCr & _
                            MyResMgr.GetString("SetupService") & " : " & setup_wizard.status_serv)
                End If

                page7()
                setup_wizard.Page = setup_wizard.Page + 1
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

End Class
