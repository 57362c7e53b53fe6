' Starts the main wizard form and sends single UDP datagrams to devices. On load, the UI culture
' is set from the localization setting and a welcome dialog may run. Then init resets images,
' texts and wizard state, the device list gets its columns, packet_rec runs, and a discovery
' datagram goes out before Timer1 is enabled. Every *_send method follows one pattern: connect a
' new UdpClient to BroadcastIP:DevicePort, call its matching send_* builder to fill the shared
' Send_ByteCommand buffer, send that whole buffer, and close. Because builder and send share
' Send_ByteCommand, the builder has to run right before the Send in the same method.
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form



    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            ' The culture is set first so that strSize0 and every localized text fetched later in
            ' init follow the chosen localization.
            Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(setup_wizard.strLocalization)
            strSize0 = MyResMgr.GetString("Size") + " : " + "0" + " KB"

            ' For one manufacturer string the welcome dialog is skipped. For any other value it is
            ' shown modally, so loading waits until it closes, and it is then disposed. ToUpper
            ' makes the match ignore case.
            If strManufacturer.ToUpper = "ELLANOR" Then
            Else
                Dim dlg1 As New frm_welcome()
                dlg1.ShowDialog()
                dlg1.Dispose()
            End If
            init()
            ' Discovery goes to the address set as BroadcastIP, when the settings hold one.
            If strBroadcastIP <> "" Then BroadcastIP = IPAddress.Parse(strBroadcastIP)

            ' The navigation, reload and browser buttons and the device list start disabled while
            ' the first discovery is sent.
            Button_next.Enabled = False
            Button_reload.Enabled = False
            Button_bw.Enabled = False
            lvwNAS.Enabled = False
            gen_grid()
            ' packet_rec runs before discover_send, so any receiving it sets up is already in
            ' place when the discovery datagram leaves.
            packet_rec()
            discover_send()

            ' Timer1 starts only after the first discovery datagram has been sent.
            Timer1.Enabled = True

        Catch ex As Exception
            ' Any exception in the steps above is printed and swallowed, and every later step is
            ' skipped. For example, a malformed BroadcastIP string makes IPAddress.Parse throw, so
            ' no grid is built, no discovery is sent and Timer1 stays off. Exceptions from init,
            ' such as a missing image file, end up here too, because init has no handler of its
            ' own.
            Console.WriteLine(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Puts the form into its first-step state: images, localized texts, step layout, and every
    ''' wizard flag and counter back to its starting value.
    ''' </summary>
    Private Sub init()

        Dim pic_light As Bitmap
        Dim pic_dark As Bitmap
        Dim pic_btn As Bitmap
        Dim pic_btn2 As Bitmap
        Dim pic_line As Bitmap
        Dim pic_bg_c251x180 As Bitmap
        Dim pic_bg_c251x251 As Bitmap
        Dim pic_bg_c251x280 As Bitmap

        time_wait = 100

        'initialize parameters
        status_net = MyResMgr.GetString("Fail")
        ' All four status fields, status_net included, start as the localized Fail text.
        status_serv = MyResMgr.GetString("Fail")
        status_raid = MyResMgr.GetString("Fail")
        status_pw = MyResMgr.GetString("Fail")

        ' Each resource is read from path plus "/Resource/". Image.FromFile throws if a file is
        ' missing or unreadable, which stops init at that point.
        Me.Icon = New Icon(path & "/Resource/setup.ico")


        Me.Text = strManufacturer + " " + MyResMgr.GetString("SetupWizard")

        'set background picture
        Me.BackgroundImage = Image.FromFile(path + "/Resource/bg.main.png")

        'load image
        pic_line = Image.FromFile(path + "/Resource/line.png")
        pic_bg_c251x180 = Image.FromFile(path + "/Resource/bg.c251x180.png")
        pic_bg_c251x251 = Image.FromFile(path + "/Resource/bg.c251x251.png")
        pic_bg_c251x280 = Image.FromFile(path + "/Resource/bg.c251x280.png")

        'Set Panel background
        Me.PictureBox1.Image = pic_line
        ' A single Bitmap instance is shared as the background of several panels. For example, the
        ' 251x180 image backs five panels.
        Me.Panel2_login.BackgroundImage = pic_bg_c251x180
        Me.Panel3_ip.BackgroundImage = pic_bg_c251x251
        Me.Panel4_service.BackgroundImage = pic_bg_c251x180
        Me.Panel5_hd.BackgroundImage = pic_bg_c251x280
        Me.Panel6_changepw.BackgroundImage = pic_bg_c251x180
        Me.Panel7_complete.BackgroundImage = pic_bg_c251x180
        Me.Panel_N12_Check.BackgroundImage = pic_bg_c251x180


        'picture load
        pic_dark = Image.FromFile(path + "/Resource/radio.dark.png")
        pic_light = Image.FromFile(path + "/Resource/radio.light.png")

        ' Pic_deep gets the dark image and is later moved onto step1's location. All step icons,
        ' including the hidden ones, get the light image.
        Me.Pic_deep.Image = pic_dark
        Me.step1.Image = pic_light
        Me.step2.Image = pic_light
        Me.step3.Image = pic_light
        Me.step4.Image = pic_light
        Me.step5.Image = pic_light
        Me.step6.Image = pic_light
        Me.step7.Image = pic_light
        Me.step_upgrade.Image = pic_light
        Me.stepN12.Image = pic_light


        'set step picture location
        x_point = 14
        ' Step icons form a column 48 pixels apart, starting at (14, 96). So step4 sits at y = 96
        ' + 144 = 240 and step7 at y = 96 + 288 = 384.
        y_point = 96
        Me.step1.Location = New Point(x_point, y_point)
        Me.step2.Location = New Point(x_point, y_point + 48)
        Me.step3.Location = New Point(x_point, y_point + 96)
        Me.step4.Location = New Point(x_point, y_point + 144)
        Me.step5.Location = New Point(x_point, y_point + 192)
        Me.step6.Location = New Point(x_point, y_point + 240)
        Me.step7.Location = New Point(x_point, y_point + 288)

        Me.Pic_deep.Location = Me.step1.Location
        Me.step4.Visible = True
        Me.step5.Visible = True
        ' step_upgrade and stepN12 get their image but are hidden, and they are given no location
        ' here.
        Me.step_upgrade.Visible = False
        Me.stepN12.Visible = False

        pic_btn = Image.FromFile(path + "/Resource/btn.png")
        Me.Button_apply.BackgroundImage = pic_btn
        Me.Button_End.BackgroundImage = pic_btn
        Me.Button_next.BackgroundImage = pic_btn
        Me.Button_prev.BackgroundImage = pic_btn
        Me.Button_reload.BackgroundImage = pic_btn
        pic_btn2 = Image.FromFile(path + "/Resource/btn2.png")
        Me.Button_donext.BackgroundImage = pic_btn2
        Me.Button_ie.BackgroundImage = pic_btn2
        Me.Button_bw.BackgroundImage = pic_btn2

        ' For one manufacturer string, the header, version and step labels are drawn in white.
        If strManufacturer.ToUpper = "ELTEVIO" Then
            'font color white
            Font_Fc = Color.White
            Me.Label_header.ForeColor = Font_Fc
            Me.lbWzVersion.ForeColor = Font_Fc
            Me.lbStep1.ForeColor = Font_Fc
            Me.lbStep2.ForeColor = Font_Fc
            Me.lbStep3.ForeColor = Font_Fc
            Me.lbStep4.ForeColor = Font_Fc
            Me.lbStep5.ForeColor = Font_Fc
            Me.lbStep6.ForeColor = Font_Fc
            Me.lbStep7.ForeColor = Font_Fc

        End If

        ' This runs after the color block above, so lbStep1 ends with ActiveCaption for every
        ' manufacturer, overriding the white.
        Me.lbStep1.ForeColor = SystemColors.ActiveCaption

        'Set Wizard Version & step description
        Me.lbWzVersion.Text = String.Format(MyResMgr.GetString("Version"), Wizard_Version)
        Me.lbStep1.Text = MyResMgr.GetString("DeviceDiscovery")
        Me.lbStep2.Text = MyResMgr.GetString("LoginSystem")
        Me.lbStep3.Text = MyResMgr.GetString("NetworkConfiguration")
        Me.lbStep4.Text = MyResMgr.GetString("EnableService")
        Me.lbStep5.Text = MyResMgr.GetString("HardDisksSetup")
        Me.lbStep6.Text = MyResMgr.GetString("ChangePassword")
        Me.lbStep7.Text = MyResMgr.GetString("Complete")
        Me.lbStep_upgrade.Text = MyResMgr.GetString("Install Firmware")
        Me.lbStep_upmode.Text = MyResMgr.GetString("InitConf")

        'set step decription location
        Me.lbStep1.Location = New Point(x_point + 16, y_point)
        ' Each label sits 16 pixels right of its icon at the same y. For example, lbStep1 is at
        ' (30, 96) and lbStep7 at (30, 384).
        Me.lbStep2.Location = New Point(x_point + 16, y_point + 48)
        Me.lbStep3.Location = New Point(x_point + 16, y_point + 96)
        Me.lbStep4.Location = New Point(x_point + 16, y_point + 144)
        Me.lbStep5.Location = New Point(x_point + 16, y_point + 192)
        Me.lbStep6.Location = New Point(x_point + 16, y_point + 240)
        Me.lbStep7.Location = New Point(x_point + 16, y_point + 288)
        Me.lbStep4.Visible = True
        Me.lbStep5.Visible = True
        Me.lbStep_upgrade.Visible = False
        Me.lbStep_upmode.Visible = False

        'Set Configuration description
        Me.lbHostName.Text = MyResMgr.GetString("HostName")
        Me.lbDNSServer.Text = MyResMgr.GetString("DNSServer") + " :"
        Me.lbGatewayIP.Text = MyResMgr.GetString("GatewayIP") + " :"
        Me.lbNetmask.Text = MyResMgr.GetString("Netmask") + " :"
        Me.lbIPaddress.Text = MyResMgr.GetString("IPaddress") + " :"
        Me.lbConfirmAgain.Text = MyResMgr.GetString("ConfirmAgain") + " :"
        Me.lbNewPassword.Text = MyResMgr.GetString("NewPassword") + " :"

        'login panel description
        Me.lblUserID.Text = MyResMgr.GetString("AdminID") + " :"
        Me.lblUserPWD.Text = MyResMgr.GetString("Password") + " :"

        'set button description
        Me.Button_apply.Text = MyResMgr.GetString("APPLY")
        Me.Button_End.Text = MyResMgr.GetString("END")
        Me.Button_next.Text = MyResMgr.GetString("NEXT")
        Me.Button_prev.Text = MyResMgr.GetString("PREV")
        Me.Button_reload.Text = MyResMgr.GetString("RELOAD")
        Me.Button_donext.Text = MyResMgr.GetString("SetupOtherDevice")
        Me.Button_ie.Text = MyResMgr.GetString("StartBrowser")
        Me.Button_bw.Text = MyResMgr.GetString("StartBrowser")

        'checking button
        Me.cbxFtp.Text = MyResMgr.GetString("FTPServer")
        Me.cbxitune.Text = MyResMgr.GetString("iTunes")
        Me.cbxtime.Text = MyResMgr.GetString("LocalSystemTime")
        Me.cbxN12UserData.Text = MyResMgr.GetString("Erase HDD Data")

        'groupbox header
        Me.GroupBox1.Text = MyResMgr.GetString("IPType")
        Me.GroupBox2.Text = MyResMgr.GetString("HDDInformation")
        Me.setgroup.Text = MyResMgr.GetString("IPSetting")
        Me.gbxFormat.Text = MyResMgr.GetString("RAIDFormatting")

        'radio button header
        Me.rbtndhcp.Text = MyResMgr.GetString("DHCP")
        Me.rbtnfip.Text = MyResMgr.GetString("FixedIP")
        Me.rdxJBOD.Text = MyResMgr.GetString("JBOD")
        If strManufacturer.ToUpper = "ELLANOR" Then
            ' For the same manufacturer string that skips the welcome dialog, the JBOD option is
            ' relabeled with the Span resource, overwriting the text just set.
            Me.rdxJBOD.Text = MyResMgr.GetString("Span")
        End If
        Me.rdxRaid0.Text = MyResMgr.GetString("RAID0")
        Me.rdxRaid1.Text = MyResMgr.GetString("RAID1")
        Me.rdxRaid5.Text = MyResMgr.GetString("RAID5")
        Me.rdxN12Conf.Text = MyResMgr.GetString("Configure system")
        Me.rdxN12UpAll.Text = MyResMgr.GetString("Initialize new system")
        Me.LbN12UpAll.Text = "(" + MyResMgr.GetString("All data on hard disk driver will be erased") + ")"

        'other modify
        Page = 1
        ' With Page = 1 and the header set to the step 1 text below, the wizard reopens on device
        ' discovery with the progress display hidden and at zero.
        Me.ProgressBarCount.Visible = False
        Me.ProgressBarCount.Value = 0
        Me.PBXCount.Visible = False
        Me.pbDiscovery.Value = 0
        'initial parameter
        set_init = 0
        Me.Label_header.Text = Me.lbStep1.Text
        bw_flag = True
        Disable_Srv = False
        Disable_HD = False
        Me.Panel_upload.Visible = False
        Check_Lan12 = True
        Me.rdxN12UpAll.Enabled = True
        Me.rdxN12Conf.Enabled = True
        unset_serv = True
        Me.cbxtime.Checked = False
        Me.cbxitune.Enabled = True
        Me.cbxitune.Visible = True
        unset_hd = True
        hd_no = 0
        hd_check = 0

        ' The RAID5 choice starts hidden, disabled and unchecked, so it cannot be picked until
        ' something changes these three properties.
        Me.rdxRaid5.Visible = False
        Me.rdxRaid5.Enabled = False
        Me.rdxRaid5.Checked = False

        ' ChkPkQ is emptied, and the password, upload and apply flags are cleared.
        ChkPkQ.Clear()
        ChkPw = False
        Upload_Fail = False
        ' The configure option is selected and the initialize option cleared. The erase-data
        ' checkbox is unchecked and disabled.
        Me.rdxN12Conf.Checked = True
        Me.cbxN12UserData.Checked = False
        Me.cbxN12UserData.Enabled = False
        Me.rdxN12UpAll.Checked = False
        N12_select = False
        Me.Label_Msg.Text = ""
        Check_Apply = False

    End Sub

    ''' <summary>
    ''' Builds the device list header: 11 fixed columns plus up to two optional ones, SerialNo as
    ''' the third and Manufacturer as the last. With show_SN set, every column from IP onward moves
    ''' one index to the right, so any code filling rows has to follow the same order. Columns.Add
    ''' appends, so a second call would duplicate the headers.
    ''' </summary>
    Private Sub gen_grid()
        Try
            ' The leading spaces pad the number header, which is centered in a 50-pixel column.
            lvwNAS.Columns.Add("   " + MyResMgr.GetString("No"), 50, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("HostName"), 120, HorizontalAlignment.Center)
            If show_SN = True Then
                lvwNAS.Columns.Add(MyResMgr.GetString("SerialNo"), 180, HorizontalAlignment.Center)
            End If
            lvwNAS.Columns.Add(MyResMgr.GetString("IP"), 115, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("MAC"), 140, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("Gateway"), 100, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("Netmask"), 100, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("Broadcast"), 100, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("DNS"), 100, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("LANPort"), 70, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("ModelName"), 100, HorizontalAlignment.Center)
            lvwNAS.Columns.Add(MyResMgr.GetString("FirmwareVersion"), 200, HorizontalAlignment.Center)
            If setup_wizard.Show_Manufacturer = True Then
                lvwNAS.Columns.Add(MyResMgr.GetString("Manufacturer"), 200, HorizontalAlignment.Center)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sends one discovery datagram with no retry. Any reply is not read here.
    ''' </summary>
    Private Sub discover_send()
        Dim UDP As New UdpClient
        Try

            ' On UDP, Connect only fixes the default remote endpoint so that Send needs no
            ' address. No packet is exchanged at this point.
            UDP.Connect(BroadcastIP, DevicePort)
            ' send_discover fills Send_ByteCommand after the connect and before the send, so the
            ' length passed to Send is that of the buffer just built.
            send_discover()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            ' The client is closed on both paths. A failure is only printed, and callers get no
            ' signal that nothing was sent.
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Same pattern as discover_send. send_auth_req fills Send_ByteCommand, then one datagram goes
    ''' to BroadcastIP:DevicePort.
    ''' </summary>
    Private Sub auth_req_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_auth_req()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sends one request built by send_info_req to BroadcastIP:DevicePort. The connect, build, send
    ''' and close steps are the same as in discover_send.
    ''' </summary>
    Private Sub info_req_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_info_req()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The send_cmd_net builder runs after Connect, so whatever it puts in Send_ByteCommand is what
    ''' goes out. A failure is printed and the client closed.
    ''' </summary>
    Private Sub cmd_net_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_cmd_net()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Sends the buffer built by send_cmd_serv as one datagram. There is no retry and no result is
    ''' returned.
    ''' </summary>
    Private Sub cmd_serv_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_cmd_serv()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with send_cmd_raid filling Send_ByteCommand just before the send.
    ''' </summary>
    Private Sub cmd_raid_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_cmd_raid()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern, with send_cmd_secu as the builder. Errors from Connect, the builder or Send
    ''' all end in the catch.
    ''' </summary>
    Private Sub cmd_secu_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_cmd_secu()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with send_up_init building the datagram sent to BroadcastIP:DevicePort.
    ''' </summary>
    Private Sub up_init_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_up_init()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with send_up_format as the builder. A new UdpClient is created for each call.
    ''' </summary>
    Private Sub up_format_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_up_format()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with send_up_install filling the shared buffer before the single send.
    ''' </summary>
    Private Sub up_install_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_up_install()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern, with send_chk_init as the builder. Like every send method here, it closes the
    ''' client on success and on failure.
    ''' </summary>
    Private Sub chk_init_send()
        Dim UDP As New UdpClient
        Try

            UDP.Connect(BroadcastIP, DevicePort)
            send_chk_init()
            UDP.Send(Send_ByteCommand, Send_ByteCommand.Length)
            UDP.Close()

        Catch ex As Exception
            UDP.Close()
            Console.WriteLine(ex.Message)

        End Try
    End Sub
End Class
