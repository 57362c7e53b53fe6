' Timer handlers that wait for a device reply after each setup step, and the routines that switch
' the wizard's panels and buttons. Each polling timer advances the shared time_index and checks
' the attr_response flag. It ends when a reply arrives or when time_index reaches time_wait, then
' disables itself, aborts ThreadReceive, closes Rec_UdpClient and moves on. The steps chain:
' Timer6 may send the password command and start Timer7, Timer11 calls run_upload1 on a good
' format, and Timer8 hands off to chk_init_send. The page routines set which panel, header and
' navigation buttons are live, and page1 also clears all discovery state. Most handlers swallow
' exceptions in an empty Catch, so a failure leaves the screen as it was.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports System.Resources
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports System.Math
Imports System.Security.Cryptography
Imports System.Management
Imports Microsoft.Win32
Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Waits for the RAID-setup reply. The counter steps by 10 per tick, so with time_wait at 100
    ''' the timeout branch runs on the tenth tick without a reply. If a password was typed, a reply
    ''' leads into the password step through Timer7 and keeps the receiver open for it. Otherwise
    ''' the receiver is shut and the summary is shown before page7.
    ''' </summary>
    Private Sub Timer6_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        Try
            time_index = time_index + 10
            If attr_response = 1 Then
                ' Clearing the shared flag first matters because Timer7 reads the same
                ' attr_response, and a leftover 1 would look like an immediate password reply.
                attr_response = 0
                time_index = 0
                Timer6.Enabled = False
                status_raid = MyResMgr.GetString("Success")
                ' An empty password box skips the password step and records it as Pass.
                If txSetPW.Text <> "" Then
                    cmd_secu_send()
                    Timer7.Enabled = True
                Else
                    status_pw = MyResMgr.GetString("Pass")
                    ' The receive thread and UDP client are closed only on this path, because
                    ' Timer7 still needs them to hear the password reply.
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                               & MyResMgr.GetString("SetupService") & " : " & status_serv & vbCr _
                               & MyResMgr.GetString("SetupRAID") & " : " & status_raid & vbCr _
                               & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                    page7()
                    Page += 1
                End If
            ElseIf attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer6.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                status_raid = MyResMgr.GetString("Fail")
                If attr_response = 0 Then
                    ' On timeout the summary leaves out the password line, since the password step
                    ' never ran.
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                               & MyResMgr.GetString("SetupService") & " : " & status_serv & vbCr _
                               & MyResMgr.GetString("SetupRAID") & " : " & status_raid)
                End If
                page7()
                Page += 1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Waits for the reply to the password command sent from Timer6, on the same 10-per-tick count
    ''' against time_wait. Check_Model picks the summary. For Model1200 only network and password
    ''' are reported and a success goes on to run_upload, while other models report all four steps.
    ''' </summary>
    Private Sub Timer7_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer7.Tick
        Try
            Dim NAS_Model As String
            NAS_Model = Check_Model(attr_nas_type)
            time_index = time_index + 10
            If attr_response = 1 Then
                attr_response = 0
                time_index = 0
                Timer7.Enabled = False
                ' The new password becomes the current one only once the device confirms it, so on
                ' timeout attr_Password keeps its old value.
                attr_Password = attr_Set_Password
                status_pw = MyResMgr.GetString("Success")
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                If NAS_Model = "Model1200" Then
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                               & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                    page7()
                    Page += 1
                    ' run_upload is called after page7 and the Page increment, so the upload
                    ' starts with the page already switched.
                    run_upload()

                Else
                    MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                               & MyResMgr.GetString("SetupService") & " : " & status_serv & vbCr _
                               & MyResMgr.GetString("SetupRAID") & " : " & status_raid & vbCr _
                               & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                    page7()
                    Page += 1

                End If

            ElseIf attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer7.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                status_pw = MyResMgr.GetString("Fail")
                If attr_response = 0 Then
                    If NAS_Model = "Model1200" Then
                        MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                  & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                    Else
                        MsgBox(MyResMgr.GetString("SetupNetwork") & " : " & status_net & vbCr _
                                   & MyResMgr.GetString("SetupService") & " : " & status_serv & vbCr _
                                   & MyResMgr.GetString("SetupRAID") & " : " & status_raid & vbCr _
                                   & MyResMgr.GetString("SetupPassword") & " : " & status_pw)
                    End If
                    page7()
                    Page += 1
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows format progress and waits for the format result. Here the counter steps by 1 per tick.
    ''' The bar cannot pass 100, because the timeout branch stops the timer on the tick where
    ''' time_index reaches time_wait.
    ''' </summary>
    Private Sub Timer11_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer11.Tick
        Try
            Dim Percent As Integer

            time_index = time_index + 1
            ' Under Option Strict Off the / gives a Double, and the assignment rounds it to an
            ' Integer with halves going to the even value. For example, with time_wait 40, tick 10
            ' gives 25, and 2.5 would become 2.
            Percent = time_index / time_wait * 100
            ProgressBarCount.Value = Percent
            ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
            Label_Msg.Text = MyResMgr.GetString("Format HDD")
            If attr_response = 1 Then
                ' A Format_Status value of 0 counts as success, and any other value is treated as
                ' a failed format.
                If rec_hash.Item(AttrMap(Format_Status)) = 0 Then
                    ProgressBarCount.Value = 100
                    ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
                    attr_response = 0
                    time_index = 0
                    Timer11.Enabled = False
                    Label_Msg.Text = MyResMgr.GetString("Format Succeeded")
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    ' On success the next step is run_upload1 rather than page7.
                    run_upload1()
                Else
                    time_index = 0
                    Timer11.Enabled = False
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    Label_Msg.Text = MyResMgr.GetString("Format Failed")
                    page7()
                End If
            ElseIf attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer11.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                Label_Msg.Text = MyResMgr.GetString("Format Failed")
                page7()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tracks the reboot and initialization step. An Init_Status of 0 means initialization has
    ''' started: the count is reset, so the bar restarts and time_wait is measured again, and the
    ''' timer keeps running. Any non-zero status ends the wait as success and hands off to
    ''' chk_init_send after the receiver is closed.
    ''' </summary>
    Private Sub Timer8_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer8.Tick
        Try
            Dim Percent As Integer

            time_index = time_index + 1
            Percent = time_index / time_wait * 100
            ProgressBarCount.Value = Percent
            ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
            Label_Msg.Text = String.Format(MyResMgr.GetString("Rebooting {0}"), str_nas_name)
            If attr_response = 1 Then
                attr_init_status = rec_hash.Item(AttrMap(Init_Status))
                If attr_init_status = 0 Then
                    ' Button_End stays disabled while initialization runs and is enabled again
                    ' only by the timeout branch.
                    Button_End.Enabled = False
                    attr_response = 0
                    time_index = 0
                    Label_Msg.Text = MyResMgr.GetString("Start Initialization")
                    PBXCount.Visible = True

                Else
                    ProgressBarCount.Value = 100
                    ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
                    attr_response = 0
                    time_index = 0
                    Timer8.Enabled = False
                    Label_Msg.Text = MyResMgr.GetString("Initialization succeeded")
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    chk_init_send()

                End If
            ElseIf attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer8.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                Label_Msg.Text = MyResMgr.GetString("Initialization Failed")
                Button_End.Enabled = True
                page7()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Tracks installation after the upload. Status 1 is success, while 2 and every value other
    ''' than 0 or 1 end as failure with a message box. Every ending path hides Panel_upload and goes
    ''' to page7.
    ''' </summary>
    Private Sub Timer9_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer9.Tick
        Try
            Dim Percent As Integer

            time_index = time_index + 1
            Percent = time_index / time_wait * 100
            ProgressBarCount.Value = Percent
            ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
            Label_Msg.Text = MyResMgr.GetString("Start Installation")
            If attr_response = 1 Then
                attr_install_status = rec_hash.Item(AttrMap(Install_Status))
                ' Each reply of 0 resets time_index and opens a fresh time_wait window, so the
                ' install may run longer than time_wait as long as such replies keep coming.
                If attr_install_status = 0 Then
                    attr_response = 0
                    time_index = 0
                    Label_Msg.Text = MyResMgr.GetString("Start Installation")
                ElseIf attr_install_status = 1 Then
                    ProgressBarCount.Value = 100
                    ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
                    attr_response = 0
                    time_index = 0
                    Timer9.Enabled = False
                    Label_Msg.Text = MyResMgr.GetString("Installation Succeeded! Rebooting")
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    Panel_upload.Visible = False
                    page7()
                ElseIf attr_install_status = 2 Then
                    attr_response = 0
                    time_index = 0
                    Timer9.Enabled = False
                    Label_Msg.Text = MyResMgr.GetString("Installation Failed")
                    MsgBox(MyResMgr.GetString("Installation Failed"))
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    Panel_upload.Visible = False
                    page7()
                Else
                    attr_response = 0
                    time_index = 0
                    Timer9.Enabled = False
                    Label_Msg.Text = MyResMgr.GetString("Installation Failed")
                    MsgBox(MyResMgr.GetString("Installation Failed"))
                    ThreadReceive.Abort()
                    Rec_UdpClient.Close()
                    Panel_upload.Visible = False
                    page7()
                End If
            ElseIf attr_response = 0 And time_index >= time_wait Then
                time_index = 0
                Timer9.Enabled = False
                ThreadReceive.Abort()
                Rec_UdpClient.Close()
                ' The timeout message is fixed text rather than a resource string, so it is not
                ' translated with the rest of the screen.
                MsgBox("No Response!")
                Panel_upload.Visible = False
                page7()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Polls until Upload_Fail is False, then resets the drawn bar to 0, shows it and starts
    ''' run_upgrade. While Upload_Fail stays True, each tick does nothing and the timer keeps
    ''' running.
    ''' </summary>
    Private Sub Timer10_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer10.Tick
        Try
            If Upload_Fail = False Then
                ProgressBar(PBXCount, 0, 100, 0, True, HorizontalAlignment.Center, True)
                PBXCount.Visible = True
                run_upgrade()
                ' The timer is switched off only after run_upgrade returns. If run_upgrade throws,
                ' the empty Catch leaves the timer on and the next tick calls it again.
                Timer10.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts the reboot wait that page7 starts, one tick at a time, then enables Start browser.
    ''' </summary>
    Private Sub Timer12_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer12.Tick
        Try
            Dim Percent As Integer

            time_index = time_index + 1
            Percent = time_index / time_wait * 100
            ProgressBarCount.Value = Percent
            ProgressBar(PBXCount, 0, 100, ProgressBarCount.Value, True, HorizontalAlignment.Center, True)
            ' Button_ie is enabled on the tick where the bar reaches 100, after time_wait ticks in
            ' all.
            If time_index >= time_wait Then
                time_index = 0
                Timer12.Enabled = False
                Button_ie.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ' The label beside "Initialize new system" chooses it and makes "Erase HDD Data" available.
    Private Sub LbN12UpAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbN12UpAll.Click
        rdxN12UpAll.Checked = True
        cbxN12UserData.Enabled = True
    End Sub
    ''' <summary>
    ''' Clicking a device enables Next and Button_bw only once pbDiscovery has reached
    ''' time_discover, so clicks made during discovery leave both disabled.
    ''' </summary>
    Private Sub lvwNAS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNAS.Click
        Try
            If pbDiscovery.Value >= time_discover Then
                Button_next.Enabled = True
                Button_bw.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Subs"

    ''' <summary>
    ''' Resets the wizard to discovery. All per-device tables, both 8-element packet key arrays, the
    ''' device list and the disk tree are cleared before a new search, so results from an earlier
    ''' search are not mixed in. Timer1 then runs with the bar at 0, and Next and Button_bw stay
    ''' disabled until lvwNAS_Click sees discovery finished.
    ''' </summary>
    Private Sub page1()
        Try
            lvwNAS.Enabled = False
            Array.Clear(packet_key, 0, 8)
            Array.Clear(packet_key_mod8, 0, 8)
            lvwNAS.Clear()
            tvHD.Nodes.Clear()
            gen_grid()
            NAS_NO = 0
            rec_hash.Clear()
            smac_hash.Clear()
            mac_hash.Clear()
            hd_hash.Clear()
            set_hash.Clear()
            discover_hash.Clear()
            ChkPkQ.Clear()
            ' The receiver is started before the discovery request goes out, so it is already in
            ' place when devices answer.
            packet_rec()
            discover_send()
            pbDiscovery.Value = 0
            ProgressBar(PBxDiscovery, 0, 100, pbDiscovery.Value, True, HorizontalAlignment.Center)
            Timer1.Enabled = True
            Label_header.Text = lbStep1.Text
            lbStep1.ForeColor = SystemColors.ActiveCaption
            Panel1_discover.Visible = True
            Pic_deep.Location = step1.Location
            Button_apply.Enabled = False
            Button_apply.Visible = False
            Button_prev.Enabled = False
            Button_prev.Visible = False
            Button_next.Enabled = False
            Button_next.Visible = True
            Button_reload.Enabled = False
            Button_reload.Visible = True
            Button_bw.Enabled = False
            Button_bw.Visible = True
            Button_donext.Enabled = False
            Button_ie.Enabled = False
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the login panel with Prev and Next live and Reload and Button_bw hidden. Focus goes to
    ''' the password box so the user can type straight away.
    ''' </summary>
    Private Sub page2()
        Try
            Label_header.Text = lbStep2.Text
            lbStep2.ForeColor = SystemColors.ActiveCaption
            Panel2_login.Visible = True
            Pic_deep.Location = step2.Location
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
            txtUserPWD.Focus()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Has two modes chosen by set_init. At 0 it starts receiving, sends the info request, starts
    ''' Timer3 and hides every navigation button behind a Please Wait header. Otherwise it leaves
    ''' the login panel, clearing the typed password and re-enabling the login fields, and shows the
    ''' network panel with only Next available.
    ''' </summary>
    Private Sub page3()
        Try
            If set_init = 0 Then
                packet_rec()
                info_req_send()
                Timer3.Enabled = True
                Label_header.Text = MyResMgr.GetString("Please Wait")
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
            Else
                lbStep2.ForeColor = Font_Fc
                Panel2_login.Visible = False
                txtUserPWD.Clear()
                txtUserID.Enabled = True
                txtUserPWD.Enabled = True
                ' Enter no longer presses a button on the network page.
                Me.AcceptButton = Nothing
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
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the service panel. When unset_serv is True the checkboxes are first loaded from the
    ''' device values, where "1" means on. Enter is bound to Next on this page.
    ''' </summary>
    Private Sub page4()
        Try
            If unset_serv = True Then
                ' Both boxes are cleared first so that any value other than "1" leaves them
                ' unchecked.
                cbxFtp.Checked = False
                cbxitune.Checked = False
                If Str_ftp = "1" Then
                    cbxFtp.Checked = True
                End If
                Dim NAS_Model As String
                ' The iTunes box is hidden by default and is shown and enabled only for Model2100
                ' and Model1200.
                cbxitune.Enabled = False
                cbxitune.Visible = False
                NAS_Model = Check_Model(attr_nas_type)
                If NAS_Model = "Model2100" Or NAS_Model = "Model1200" Then
                    cbxitune.Enabled = True
                    cbxitune.Visible = True
                    If Str_iTune = "1" Then
                        cbxitune.Checked = True
                    End If
                End If
            End If
            Me.AcceptButton = Button_next
            Label_header.Text = lbStep4.Text
            lbStep4.ForeColor = SystemColors.ActiveCaption
            Panel4_service.Visible = True
            Pic_deep.Location = step4.Location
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
        Catch ex As Exception

        End Try

    End Sub

#End Region


End Class
