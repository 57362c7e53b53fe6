Imports System.Text
Imports System.Data
Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Collections
Imports Microsoft.Win32
Imports System.Security.Cryptography

Module setup_wizard

#Region "Definition"

    ''' <summary>
    ''' Localized strings, such as the already-running message and the disk labels in hd_hash, are
    ''' looked up here and follow the UI culture that Main sets from strLocalization.
    ''' </summary>
    Private MyResMgr As System.Resources.ResourceManager = New System.Resources.ResourceManager( _
               "SetupWizard.LocStrings", _
              System.Reflection.Assembly.GetExecutingAssembly())

    '******************************************************************************************************
    'Attribute

    '1.Group - 0x0000 Packet Command Group 
    Public Command() As Byte = {&H0, &H0}
    Public Response() As Byte = {&H0, &H1}

    '2.Group - 0x0001 Network Related
    Public Net_Mode() As Byte = {&H1, &H0}
    ''' <summary>
    ''' Each attribute code is two bytes, group then index. AttrMap reads a code as one Int16 so
    ''' parsed names can be matched in Select Case; for example IP {&amp;H1,&amp;H2} becomes
    ''' &amp;H0201 = 513 on little-endian hardware.
    ''' </summary>
    Public MAC() As Byte = {&H1, &H1}
    Public IP() As Byte = {&H1, &H2}
    Public Gateway() As Byte = {&H1, &H3}
    Public Netmask() As Byte = {&H1, &H4}
    Public Broadcast() As Byte = {&H1, &H5}
    Public DNSs() As Byte = {&H1, &H6}
    Public Net_Device() As Byte = {&H1, &H8}
    Public NAS_Manufacturer() As Byte = {&H1, &H9}
    Public IP2() As Byte = {&H1, &HA}
    Public Netmask2() As Byte = {&H1, &HB}
    Public LAN_Check() As Byte = {&H1, &HC} 'v2.0
    Public HTTP_Port() As Byte = {&H1, &HD}
    Public HTTP_Enable() As Byte = {&H1, &HE}
    Public HTTPS_Port() As Byte = {&H1, &HF}

    '3.Group - 0x0002 System Related
    Public NAS_Type() As Byte = {&H2, &H0}
    Public NAS_Name() As Byte = {&H2, &H1}
    Public NAS_Version() As Byte = {&H2, &H2}
    Public Serial_NO() As Byte = {&H2, &H3}
    Public Session_ID() As Byte = {&H2, &H4}
    Public Time() As Byte = {&H2, &H5}
    Public Wizard_Ver() As Byte = {&H2, &H8}

    '4.Group - 0x0003 Authentication Info
    Public Account() As Byte = {&H3, &H0}
    Public Password() As Byte = {&H3, &H1}
    Public Auth_Response() As Byte = {&H3, &H2}

    '5.Group - 0x0004 Disk Info
    Public HD_Number() As Byte = {&H4, &H0}
    Public HD_Size() As Byte = {&H4, &H1}
    Public HD_Type() As Byte = {&H4, &H2}
    Public HD_Version() As Byte = {&H4, &H3}
    Public HD_Status() As Byte = {&H4, &H4}

    '6.Group - 0x0005 RAID Info
    Public RAID_Type() As Byte = {&H5, &H0}
    Public RAID_Size() As Byte = {&H5, &H1}
    Public RAID_Status() As Byte = {&H5, &H2}

    '7.Group - 0x0006 FTP Info
    Public FTP() As Byte = {&H6, &H0}
    '8.Group - 0x0007 iTune Info
    Public iTune() As Byte = {&H7, &H0}
    '9.Group - 0x0008 Photo Info
    Public Photo() As Byte = {&H8, &H0}
    '10.Group - 0x0009 BT Info
    Public BT() As Byte = {&H9, &H0}
    '11.Group - 0x000B Upgrade Info
    Public Upgrade_Function() As Byte = {&HB, &H0}
    Public Init_Mode() As Byte = {&HB, &H1}
    Public Init_Status() As Byte = {&HB, &H2}
    Public Format_Status() As Byte = {&HB, &H3}
    Public Install_Mode() As Byte = {&HB, &H4}
    Public Install_Status() As Byte = {&HB, &H5}


    '******************************************************************************************************
    'Packet
    '1. Group - 0x0101 Detection Packet   
    Public Discover_Request() As Byte = {&H1, &H1}
    ''' <summary>
    ''' Packet type codes fill the first two bytes of every frame. Requests pair with responses, and
    ''' wait_type holds the response the parser will accept next.
    ''' </summary>
    Public Discover_Response() As Byte = {&H1, &H2}
    Public Authentication_Request() As Byte = {&H1, &H3}
    Public Authentication_Response() As Byte = {&H1, &H4}
    Public Stop_Request() As Byte = {&H1, &H5}
    Public Stop_Response() As Byte = {&H1, &H6}
    '2. Group - 0x0102 NAS Admin Packet   
    Public NAS_Info_Request() As Byte = {&H2, &H1}
    Public NAS_Info_Response() As Byte = {&H2, &H2}
    Public NAS_Cmd_Request() As Byte = {&H2, &H3}
    Public NAS_Cmd_Response() As Byte = {&H2, &H4}
    '5. Group - 0x0105 Upgrade Firmware Packet 
    Public Upgrade_Request() As Byte = {&H5, &H1}
    Public Upgrade_Response() As Byte = {&H5, &H2}

    '******************************************************************************************************
    Public Send_ByteCommand(1023) As Byte
    ''' <summary>
    ''' gen_packet ReDims this buffer to packet_len + 20 bytes (header plus encoded attributes) for
    ''' every packet, so the declared size is only the starting size.
    ''' </summary>
    Public packet_data(511) As Byte
    ''' <summary>
    ''' Eight key bytes from key_gen, sent in header bytes 8-15. packet_key_mod8 holds each byte Mod
    ''' 8 as the rotation count that CusEncoding and the parser use.
    ''' </summary>
    Public packet_key(7) As Byte
    Public packet_key_mod8(7) As Byte
    Public packet_length(3) As Byte
    Public packet_len As Integer
    ''' <summary>
    ''' Attribute chain built by the add_ routines, where each entry is a 2-byte name, a 4-byte
    ''' length and the data. ReDim Preserve keeps its size equal to attr_len + 6 after each add, and
    ''' gen_packet encodes it in place.
    ''' </summary>
    Public attribute(517) As Byte
    Public attr_data_binary As Byte
    ''' <summary>
    ''' Rule kept by every add_ routine: attr_len + 6 is the number of bytes in use in attribute,
    ''' and that is the offset where the next appended entry starts. send_discover sets -6 to mean
    ''' an empty chain.
    ''' </summary>
    Public attr_len As Integer
    Public attr_length(3) As Byte
    Public attr_data_char(63) As Byte
    ''' <summary>
    ''' Holds a full MD5 digest, but only bytes 14 and 15 go on the wire or are compared.
    ''' </summary>
    Public check_sum(15) As Byte

    ''' <summary>
    ''' rec_hash holds parsed values keyed by Int16 attribute code, set_hash holds RAID and service
    ''' strings keyed by fixed names, and hd_hash holds disk descriptions keyed by a prefix plus the
    ''' disk number. mac_hash and smac_hash hold raw and dash-formatted MACs keyed by NAS_NO.
    ''' </summary>
    Public discover_hash As New Collections.Hashtable
    Public rec_hash As New Collections.Hashtable
    Public mac_hash As New Collections.Hashtable
    Public smac_hash As New Collections.Hashtable
    Public hd_hash As New Collections.Hashtable
    Public set_hash As New Collections.Hashtable
    Public select_nas As Integer
    ''' <summary>
    ''' Key under which the parser files a device's MAC in mac_hash and smac_hash, and removes it
    ''' again when a filter rejects the device.
    ''' </summary>
    Public NAS_NO As Integer = 0
    ''' <summary>
    ''' When 1, the parser uses received attribute bytes as they arrive, without undoing the
    ''' rotation.
    ''' </summary>
    Public set_init As Integer = 0
    ''' <summary>
    ''' Local addresses collected by get_ip. The parser accepts a frame only if its bytes 2-5,
    ''' written as dotted text, equal one entry. The array grows past its 16 starting slots.
    ''' </summary>
    Public ip_array(15) As String
    Public status_net As String
    Public status_serv As String
    Public status_raid As String
    Public status_pw As String
    Public unset_serv As Boolean
    Public unset_hd As Boolean
    Public hd_no As Integer = 0
    ''' <summary>
    ''' In the parser, page 1 rejects repeated MACs, and pages 1 and 2 record MACs, in both cases
    ''' only while bw_flag is set.
    ''' </summary>
    Public Page As Integer = 1
    Public hashmd5 As New MD5CryptoServiceProvider
    ''' <summary>
    ''' When 1, send_cmd_serv adds the time attribute.
    ''' </summary>
    Public sync_time As Integer = 0
    ''' <summary>
    ''' Set by each send_ routine before building its packet. A reply whose first two bytes differ
    ''' is discarded.
    ''' </summary>
    Public wait_type() As Byte = {0, 0}

    Public attr_response As Integer
    Public attr_netmask2 As String
    ''' <summary>
    ''' Reported model name that send_cmd_serv passes to Check_Model to decide whether the iTune
    ''' attribute is sent.
    ''' </summary>
    Public attr_nas_type As String
    ''' <summary>
    ''' Credentials placed at the start of every authenticated request by add_attr_account and
    ''' add_attr_password, sent as ASCII.
    ''' </summary>
    Public attr_Account As String
    Public attr_Password As String
    Public attr_Set_Password As String
    Public attr_hd_number As String
    Public attr_raid_size As Integer
    Public attr_raid_status As Byte
    Public attr_ftp As Byte
    Public attr_itune As Byte
    Public attr_upgrade_func As Byte
    Public attr_init_status As Byte
    Public attr_init_mode As Byte
    Public attr_install_mode As Byte
    Public attr_install_status As Byte
    '*******************************************
    Public httport As String = "80"
    Public httpsport As String = "443"
    Public httpenable As Integer = 1
    Public bw_flag As Boolean = False
    '.......................
    Public attr_command(31) As Byte
    ''' <summary>
    ''' Starts at 1. send_cmd_net appends the IP, gateway, netmask and DNS attributes only when this
    ''' is 0.
    ''' </summary>
    Public attr_netmode As Byte = 1
    ''' <summary>
    ''' Six bytes copied into the address field (header bytes 2-7) of every request except
    ''' discovery.
    ''' </summary>
    Public attr_mac(5) As Byte
    Public attr_ip(3) As Byte
    Public attr_gateway(3) As Byte
    Public attr_netmask(3) As Byte
    Public attr_broadcast(3) As Byte
    Public attr_dns(47) As Byte
    Public attr_device(3) As Byte
    Public attr_ip2(3) As Byte
    Public attr_nas_name(49) As Byte
    Public attr_version(19) As Byte
    Public attr_serial_no(31) As Byte
    Public attr_session_id(47) As Byte
    Public attr_time(7) As Byte
    ''' <summary>
    ''' New account name sent by add_attr_set_acct in the account command.
    ''' </summary>
    Public attr_Set_Account As String = "admin"
    Public attr_raid_type(0) As Byte

    '********************************************
    Public strManufacturer As String = "CalmeTro"
    Public strLocalization As String = "en"
    Public strModel As String = "NE52"
    ''' <summary>
    ''' Comma-separated model lists, replaceable from the registry. get_reg_key splits them into the
    ''' aryModel arrays that Check_Model searches.
    ''' </summary>
    Public strModel2100 As String = "N2100,ALL6500,Mbox,NE21"
    Public strModel4100 As String = "N4100,N4100PLUS,ALL6400,ALL6400PLUS,PlatinumNAS,NE41"
    Public strModel5200 As String = "N5200,ALL6600,1U4500,ALL6700,N199,N299,ALL6600iSCSI,TN-5600,NE52,NEU45,NE199,NE299,NDL-2500T,NDL-2400R,N4100PRO,N7700,N8800,NE41PRO,S500,MaxNAS"
    Public strModel1200 As String = "N1200,NE12"
    Public strModel3200 As String = "N3200,ALL6300,NE32,M3800,N3200PLUS,N3200PRO"
    ''' <summary>
    ''' These arrays stay Nothing until get_reg_key runs, and Check_Model needs them filled.
    ''' </summary>
    Public aryModel2100() As String
    Public aryModel4100() As String
    Public aryModel5200() As String
    Public aryModel1200() As String
    Public aryModel3200() As String

    ''' <summary>
    ''' Values that get_reg_key restores when the registry key exists but lacks the matching value.
    ''' </summary>
    Public Const defaultManufacturer As String = "CalmeTro"
    Public Const defaultLocalization As String = "en"
    ''' <summary>
    ''' When strManufacturer equals this constant, get_reg_key turns the manufacturer filter off.
    ''' </summary>
    Public Const skill As String = "ZenvanixIpStorage2005"
    '-----------------------------------------------
    Public Check_Lan12 As Boolean = True
    ''' <summary>
    ''' When set, the parser rejects devices whose reported manufacturer (or, for Show_Only_model,
    ''' model type) differs from strManufacturer or strModel, ignoring case.
    ''' </summary>
    Public Show_Only_Manufacturer As Boolean = False
    Public Show_Manufacturer As Boolean = False
    Public Show_Only_model As Boolean = False

    'ODM code
    Public show_SN As Boolean = False
    ''' <summary>
    ''' Set only when the registry supplies BroadcastIP; otherwise it stays Nothing.
    ''' </summary>
    Public strBroadcastIP As String
    Public Wizard_Version As String = "1.2.0"
    Public Version_Build As String = "111201"

    Public timewait_install As Integer = 300
    Public timewait_init As Integer = 150
    Public timewait_format As Integer = 700
    Public timewait_reboot As Integer = 100

#End Region
    ''' <summary>
    ''' A constant False, so every console dump guarded by it is left out of the running code.
    ''' </summary>
    Public Const Debug As Boolean = False
    '*****************************************************************************************************

    <STAThread()> _
    Public Sub Main()

        ' The array from GetProcessesByName includes this process, so an upper bound above zero
        ' means another process with the same name is already running. The new instance then shows
        ' the message and quits.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            MsgBox(MyResMgr.GetString("AppRunning"), MsgBoxStyle.SystemModal)
            Exit Sub
        End If

        ' Any start-up exception, including an invalid culture name read from the registry, is
        ' written to the console and the form is never shown.
        Try
            'Initialize
            Dim main_form As New frm_main
            ' Must run before the culture is set because it supplies strLocalization. The form
            ' object has already been constructed at this point, under the earlier culture.
            Call get_reg_key()
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(strLocalization)

            ' Runs before the form opens so that ip_array is filled when replies are parsed.
            Call get_ip()

            ' ShowDialog blocks until the form closes. The form is then disposed and the process
            ' ends when Main returns.
            main_form.ShowDialog()
            main_form.Dispose()

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads optional overrides from a subkey of HKEY_LOCAL_MACHINE. The built-in model strings are
    ''' split before the key is opened, so if the key is absent, OpenSubKey returns Nothing,
    ''' GetValue throws, and the Catch leaves every built-in list and setting in place. Each value
    ''' that is present replaces its default.
    ''' </summary>
    Public Sub get_reg_key()
        Dim Manufacturer As Object
        Dim Localization As Object
        Dim Model2100 As Object
        Dim Model4100 As Object
        Dim Model5200 As Object
        Dim Model1200 As Object
        Dim Model3200 As Object
        Dim BroadcastIP As Object
        Try

            Dim rk As RegistryKey = Registry.LocalMachine

            aryModel2100 = strModel2100.Split(",")
            aryModel4100 = strModel4100.Split(",")
            aryModel5200 = strModel5200.Split(",")
            aryModel1200 = strModel1200.Split(",")
            aryModel3200 = strModel3200.Split(",")

            Dim settings_key As RegistryKey = rk.OpenSubKey("Software\\IP Storage")

            Manufacturer = settings_key.GetValue("Manufacturer")
            Localization = settings_key.GetValue("Localization")
            Model2100 = settings_key.GetValue("Model2100")
            Model4100 = settings_key.GetValue("Model4100")
            Model5200 = settings_key.GetValue("Model5200")
            Model1200 = settings_key.GetValue("Model1200")
            Model3200 = settings_key.GetValue("Model3200")
            BroadcastIP = settings_key.GetValue("BroadcastIP")

            ' The values are already held in local Objects, so closing both keys here does not
            ' affect the checks below.
            settings_key.Close()
            rk.Close()

            If Not Manufacturer Is Nothing Then
                strManufacturer = Manufacturer.ToString
            Else
                strManufacturer = defaultManufacturer
            End If

            If Not Localization Is Nothing Then
                strLocalization = Localization.ToString
            Else
                strLocalization = defaultLocalization
            End If

            ' A registry list replaces the built-in list entirely. Names are split on commas
            ' without trimming, so spaces become part of the text Check_Model compares.
            If Not Model2100 Is Nothing Then
                strModel2100 = Model2100.ToString
                aryModel2100 = strModel2100.Split(",")
            End If

            If Not Model4100 Is Nothing Then
                strModel4100 = Model4100.ToString
                aryModel4100 = strModel4100.Split(",")
            End If

            If Not Model5200 Is Nothing Then
                strModel5200 = Model5200.ToString
                aryModel5200 = strModel5200.Split(",")
            End If


            If Not Model1200 Is Nothing Then
                strModel1200 = Model1200.ToString
                aryModel1200 = strModel1200.Split(",")
            End If

            If Not Model3200 Is Nothing Then
                strModel3200 = Model3200.ToString
                aryModel3200 = strModel3200.Split(",")
            End If

            If Not BroadcastIP Is Nothing Then
                strBroadcastIP = BroadcastIP.ToString
            End If

            ' Clearing Show_Only_Manufacturer here makes the parser accept devices from any
            ' manufacturer.
            If strManufacturer = skill Then
                Show_Only_Manufacturer = False
            End If

        Catch ex As Exception
            ' No need to log here, just default
        End Try
    End Sub

    ''' <summary>
    ''' Fills packet_key with eight pseudo-random bytes and precomputes their rotation counts.
    ''' Int(255 * Rnd()) gives 0 to 254, and the low byte from BitConverter equals that value. For
    ''' example, a key byte of 203 gives a rotation of 203 Mod 8 = 3.
    ''' </summary>
    Public Sub key_gen()

        'generate random key
        Dim i As Integer

        Try
            For i = 0 To 7
                Randomize()
                packet_key(i) = BitConverter.GetBytes(CInt(Int(255 * Rnd())))(0)
                packet_key_mod8(i) = packet_key(i) Mod 8
            Next

            If Debug Then
                Console.Write("Key : ")
                For i = 0 To 7
                    Console.Write(packet_key(i) & " ")
                Next
                Console.WriteLine()
            End If

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Rotates each of the first packet_len bytes of attribute right, in place, by the count of key
    ''' byte i Mod 8. The right shift supplies the high part, and the left shift by 8 minus the
    ''' count (masked to 0-7) wraps the low bits round, because shifting a Byte drops bits past
    ''' eight. Example: &amp;H81 with count 1 gives &amp;H40 Or &amp;H80 = &amp;HC0. A count of 0
    ''' masks both shifts to 0, leaving the byte unchanged.
    ''' </summary>
    Public Sub CusEncoding()
        Dim i As Integer
        Dim high, lower As Byte

        Try

            If Debug Then
                Console.Write("Attr Byte : " & Hex(attribute(0)))
                For i = 1 To packet_len - 1
                    Console.Write(" " & Hex(attribute(i)))
                Next
                Console.WriteLine()
            End If

            For i = 0 To packet_len - 1
                high = attribute(i) >> (packet_key_mod8(i Mod 8) And &H7)
                lower = attribute(i) << ((8 - packet_key_mod8(i Mod 8)) And &H7)
                attribute(i) = high Or lower
            Next

        Catch ex As Exception
            'log
        End Try
    End Sub


    ''' <summary>
    ''' Collects every address of every IP-enabled adapter that WMI's
    ''' Win32_NetworkAdapterConfiguration reports. That can include IPv6 strings, which never equal
    ''' the dotted IPv4 text the parser builds. Filling starts at index 0 without clearing, and any
    ''' error stops collection silently, keeping what was gathered.
    ''' </summary>
    Public Sub get_ip()

        Try

            Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            Dim i As Integer = 0
            Dim j As Integer
            Dim ips As ManagementObject
            Dim ipaddr() As String

            For Each ips In moc
                If ips("IPEnabled") = True Then
                    ipaddr = ips("IPAddress")
                    If Debug Then
                        For j = 0 To ipaddr.Length - 1
                            Console.WriteLine("IP address list = {0}", ipaddr(j))
                        Next
                    End If
                    For j = 0 To ipaddr.Length - 1
                        ' Each address past the 16 starting slots grows ip_array by one element,
                        ' and slots that are never filled stay Nothing.
                        If i > UBound(ip_array) Then ReDim Preserve ip_array(i)
                        ip_array(i) = (ips("IPAddress")(j)).ToString
                        i += 1
                    Next

                End If
                ' Each ManagementObject is disposed after its addresses are read, releasing its
                ' WMI resources.
                ips.Dispose()
            Next

        Catch ex As Exception
        End Try

    End Sub

#Region "Add Attribute"

    ''' <summary>
    ''' Starts a new chain at offset 0 with Wizard_Version as ASCII. Like add_attr_account, it
    ''' resizes attribute to exactly 6 + data bytes, dropping earlier entries, and leaves attr_len
    ''' as the data length. Example: the five-character version gives attr_len 5 and an 11-byte
    ''' buffer.
    ''' </summary>
    Public Sub add_attr_wizard_ver()

        Dim attr_name() As Byte
        attr_name = Wizard_Ver

        attr_data_char = Encoding.ASCII.GetBytes(Wizard_Version)
        attr_len = attr_data_char.Length
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To attr_len + 5)

        Dim i As Integer

        For i = 0 To 1
            attribute(i) = attr_name(i)
        Next

        ' The length is the four bytes of an Int32 in BitConverter order, low byte first on
        ' little-endian machines.
        For i = 2 To 5
            attribute(i) = attr_length(i - 2)
        Next

        For i = 6 To attr_len + 5
            attribute(i) = attr_data_char(i - 6)
        Next

    End Sub
    ''' <summary>
    ''' First attribute of every authenticated request. It writes at offset 0, so it restarts the
    ''' chain left by any earlier request. Characters outside ASCII become '?', and an empty account
    ''' gives a 6-byte entry with length 0.
    ''' </summary>
    Public Sub add_attr_account()

        Dim attr_name() As Byte = Account

        attr_data_char = Encoding.ASCII.GetBytes(attr_Account)

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To attr_len + 5)

        Dim i As Integer

        For i = 0 To 1
            attribute(i) = attr_name(i)
        Next

        For i = 2 To 5
            attribute(i) = attr_length(i - 2)
        Next

        For i = 6 To attr_len + 5
            attribute(i) = attr_data_char(i - 6)
        Next

    End Sub

    ''' <summary>
    ''' Appends after the existing chain. len = attr_len + 6 is the first free offset, and attr_len
    ''' is then set so attr_len + 6 again equals the used size. Example: after "admin" (attr_len 5,
    ''' 11 bytes), a 3-character password puts its name at 11, length at 13-16 and data at 17-19,
    ''' leaving attr_len = 3 + 11 = 14 for 20 bytes.
    ''' </summary>
    Public Sub add_attr_password()

        Dim attr_name() As Byte = Password
        Dim len As Integer
        Dim i As Integer

        ' Must be read before attr_len is overwritten below, or the entry would land at the wrong
        ' offset.
        len = attr_len + 6

        attr_data_char = Encoding.ASCII.GetBytes(attr_Password)

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appends the one-byte command selector. The send_cmd_ routines pass 1 to 4. CByte throws
    ''' outside 0-255, and the caller's Catch then skips gen_packet.
    ''' </summary>
    Public Sub add_attr_cmd(ByVal config)
        Dim attr_name() As Byte = Command
        Dim len As Integer
        Dim i As Integer
        len = attr_len + 6

        attr_data_binary = CByte(config)
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        ' One-byte data sits right after the 6-byte header at len + 6, and the update below keeps
        ' the used-size rule.
        attribute(len + 6) = attr_data_binary
        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appends attr_nas_name as raw bytes, so the attribute length is that array's whole current
    ''' size (50 as declared), trailing zero bytes included.
    ''' </summary>
    Public Sub add_attr_nas_name()

        Dim len As Integer
        Dim i As Integer

        Dim attr_name() As Byte = NAS_Name

        len = attr_len + 6

        attr_data_char = attr_nas_name

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appends attr_netmode as one byte. send_cmd_net follows it with the static addressing entries
    ''' only when the value is 0.
    ''' </summary>
    Public Sub add_attr_net_mode()
        Dim attr_name() As Byte = Net_Mode
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6
        attr_data_binary = attr_netmode
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appends the four attr_ip bytes in array order, using the same append arithmetic as
    ''' add_attr_password.
    ''' </summary>
    Public Sub add_attr_ip()

        Dim attr_name() As Byte = IP
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = attr_ip

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Gateway counterpart of add_attr_ip, taking the four bytes of attr_gateway.
    ''' </summary>
    Public Sub add_attr_gateway()

        Dim attr_name() As Byte = Gateway
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = attr_gateway

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Netmask counterpart of add_attr_ip, taking the four bytes of attr_netmask.
    ''' </summary>
    Public Sub add_attr_netmask()
        Dim attr_name() As Byte = Netmask
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = attr_netmask

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' attr_dns is 48 bytes as declared, and the whole array is sent whatever it holds.
    ''' </summary>
    Public Sub add_attr_dns()

        Dim attr_name() As Byte = DNSs
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6


        attr_data_char = attr_dns

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appended by send_cmd_serv only when sync_time is 1, carrying the eight attr_time bytes
    ''' unchanged.
    ''' </summary>
    Public Sub add_attr_time()

        Dim attr_name() As Byte = Time
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = attr_time

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' One-byte FTP setting from attr_ftp, which send_cmd_serv always appends.
    ''' </summary>
    Public Sub add_attr_ftp()

        Dim attr_name() As Byte = FTP
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_binary = attr_ftp
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len

    End Sub


    ''' <summary>
    ''' One-byte attr_itune setting, appended only for devices Check_Model places in Model2100 or
    ''' Model1200.
    ''' </summary>
    Public Sub add_attr_itune()

        Dim attr_name() As Byte = iTune
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_binary = attr_itune
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Sends only element 0 of attr_raid_type as a one-byte entry for send_cmd_raid.
    ''' </summary>
    Public Sub add_attr_raid_type()
        Dim attr_name() As Byte = RAID_Type
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6
        attr_data_binary = attr_raid_type(0)
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len
    End Sub

    ''' <summary>
    ''' Appends attr_Set_Account as ASCII under the inline code &amp;H3,&amp;H2, the same code the
    ''' parser reads as Auth_Response in replies.
    ''' </summary>
    Public Sub add_attr_set_acct()

        Dim attr_name() As Byte = {&H3, &H2}
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = Encoding.ASCII.GetBytes(attr_Set_Account)

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len + 0 To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' Appends attr_Set_Password as ASCII under code &amp;H3,&amp;H3, directly after the
    ''' set-account entry in send_cmd_secu.
    ''' </summary>
    Public Sub add_attr_set_pwd()

        Dim attr_name() As Byte = {&H3, &H3}
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6

        attr_data_char = Encoding.ASCII.GetBytes(attr_Set_Password)

        attr_len = attr_data_char.Length

        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next

        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        For i = len + 6 To len + attr_len + 5
            attribute(i) = attr_data_char(i - len - 6)
        Next

        attr_len = attr_len + len

    End Sub

    ''' <summary>
    ''' One-byte upgrade function: send_up_init, send_up_format, send_up_install and send_chk_init
    ''' pass 0, 1, 2 and 3.
    ''' </summary>
    Public Sub add_upgrade_func(ByVal config)
        Dim attr_name() As Byte = Upgrade_Function
        Dim len As Integer
        Dim i As Integer
        len = attr_len + 6

        attr_data_binary = CByte(config)
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len

    End Sub

    Public Sub add_upgrade_mode()

        Dim attr_name() As Byte = Install_Mode
        Dim len As Integer
        Dim i As Integer

        len = attr_len + 6
        ' The byte sent is one less than attr_install_mode, so 2 goes out as 1. The subtraction is
        ' done in Integer, so 0 gives -1, CByte throws, and send_up_format's Catch runs before
        ' gen_packet.
        attr_data_binary = CByte(attr_install_mode - 1)
        attr_len = 1
        attr_length = BitConverter.GetBytes(attr_len)

        ReDim Preserve attribute(0 To len + attr_len + 5)

        For i = len + 0 To len + 1
            attribute(i) = attr_name(i - len)
        Next


        For i = len + 2 To len + 5
            attribute(i) = attr_length(i - len - 2)
        Next

        attribute(len + 6) = attr_data_binary

        attr_len = attr_len + len

    End Sub

#End Region

    ''' <summary>
    ''' Frames the chain into Send_ByteCommand: bytes 0-1 type, 2-7 address, 8-15 key, 16-19 length,
    ''' then packet_len encoded attribute bytes and two check bytes, for packet_len + 22 bytes. Both
    ''' parameters are untyped and indexed late-bound, so they must be byte arrays of at least 2 and
    ''' 6 elements.
    ''' </summary>
    Public Sub gen_packet(ByVal packet_type, ByVal packet_ip_mac)

        Dim i As Integer

        ' By the add_ routines' rule this is the used size of attribute, and send_discover's -6
        ' makes it 0. Example: a 20-byte account-and-password chain gives a 40-byte packet_data
        ' and a 42-byte frame.
        packet_len = attr_len + 6

        packet_length = BitConverter.GetBytes(packet_len)

        ' ReDim without Preserve zeroes both buffers, so nothing from a longer earlier packet
        ' remains.
        ReDim packet_data(0 To packet_len + 19)
        ReDim Send_ByteCommand(0 To packet_len + 21)

        'packet type and ip or mac
        For i = 0 To 1
            packet_data(i) = packet_type(i)
        Next

        For i = 0 To 5
            packet_data(i + 2) = packet_ip_mac(i)
        Next

        'key
        For i = 0 To 7
            ' The key goes out unencoded so the device can undo the rotation. The parser later
            ' decodes the reply with this same key.
            packet_data(i + 8) = packet_key(i)
        Next

        'length
        For i = 0 To 3
            packet_data(i + 16) = packet_length(i)
        Next
        '---------------------------------

        'encoding
        CusEncoding()

        ' CusEncoding has already run, so this copy and the checksum below both see rotated bytes.
        For i = 0 To packet_len - 1
            packet_data(i + 20) = attribute(i)
        Next

        'checksum
        check_sum = hashmd5.ComputeHash(attribute)

        ' The MD5 was taken over the whole encoded attribute array, whose size equals packet_len
        ' when the add_ routines built it. Digest bytes 14 and 15 land at offsets packet_len + 20
        ' and + 21.
        For i = 0 To packet_len + 19
            Send_ByteCommand(i) = packet_data(i)
        Next
        For i = 0 To 1
            Send_ByteCommand(i + packet_len + 20) = check_sum(i + 14)
        Next
    End Sub

    ''' <summary>
    ''' Discovery request with no attributes and a zero-filled address field. key_gen is not called,
    ''' so the header carries the current key and replies are decoded with it.
    ''' </summary>
    Public Sub send_discover()

        Try

            wait_type = Discover_Response

            Dim ip_mac() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0}

            ' gen_packet turns this into packet_len 0, so only the 20-byte header and two check
            ' bytes are produced.
            attr_len = -6

            gen_packet(Discover_Request, ip_mac)

        Catch ex As Exception
            'log
        End Try

    End Sub

    ''' <summary>
    ''' Authentication request addressed to attr_mac. The account entry must come first because it
    ''' restarts the chain at offset 0, and the password appends after it.
    ''' </summary>
    Public Sub send_auth_req()

        Try

            wait_type = Authentication_Response
            ' After this call a reply to any earlier request can no longer be decoded, since the
            ' parser uses the newest rotation counts.
            key_gen()

            add_attr_account()
            add_attr_password()

            gen_packet(Authentication_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Same account-and-password chain as authentication, sent as NAS_Info_Request and expecting
    ''' NAS_Info_Response.
    ''' </summary>
    Public Sub send_info_req()

        Try


            wait_type = NAS_Info_Response
            key_gen()

            add_attr_account()
            add_attr_password()

            gen_packet(NAS_Info_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub
    ''' <summary>
    ''' Network command (selector 1). Name and mode are always sent, and the addressing entries
    ''' follow only for mode 0.
    ''' </summary>
    Public Sub send_cmd_net()
        Try

            wait_type = NAS_Cmd_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_attr_cmd(1)
            add_attr_nas_name()
            add_attr_net_mode()

            If attr_netmode = 0 Then
                add_attr_ip()
                add_attr_gateway()
                add_attr_netmask()
                add_attr_dns()
            End If

            gen_packet(NAS_Cmd_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Service command (selector 2): optional time, FTP, and the iTune entry for two model classes.
    ''' An empty or unknown attr_nas_type falls to Model5200 in Check_Model, so the iTune entry is
    ''' left out.
    ''' </summary>
    Public Sub send_cmd_serv()

        Try

            wait_type = NAS_Cmd_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_attr_cmd(2)
            If sync_time = 1 Then add_attr_time()
            add_attr_ftp()
            If (Check_Model(attr_nas_type) = "Model2100" Or Check_Model(attr_nas_type) = "Model1200") Then add_attr_itune()
            gen_packet(NAS_Cmd_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub
    ''' <summary>
    ''' RAID command (selector 3) carrying the one RAID type byte.
    ''' </summary>
    Public Sub send_cmd_raid()

        Try

            wait_type = NAS_Cmd_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_attr_cmd(3)
            add_attr_raid_type()

            gen_packet(NAS_Cmd_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Account command (selector 4). It authenticates with attr_Account and attr_Password, then
    ''' appends the new account name and password.
    ''' </summary>
    Public Sub send_cmd_secu()

        Try

            wait_type = NAS_Cmd_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_attr_cmd(4)
            add_attr_set_acct()
            add_attr_set_pwd()

            gen_packet(NAS_Cmd_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub
    ''' <summary>
    ''' Upgrade request with function 0. All four upgrade routines expect Upgrade_Response.
    ''' </summary>
    Public Sub send_up_init()

        Try

            wait_type = Upgrade_Response

            key_gen()
            add_attr_account()
            add_attr_password()
            add_upgrade_func(0)

            gen_packet(Upgrade_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Function 1 plus the install-mode byte, the only upgrade request with a second attribute.
    ''' </summary>
    Public Sub send_up_format()

        Try

            wait_type = Upgrade_Response

            key_gen()
            add_attr_account()
            add_attr_password()
            add_upgrade_func(1)
            add_upgrade_mode()

            gen_packet(Upgrade_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Upgrade request with function 2, otherwise identical to send_up_init.
    ''' </summary>
    Public Sub send_up_install()

        Try

            wait_type = Upgrade_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_upgrade_func(2)

            gen_packet(Upgrade_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Upgrade request with function 3, otherwise identical to send_up_init.
    ''' </summary>
    Public Sub send_chk_init()

        Try

            wait_type = Upgrade_Response

            key_gen()

            add_attr_account()
            add_attr_password()
            add_upgrade_func(3)

            gen_packet(Upgrade_Request, attr_mac)

        Catch ex As Exception
            'log
        End Try
    End Sub

    ''' <summary>
    ''' Reads a two-byte code as an Int16 in BitConverter order, matching how the parser reads names
    ''' from replies; for example {&amp;H1,&amp;H1} becomes 257 on little-endian hardware. A shorter
    ''' array throws and the result stays 0.
    ''' </summary>
    Public Function AttrMap(ByVal AttrName() As Byte) As Integer

        Try
            AttrMap = BitConverter.ToInt16(AttrName, 0)
        Catch ex As Exception
            'log
        End Try

    End Function

    ''' <summary>
    ''' Checks and decodes one received frame and files its attributes. It returns 1 on success and
    ''' 0 when the type is not awaited, the address is not local, the check bytes differ or a filter
    ''' rejects the device. It also returns 0 on any exception, such as a short frame, a bad length
    ''' or a duplicate Hashtable key, because the Catch prints the message and leaves the result
    ''' unassigned.
    ''' </summary>
    Public Function rece_packet_parser(ByVal Rece_ByteCommand() As Byte) As Byte
        Dim i, j As Integer
        Dim key As String
        Dim remote_ip() As Byte
        Dim rev_value As String
        Dim attr_name() As Byte
        Dim rev_attr As Byte()
        Dim rev_length As Integer
        Dim attr_data() As Byte
        Dim rev_packet_length() As Byte
        Dim rev_packet() As Byte
        Dim rev_packet_len As Integer
        Dim high, lower As Byte
        Dim remote_ip_str As String
        Dim rec_hash_check As Integer
        Dim rev_attr_name As Short
        Dim check_macenum As DictionaryEntry

        Try

            ' Only rec_hash is reset here. set_hash and hd_hash keep earlier entries unless a
            ' rejection path clears them, so a later reply with the same RAID or disk keys makes
            ' Add throw and the call return 0.
            rec_hash.Clear()
            ReDim attr_name(1)
            ReDim remote_ip(3)
            ReDim attr_data(7)
            ReDim rev_packet_length(3)
            ReDim rev_packet(517)

            attr_name(0) = Rece_ByteCommand(0)
            attr_name(1) = Rece_ByteCommand(1)

            ' A stale or unexpected reply type clears all three result tables before returning 0.
            If Not BitConverter.ToInt16(attr_name, 0) = BitConverter.ToInt16(wait_type, 0) Then
                rec_hash.Clear()
                set_hash.Clear()
                hd_hash.Clear()
                Console.WriteLine("Not the " & wait_type(0) & wait_type(1))
                rece_packet_parser = 0
                Exit Function
            End If

            If Debug Then
                Console.Write("Parser : " & Hex(Rece_ByteCommand(0)))
                For i = 1 To Rece_ByteCommand.Length - 1
                    Console.Write(" " & Hex(Rece_ByteCommand(i)))
                Next
                Console.WriteLine()
            End If

            Dim strIP(3) As String

            ' Bytes 2-5 are turned into dotted decimal text, one number per byte, for comparison
            ' with local addresses.
            For i = 0 To 3
                remote_ip(i) = Rece_ByteCommand(i + 2)
                strIP(i) = remote_ip(i).ToString
            Next
            remote_ip_str = strIP(0)
            For i = 1 To 3
                remote_ip_str = remote_ip_str + "." + strIP(i)
            Next


            ' Returns 0 on reaching the last ip_array slot without a match, and stops searching at
            ' the first match.
            For i = 0 To UBound(ip_array)
                If remote_ip_str = ip_array(i) Then
                    Exit For
                ElseIf i = UBound(ip_array) Then
                    'exit all Parser
                    rece_packet_parser = 0
                    Exit Function
                End If
            Next


            ' Bytes 16-19 hold the attribute length and the attributes start at 20, matching
            ' gen_packet's layout.
            For i = 0 To 3
                rev_packet_length(i) = Rece_ByteCommand(i + 16)
            Next

            rev_packet_len = BitConverter.ToInt32(rev_packet_length, 0)

            ' Sized to exactly the declared length. A length beyond the frame makes the copy
            ' throw, so the call returns 0.
            ReDim rev_packet(0 To rev_packet_len - 1)

            For i = 0 To rev_packet_len - 1
                rev_packet(i) = Rece_ByteCommand(i + 20)
            Next

            'checksum
            check_sum = hashmd5.ComputeHash(rev_packet)

            ' The two bytes after the attributes must equal digest bytes 14 and 15 of the
            ' still-encoded attributes, mirroring gen_packet, which hashes after encoding.
            For i = 0 To 1
                If Not Rece_ByteCommand(i + rev_packet_len + 20) = check_sum(i + 14) Then
                    Console.WriteLine("~~~~~~~~~Checksum error!!")
                    rece_packet_parser = 0
                    Exit Function
                End If
            Next

            'decoding
            If Not set_init = 1 Then
                ' Inverse of CusEncoding: a left rotation by the same counts. A byte rotated right
                ' by 1 to &HC0 comes back as &H81.
                For i = 0 To rev_packet_len - 1
                    high = rev_packet(i) << ((packet_key_mod8(i Mod 8)) And &H7)
                    lower = rev_packet(i) >> ((8 - packet_key_mod8(i Mod 8)) And &H7)
                    rev_packet(i) = high Or lower
                Next
            End If
            If Debug Then
                Console.Write("Mod8 Key : ")
                For i = 0 To 7
                    Console.Write(packet_key_mod8(i) & " ")
                Next
                Console.WriteLine()
                Console.Write("decode attribute : " & Hex(rev_packet(0)))
                For i = 1 To rev_packet_len - 1
                    Console.Write(" " & Hex(rev_packet(i)))
                Next
                Console.WriteLine()
            End If
            ' Walks the name-length-data entries. j is moved by hand so that it ends each entry on
            ' its last data byte, and Next steps to the following name. Example: an entry at 0
            ' with length 4 has its length at 2 and data at 6-9, leaves j at 9, and the next name
            ' is read at 10. The loop bound is fixed at start.
            For j = 0 To rev_packet_len - 1

                rec_hash_check = 0

                ' If fewer than six bytes remain, BitConverter throws, so trailing bytes make the
                ' call return 0 instead of 1.
                rev_attr_name = BitConverter.ToInt16(rev_packet, j)
                j = j + 2

                rev_length = BitConverter.ToInt32(rev_packet, j)
                j = j + 4

                ' A zero length gives an empty array, and the cases that read rev_attr(0) then
                ' throw.
                ReDim rev_attr(0 To rev_length - 1)
                For i = 0 To rev_length - 1
                    rev_attr(i) = rev_packet(i + j)
                Next
                j = j + rev_length - 1

                Select Case rev_attr_name

                    Case AttrMap(Response)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(Net_Mode)
                        rev_value = CStr(rev_attr(0))

                    ' MAC bytes become upper-case two-digit hex joined by dashes, so bytes 0, 17,
                    ' 50 give 00-11-32. The single-digit branch adds the zero that Hex omits.
                    Case AttrMap(MAC)
                        If Hex(rev_attr(0)).Length = 1 Then
                            rev_value = "0" & (Hex(rev_attr(0)))
                        Else
                            rev_value = (Hex(rev_attr(0)))
                        End If
                        For i = 1 To 5
                            If Hex(rev_attr(i)).Length = 1 Then
                                rev_value = rev_value + "-" + "0" + Hex(rev_attr(i))
                            Else
                                rev_value = rev_value + "-" + (Hex(rev_attr(i)))
                            End If
                        Next
                        ' Change 2.4 - MAC filter in step 1
                        If (Page = 1 And bw_flag = True) Then
                            'check repeat mac
                            For Each check_macenum In smac_hash
                                ' A MAC already present means the same device answered again, and
                                ' that reply is dropped with all tables cleared.
                                If check_macenum.Value = rev_value Then
                                    rec_hash.Clear()
                                    set_hash.Clear()
                                    hd_hash.Clear()
                                    rece_packet_parser = 0
                                    Exit Function
                                End If
                            Next
                        End If
                        '-------------------
                        'Change 2.4
                        If ((Page = 1 Or Page = 2) And bw_flag = True) Then
                            ' Both tables are keyed by NAS_NO, so an existing entry at that number
                            ' makes Add throw and the call return 0. The filters below remove
                            ' these entries when they reject the device.
                            mac_hash.Add(NAS_NO, rev_attr)
                            smac_hash.Add(NAS_NO, rev_value)
                        End If
                        '-------------------

                    Case AttrMap(IP)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(Gateway)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(Netmask)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(Broadcast)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(DNSs)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(Net_Device)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(NAS_Manufacturer)
                        ' An empty manufacturer is replaced by a fixed name before the filter
                        ' compares it.
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        'Change 2.4
                        If rev_value = "" Then
                            rev_value = "ZENVANIX"
                        End If
                        '-------------------
                        If Show_Only_Manufacturer = True Then
                            ' On a mismatch, removing the NAS_NO entries undoes the MAC recording
                            ' only if the MAC entry came earlier in the same reply. Otherwise the
                            ' removal does nothing.
                            If rev_value.ToUpper <> strManufacturer.ToUpper Then
                                Console.WriteLine("ODM's machine")
                                rec_hash.Clear()
                                set_hash.Clear()
                                hd_hash.Clear()
                                'Change 2.4
                                mac_hash.Remove(NAS_NO)
                                smac_hash.Remove(NAS_NO)
                                '----------------------------
                                rece_packet_parser = 0
                                Exit Function
                            End If
                        End If
                    Case AttrMap(IP2)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(Netmask2)
                        rev_value = (CStr(rev_attr(0)) + "." + CStr(rev_attr(1)) + "." + CStr(rev_attr(2)) + "." + CStr(rev_attr(3)))

                    Case AttrMap(LAN_Check)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(HTTP_Port)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(HTTP_Enable)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(HTTPS_Port)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(NAS_Type)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        ' Same rejection as the manufacturer filter, comparing the reported type
                        ' with strModel.
                        If Show_Only_model = True Then
                            If rev_value.ToUpper <> strModel.ToUpper Then
                                Console.WriteLine("NOT Model " & strModel)
                                rec_hash.Clear()
                                set_hash.Clear()
                                hd_hash.Clear()
                                'Change 2.4
                                mac_hash.Remove(NAS_NO)
                                smac_hash.Remove(NAS_NO)
                                '----------------------------
                                rece_packet_parser = 0
                                Exit Function
                            End If
                        End If
                    Case AttrMap(NAS_Name)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(NAS_Version)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(Serial_NO)
                        rev_value = Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(RAID_Type)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        ' set_hash keys are fixed names, so Add throws if the key is left over
                        ' from an earlier reply.
                        set_hash.Add("raid_type", rev_value)

                    Case AttrMap(RAID_Size)
                        ' The four bytes are read as an Int32 in BitConverter order and stored as
                        ' decimal text.
                        rev_value = CStr(BitConverter.ToInt32(rev_attr, 0))
                        set_hash.Add("raid_size", rev_value)

                    Case AttrMap(RAID_Status)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        set_hash.Add("raid_status", rev_value)

                    Case AttrMap(FTP)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        set_hash.Add("ftp", rev_value)

                    Case AttrMap(iTune)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        set_hash.Add("itune", rev_value)

                    Case AttrMap(Photo)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        set_hash.Add("photo", rev_value)

                    Case AttrMap(BT)
                        rev_value = Encoding.ASCII.GetString(rev_attr)
                        set_hash.Add("bt", rev_value)

                    Case AttrMap(Auth_Response)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(Upgrade_Function)
                        rev_value = System.Text.Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(Init_Mode)
                        rev_value = System.Text.Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(Init_Status)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(Format_Status)
                        rev_value = CStr(rev_attr(0))

                    Case AttrMap(Install_Mode)
                        rev_value = System.Text.Encoding.ASCII.GetString(rev_attr)

                    Case AttrMap(Install_Status)
                        rev_value = CStr(rev_attr(0))

                    Case Else
                        ' Unknown codes, HD_Number included, are kept out of rec_hash. Disk
                        ' records are handled just below.
                        rec_hash_check = 1
                End Select

                ' A disk record is read as a fixed run: HD_Number, then size, type, version and
                ' status entries, whose names are skipped without being checked. hd_no counts
                ' records across calls.
                If rev_attr_name = AttrMap(HD_Number) Then
                    hd_no += 1

                    attr_hd_number = CStr(rev_attr(0))
                    ' From the last data byte, +3 skips that byte and the next two name bytes,
                    ' landing on the next length field.
                    j = j + 3

                    rev_length = BitConverter.ToInt32(rev_packet, j)
                    j = j + 4

                    ReDim rev_attr(0 To rev_length - 1)
                    For i = 0 To rev_length - 1
                        rev_attr(i) = rev_packet(i + j)
                    Next
                    j = j + rev_length - 1
                    rev_value = CStr(BitConverter.ToInt32(rev_attr, 0))
                    ' Keys join a prefix to the disk number text, so disk 2 gets 412 for size, 422
                    ' for type, 432 for version and 442 for status.
                    key = "41" & attr_hd_number
                    hd_hash.Add(key, MyResMgr.GetString("Size") + " : " + SizeFormat(rev_value))

                    j = j + 3

                    rev_length = BitConverter.ToInt32(rev_packet, j)
                    j = j + 4

                    ReDim rev_attr(0 To rev_length - 1)
                    For i = 0 To rev_length - 1
                        rev_attr(i) = rev_packet(i + j)
                    Next
                    j = j + rev_length - 1
                    rev_value = Encoding.ASCII.GetString(rev_attr)
                    key = "42" & attr_hd_number
                    hd_hash.Add(key, MyResMgr.GetString("Type") + " : " + rev_value)

                    j = j + 3

                    rev_length = BitConverter.ToInt32(rev_packet, j)
                    j = j + 4

                    ReDim rev_attr(0 To rev_length - 1)
                    For i = 0 To rev_length - 1
                        rev_attr(i) = rev_packet(i + j)
                    Next
                    j = j + rev_length - 1
                    rev_value = Encoding.ASCII.GetString(rev_attr)
                    key = "43" & attr_hd_number
                    hd_hash.Add(key, MyResMgr.GetString("HDVersion") + " : " + rev_value)

                    ' +7 skips the last version byte, the status name and its four-byte length.
                    ' Exactly one status byte is read whatever length is declared, and the next
                    ' iteration starts one byte later.
                    j = j + 7
                    ReDim rev_attr(0 To 0)
                    rev_attr(0) = rev_packet(j)
                    rev_value = Encoding.ASCII.GetString(rev_attr)
                    key = "44" & attr_hd_number
                    hd_hash.Add(key, MyResMgr.GetString("Status") + " : " + rev_value)
                    If Debug Then
                        Console.Write("HD : ")
                        For Each check_macenum In hd_hash
                            Console.Write(check_macenum.Key & " = " & check_macenum.Value & " , ")
                        Next
                        Console.WriteLine()
                    End If
                    ' Skips the rec_hash step, since the disk values are already in hd_hash.
                    Continue For
                End If

                If (rec_hash_check = 0) Then
                    If Debug Then
                        If Not rev_attr_name = AttrMap(Serial_NO) Then
                            Console.Write(BitConverter.GetBytes(rev_attr_name).GetValue(0) & "," & BitConverter.GetBytes(rev_attr_name).GetValue(1) & " = ")
                            Console.WriteLine(rev_value)
                        End If
                    End If

                    ' Keyed by the code widened to Integer, so an attribute repeated within one
                    ' reply makes Add throw and the call return 0.
                    rec_hash.Add(CInt(rev_attr_name), rev_value)

                End If


            Next
            ' Reached only when every entry was consumed without an exception.
            rece_packet_parser = 1
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Maps a model name to a class string by case-insensitive exact match, checking the lists in
    ''' the order 1200, 2100, 3200, 4100, 5200. The first list containing the name wins. The arrays
    ''' must already be filled by get_reg_key, and NAS_Model must not be Nothing.
    ''' </summary>
    Public Function Check_Model(ByVal NAS_Model As String) As String
        Dim i As Integer
        For i = 0 To aryModel1200.Length - 1
            If NAS_Model.ToUpper() = aryModel1200(i).ToUpper Then
                Check_Model = "Model1200"
                Exit Function
            End If
        Next
        For i = 0 To aryModel2100.Length - 1
            If NAS_Model.ToUpper() = aryModel2100(i).ToUpper Then
                Check_Model = "Model2100"
                Exit Function
            End If
        Next

        For i = 0 To aryModel3200.Length - 1
            If NAS_Model.ToUpper() = aryModel3200(i).ToUpper Then
                Check_Model = "Model3200"
                Exit Function
            End If
        Next

        For i = 0 To aryModel4100.Length - 1
            If NAS_Model.ToUpper() = aryModel4100(i).ToUpper Then
                Check_Model = "Model4100"
                Exit Function
            End If
        Next

        For i = 0 To aryModel5200.Length - 1
            If NAS_Model.ToUpper() = aryModel5200(i).ToUpper Then
                Check_Model = "Model5200"
                Exit Function
            End If
        Next

        ' Any name found in no list, including an empty string, is treated as Model5200.
        Return "Model5200" 'default is Model5200

    End Function

    ''' <summary>
    ''' Formats a size with decimal steps of 1000, treating the input as kilobytes: 1000 or more
    ''' shows as MB, a million as GB, a billion as TB, each as a whole number.
    ''' </summary>
    Public Function SizeFormat(ByVal SizeStr As String) As String
        Dim SizeVal As Int64
        Dim SizeUnit As String

        ' Throws for non-numeric text. The parser passes Int32 text, so the largest result it can
        ' get is 2 TB.
        SizeVal = Convert.ToInt64(SizeStr)
        If SizeVal >= 1000000000 Then
            ' The / operator gives a Double, which is rounded to the nearest Int64 with ties to
            ' even. So 1,500,000 shows as 2 GB, and 2,500,000 also as 2 GB.
            SizeVal = SizeVal / 1000000000
            SizeUnit = " TB"
        ElseIf SizeVal >= 1000000 Then
            SizeVal = SizeVal / 1000000
            SizeUnit = " GB"
        ElseIf SizeVal >= 1000 Then
            SizeVal = SizeVal / 1000
            SizeUnit = " MB"
        Else
            ' Values under 1000, including 0 and negative numbers, are shown unchanged with the KB
            ' unit.
            SizeUnit = " KB"
        End If
        Return SizeVal.ToString + SizeUnit
    End Function

End Module
