' Drives a step-by-step wizard for finding and setting up a network storage device, with Next and
' Back buttons that move a shared Page counter between panels. Button_next_Click checks the
' current panel's input, hides that panel, shows the next one through the pageN routines, and then
' increments Page. Some models skip the service and disk panels, so their jumps are larger. Login
' and discovery do not finish in the click handlers: Timer2 and Timer1 poll shared fields such as
' attr_response and the progress values, then stop ThreadReceive and close Rec_UdpClient when they
' finish.
Imports System.Drawing
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.VisualBasic.ControlChars
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every case ends with the Page += 1 after the Select, so a case that jumps further changes
    ''' Page itself. Any exception is dropped silently and skips that final increment, which can
    ''' leave the panels changed while Page is not.
    ''' </summary>
    Private Sub Button_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_next.Click
        Try
            Select Case Page

                Case Is = 1

                    ' The selected row index picks which entry of mac_hash is sent as the device
                    ' MAC in the later requests.
                    select_nas = Check_Select_NAS() ' Get Select Nas Model

                    attr_mac = CType(mac_hash(select_nas), Byte())    ' ATTR_NAS_MAC 
                    Me.lbStep1.ForeColor = Font_Fc
                    Me.Panel1_discover.Visible = False
                    Call page2()

                Case Is = 2

                    ' Only the password must be non-empty here, so an empty user ID is still sent.
                    If txtUserPWD.Text = "" Then
                        MsgBox(MyResMgr.GetString("Please input password"))
                        Exit Sub
                    End If
                    attr_Account = Me.txtUserID.Text
                    attr_Password = Me.txtUserPWD.Text
                    ' Timer2 stops ThreadReceive and closes Rec_UdpClient at the end of each
                    ' attempt, so packet_rec is called again before every auth_req_send. The
                    ' result arrives later through attr_response, which Timer2 polls.
                    Call packet_rec()
                    Call auth_req_send()
                    Me.Timer2.Enabled = True
                    ' The inputs stay locked until Timer2 reports success or a timeout. Page is
                    ' already 3 after this click, so on failure Timer2 sets it back to 2.
                    Me.Button_next.Enabled = False
                    Me.Button_prev.Enabled = False
                    Me.txtUserID.Enabled = False
                    Me.txtUserPWD.Enabled = False

                Case Is = 3
                    'check N12
                    Dim NAS_Model As String = Check_Model(attr_nas_type)

                    ' For Model1200, page 3 is first used for the upgrade-mode choice. N12_select
                    ' marks that choice as made, so the next Next on page 3 checks the network
                    ' settings instead.
                    If NAS_Model = "Model1200" And Not N12_select Then
                        If rdxN12Conf.Checked Then
                            attr_install_mode = 0
                        ElseIf rdxN12UpAll.Checked And Not cbxN12UserData.Checked Then
                            attr_install_mode = 1
                        ElseIf rdxN12UpAll.Checked And cbxN12UserData.Checked Then
                            Dim ans As DialogResult

                            Label_Msg.Text = ""
                            attr_install_mode = 2
                            ' Mode 2 is the only mode that asks for confirmation. On Cancel the
                            ' handler exits before N12_select is set, so the choice panel stays
                            ' open, although attr_install_mode is already 2.
                            ans = MsgBox(MyResMgr.GetString("All data on hard disk driver will be erased") + Space(1) + MyResMgr.GetString("Are you sure"), MsgBoxStyle.OkCancel)
                            If ans = MsgBoxResult.Cancel Then
                                Exit Sub
                            End If

                        End If
                        N12_select = True
                        Panel_N12_Check.Visible = False

                        lbStep_upmode.ForeColor = Font_Fc
                        If Not rdxN12Conf.Checked Then
                            lbStep_upgrade.Visible = True
                            step_upgrade.Visible = True
                            ' Each step row is placed 48 pixels below the one above it, with its
                            ' label 16 pixels to the right. For example, step7 lands at y_point +
                            ' 288 and lbStep7 at x_point + 16, which makes room for the inserted
                            ' upgrade step.
                            Dim orig_y As Integer = 48

                            step2.Location = New System.Drawing.Point(x_point, y_point + orig_y)
                            stepN12.Location = New System.Drawing.Point(x_point, y_point + orig_y * 2)
                            step3.Location = New System.Drawing.Point(x_point, y_point + orig_y * 3)
                            step6.Location = New System.Drawing.Point(x_point, y_point + orig_y * 4)
                            step_upgrade.Location = New System.Drawing.Point(x_point, y_point + orig_y * 5)
                            step7.Location = New System.Drawing.Point(x_point, y_point + orig_y * 6)

                            lbStep2.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y)
                            lbStep_upmode.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y * 2)
                            lbStep3.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y * 3)
                            lbStep6.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y * 4)
                            lbStep_upgrade.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y * 5)
                            lbStep7.Location = New System.Drawing.Point(x_point + 16, y_point + orig_y * 6)


                            Pic_deep.Location = stepN12.Location
                            MsgBox(MyResMgr.GetString("Need same segment"))

                            ' With attr_init_mode 1, an init request is sent and Timer8 starts
                            ' counting with time_index reset to 0 and time_wait set to
                            ' timewait_init. With mode 0, no request is sent and the counters are
                            ' only hidden.
                            If attr_init_mode = 1 Then
                                packet_rec()
                                up_init_send()
                                time_index = 0
                                time_wait = timewait_init
                                ProgressBarCount.Visible = False
                                ProgressBar(Me.PBXCount, 0, 100, 0, True, HorizontalAlignment.Center, True)
                                Me.PBXCount.Visible = False
                                ProgressBarCount.Value = 0
                                Timer8.Enabled = True 'start
                            End If
                            If attr_init_mode = 0 Then
                                ProgressBarCount.Visible = False
                                PBXCount.Visible = False
                                ProgressBarCount.Value = 0

                            End If

                        End If
                        Page -= 1
                        Call page3()
                    Else
                        ' The length is checked before the pattern is built, so the quantifier
                        ' below is always between 1 and 15.
                        If tbNasName.TextLength > 15 Then
                            MsgBox(MyResMgr.GetString("HostNameCharacters")) 'host name "15 characters"
                            Exit Sub
                        End If
                        If tbNasName.TextLength = 0 Then
                            MsgBox(MyResMgr.GetString("HostNameEmpty"))
                            Exit Sub
                        End If


                        ' The quantifier equals the full text length, so a match can only cover
                        ' the whole name. For example, "nas-01" (6 characters) matches
                        ' [A-Za-z0-9\-]{6}, but "nas_01" has no run of 6 allowed characters, so it
                        ' returns zero matches.
                        Dim strPattern As String = "[A-Za-z0-9\-]{" + tbNasName.TextLength.ToString + "}"
                        Dim colMatch As MatchCollection = System.Text.RegularExpressions.Regex.Matches(tbNasName.Text, strPattern)


                        If colMatch.Count = 0 Then
                            MsgBox(MyResMgr.GetString("HostNameOnly"))
                            Exit Sub
                        End If

                        ' Trailing CR and LF characters, such as those left by pressing Enter in
                        ' the box, are removed before the DNS text is checked.
                        DNSBox.Text = DNSBox.Text.TrimEnd(vbCr, vbLf)

                        ' ChkIP and ChkDNS return True when a value is rejected. On eth0 the
                        ' checks run only for a fixed IP. On any other device, the IP and netmask
                        ' are always checked, whichever option is chosen.
                        If rec_hash(AttrMap(Net_Device)) = "eth0" Then ' Check eth0 net connet
                            If rbtnfip.Checked Then
                                If (ChkIP(MyResMgr.GetString("IP"), IPBox.Text) = True) Or (ChkIP(MyResMgr.GetString("Netmask"), MaskBox.Text) = True) Or (ChkIP(MyResMgr.GetString("Gateway"), GWBox.Text) = True) Or (ChkDNS(DNSBox.Text) = True) Then
                                    Exit Sub
                                End If
                            End If
                        Else
                            If (ChkIP(MyResMgr.GetString("IP"), IPBox.Text) = True) Or (ChkIP(MyResMgr.GetString("Netmask"), MaskBox.Text) = True) Then
                                Exit Sub
                            End If
                        End If

                        If rbtnfip.Checked = True And Check_Lan12 Then

                            ' The new IP is masked with attr_netmask2, and both addresses are read
                            ' as Int32 from their bytes. If the result XOR intChkIP is 0, the
                            ' network part equals intChkIP, and the address is rejected as being
                            ' on the same segment.
                            If ((BitConverter.ToInt32(strIPtoByte(IPBox.Text), 0) And BitConverter.ToInt32(strIPtoByte(attr_netmask2), 0)) Xor intChkIP) = 0 Then
                                MsgBox(MyResMgr.GetString("SameSegment"))
                                Exit Sub
                            End If
                        End If

                        Me.lbStep3.ForeColor = Font_Fc
                        Me.Panel3_network.Visible = False
                        ' These three models skip the service and disk panels. The RAID options
                        ' are cleared and disabled, and the password boxes are emptied, before
                        ' page 6 is shown.
                        If Check_Model(attr_nas_type) = "Model5200" Or Check_Model(attr_nas_type) = "Model1200" Or Check_Model(attr_nas_type) = "Model3200" Then 'N5
                            Disable_Srv = True
                            Disable_HD = True
                            sync_time = 0
                            ' When services have not been set yet, the FTP and iTunes boxes are
                            ' loaded from the device's reported values, where "1" means enabled.
                            If unset_serv Then
                                cbxFtp.Checked = False
                                cbxitune.Checked = False
                                If Str_ftp = "1" Then
                                    cbxFtp.Checked = True
                                End If
                                If Str_iTune = "1" Then
                                    cbxitune.Checked = True
                                End If
                            End If
                            unset_serv = False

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
                            Me.txSetPW.Text = ""
                            Me.txCfPW.Text = ""
                            unset_hd = False
                            Call page6()
                            Page += 2

                        Else
                            Call page4()
                        End If

                    End If

                Case 4
                    ' sync_time is set to 1 only when the time-sync box is ticked. The three
                    ' skipping models get 0 on page 3.
                    If cbxtime.Checked = True Then
                        sync_time = 1
                    Else
                        sync_time = 0
                    End If

                    Me.lbStep4.ForeColor = Font_Fc
                    Me.Panel4_service.Visible = False
                    unset_serv = False
                    ' Model1200 skips the disk panel. Page += 1 plus the final increment moves
                    ' from 4 to 6.
                    If Check_Model(attr_nas_type) = "Model1200" Then
                        Disable_HD = True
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
                        Me.txSetPW.Text = ""
                        Me.txCfPW.Text = ""
                        unset_hd = False
                        Call page6()
                        Page += 1
                    Else
                        Call page5()
                    End If
                Case 5
                    ' A raid type of "N" asks for confirmation before moving on. Cancel leaves
                    ' Page at 5.
                    If Str_raid_type = "N" Then
                        If MsgBox(MyResMgr.GetString("Are you sure"), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                            Exit Sub
                        End If
                    End If
                    Me.lbStep5.ForeColor = Font_Fc
                    Me.Panel5_hd.Visible = False
                    unset_hd = False
                    Call page6()

                Case 6
                    Me.lbStep6.ForeColor = Font_Fc
                    Me.Panel6_changepw.Visible = False
                    Call page7()

            End Select
            ' The net step is this increment plus any change made in the Case. For example, Page += 2
            ' on page 3 moves from 3 to 6, Page += 1 on page 4 moves from 4 to 6, and Page -= 1 for
            ' the upgrade-mode choice leaves Page at 3.
            Page += 1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The number (NAS_NO) of the device selected in lvwNAS; the first device when no row is selected.
    ''' </summary>
    Private Function Check_Select_NAS() As Integer
        ' The list text is read as a 1-based number, so a row showing "3" gives index 2.
        If lvwNAS.SelectedItems.Count = 0 Then Return 0
        Return CInt(lvwNAS.SelectedItems(0).Text) - 1
    End Function

    Private Sub Button_prev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_prev.Click
        Try
            ' Each case hides the current panel and shows the earlier one. Page 1 has no earlier
            ' panel, and page 3 does nothing.
            Select Case Page

                Case Is = 2
                    Me.lbStep2.ForeColor = Font_Fc
                    Me.Panel2_login.Visible = False
                    Page -= 1
                    Call page1() ' Discovery
                Case Is = 4
                    Me.lbStep4.ForeColor = Font_Fc
                    Me.Panel4_service.Visible = False
                    Call page3()
                    Page -= 1
                Case Is = 5
                    Me.lbStep5.ForeColor = Font_Fc
                    Me.Panel5_hd.Visible = False
                    Call page4()
                    Page -= 1
                Case Is = 6
                    Me.lbStep6.ForeColor = Font_Fc
                    Me.Panel6_changepw.Visible = False
                    Me.Button_apply.Visible = False

                    Select Case Check_Model(attr_nas_type)

                        ' These models reached page 6 straight from page 3, so Back returns there:
                        ' 6 minus 3 gives 3.
                        Case Is = "Model5200", "Model1200", "Model3200"
                            Call page3()
                            Page -= 3

                        Case Else
                            Call page5()
                            Page -= 1
                    End Select

                Case Is = 7 'last
                    Me.lbStep7.ForeColor = Font_Fc
                    Me.Panel7_complete.Visible = False
                    Call page6()
                    Page -= 1
                Case 3

            End Select

        Catch ex As Exception

        End Try

    End Sub


    Private Sub Button_donext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_donext.Click
        Try
            ' Timer12 is stopped before init so it cannot tick again while the wizard restarts at
            ' discovery.
            Timer12.Enabled = False

            Call init()
            Me.lbStep7.ForeColor = Font_Fc
            Me.Panel7_complete.Visible = False
            Call page1()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button_reload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_reload.Click
        Try
            ' A new discovery pass runs on the same page through page1.
            Call page1()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If 0 And Not Show_Only_model Then
                pbDiscovery.Value += 10
            Else 'only
                pbDiscovery.Value += 20
            End If
            ProgressBar(Me.PBxDiscovery, 0, 100, pbDiscovery.Value, True, HorizontalAlignment.Center)

            ' Once the bar reaches time_discover, discovery stops: the list and Reload are
            ' enabled, and Next is enabled only when NAS_NO equals 1.
            If pbDiscovery.Value >= time_discover Then
                If NAS_NO = 1 Then
                    Me.Button_next.Enabled = True
                    Me.Button_bw.Enabled = True
                End If
                Me.Button_reload.Enabled = True
                Me.lvwNAS.Enabled = True

                Timer1.Enabled = False
                ' The receive thread is aborted and the socket closed here. Later steps reopen
                ' them through packet_rec before sending.
                ThreadReceive.Abort()
                Rec_UdpClient.Close()

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            ' Each tick adds 20 to time_index. For example, with a time_wait of 100, the fifth
            ' tick without a response ends the attempt.
            time_index += 20
            ' attr_response is set to 1 elsewhere when a reply arrives. It is reset to 0 here so
            ' the next attempt starts clean, and page 3 opens with Page already 3.
            If attr_response = 1 Then
                attr_response = 0
                time_index = 0
                Timer2.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                Call page3()
            ElseIf attr_response = 0 And time_index >= time_wait Then
                Timer2.Enabled = False
                Me.Button_next.Enabled = True
                Me.Button_prev.Enabled = True
                Me.txtUserPWD.Clear()
                Me.txtUserID.Enabled = True
                Me.txtUserPWD.Enabled = True
                ' Page was incremented when the login was sent, so it is set back to 2 here to
                ' match the login panel the user is returned to.
                Page = 2
                time_index = 0
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                If attr_response = 0 Then
                    MsgBox(MyResMgr.GetString("IncorrectPassword"))
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
