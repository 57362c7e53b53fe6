' Holds the state of a Windows Forms wizard window: a broadcast address and two ports, a UDP
' client with a wildcard endpoint, a slot for a receive thread, a resource manager for localized
' strings, plain string, flag and counter fields, and references to the panels, buttons, timers
' and other controls it shows. Field initializers run first, then the constructor builds the
' controls, and Dispose releases the component container. Most members are Public or Friend, so
' this state is shared with any code in the assembly that holds the form.
Imports Microsoft.Win32
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.IPAddress
Imports System.Net.IPEndPoint
Imports Microsoft.VisualBasic
Imports System.Drawing.Font
Imports System.IO
Imports System.Resources
Imports System.Threading.Thread


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region "TCPIP Parameter"
    Dim BroadcastIP As IPAddress = IPAddress.Parse("255.255.255.255")
    ''' <summary>
    ''' The two ports differ by one, 11000 and 11001, so sending and listening use separate port
    ''' numbers.
    ''' </summary>
    Dim DevicePort As Integer = 11000
    Dim ListenPort As Integer = 11001
    ''' <summary>
    ''' Created with the parameterless constructor, the client is IPv4 and has no fixed local port
    ''' until it is bound explicitly or sends its first datagram. It exists from the moment the form
    ''' is constructed.
    ''' </summary>
    Public Rec_UdpClient As New UdpClient()
    ''' <summary>
    ''' Address Any with port 0 is a wildcard. When an endpoint like this is passed ByRef to
    ''' UdpClient.Receive, it is overwritten with the sender's address and port.
    ''' </summary>
    Public RemoteIpEndPoint As New IPEndPoint(IPAddress.Any, 0)
    ''' <summary>
    ''' Only declared here, so it stays Nothing until a Thread is assigned.
    ''' </summary>
    Public ThreadReceive As Thread
    Public hd_check As Integer = 0
    ''' <summary>
    ''' The program's own folder, where its pictures and the Firmware folder lie, whatever the
    ''' working directory.
    ''' </summary>
    Dim path As String = AppDomain.CurrentDomain.BaseDirectory
    '---------------------------------
#End Region
#Region "Language Setting"
    ''' <summary>
    ''' The manager only records the base name and assembly. A missing resource set is reported at
    ''' the first string lookup, not here.
    ''' </summary>
    Private MyResMgr As ResourceManager = New ResourceManager("SetupWizard.LocStrings", GetType(frm_main).Module.Assembly)
    '-----------------------------------
#End Region
#Region "Procedure Parameter"
    ''' <summary>
    ''' One Dim line gives three separately initialized integers: 100, 100 and 0.
    ''' </summary>
    Public time_discover As Integer = 100, time_wait As Integer = 100, time_index As Integer = 0
    Public strSize0 As String
    Public intChkIP As Integer
    Public Font_Fc As System.Drawing.Color = System.Drawing.Color.Black
    ''' <summary>
    ''' A non-generic Queue stores Object items, so each item must be cast back to its real type
    ''' when dequeued.
    ''' </summary>
    Public ChkPkQ As New Queue
    Public ChkPw As Boolean = False
    ''' <summary>
    ''' In VB, "a, b As Boolean" makes both fields Boolean, and both start False. The same rule
    ''' makes x_point and y_point Integers starting at 0.
    ''' </summary>
    Public Disable_Srv, Disable_HD As Boolean
    Public x_point, y_point As Integer
    Public N12_select As Boolean
    Public Upload_Fail As Boolean = False
    '---------------------------------
#End Region
#Region "Storage Information"
    ''' <summary>
    ''' These strings start as Nothing, not "". Concatenation treats Nothing as empty, but calling a
    ''' member such as Length on one throws.
    ''' </summary>
    Public str_net_device As String
    Public str_nas_name As String
    Public str_ip As String
    Public str_mask As String
    Public str_gw As String
    Public str_dns As String
    ''' <summary>
    ''' Starts at 0 until something assigns it.
    ''' </summary>
    Public byte_netmode As Byte
    Public Check_Apply As Boolean = False
    ''' <summary>
    ''' All five names share the trailing As String, so each starts as Nothing.
    ''' </summary>
    Public Str_ftp, Str_iTune, Str_raid_type, Str_raid_size, Str_raid_status As String
    '------------------------------------------------------------------------------------
#End Region

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared without New, so it is Nothing until an instance is assigned.
    ''' </summary>
    Private N12FTP As clsFTP

    ''' <summary>
    ''' Instance field initializers run before this body, so the UDP client, endpoint, resource
    ''' manager and queue already exist when InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso skips the Dispose call when components is Nothing. When disposing is False, as
        ' on a finalizer path, managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed last and on every path, so its handle and child controls are
        ' released even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields, and assigning a new control to a
    ''' field moves those handlers to the new object. Friend limits access to this assembly.
    ''' </summary>
    Friend WithEvents Button_prev As System.Windows.Forms.Button
    Friend WithEvents Panel1_discover As System.Windows.Forms.Panel
    Friend WithEvents Button_next As System.Windows.Forms.Button
    Friend WithEvents Button_reload As System.Windows.Forms.Button
    Friend WithEvents Panel2_login As System.Windows.Forms.Panel
    Friend WithEvents Panel3_network As System.Windows.Forms.Panel
    Friend WithEvents txtUserPWD As System.Windows.Forms.TextBox
    Friend WithEvents lblUserPWD As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents Panel3_ip As System.Windows.Forms.Panel
    Friend WithEvents setgroup As System.Windows.Forms.GroupBox
    Friend WithEvents GWBox As System.Windows.Forms.TextBox
    Friend WithEvents MaskBox As System.Windows.Forms.TextBox
    Friend WithEvents IPBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4_service As System.Windows.Forms.Panel
    Friend WithEvents Panel5_hd As System.Windows.Forms.Panel
    Friend WithEvents Panel6_changepw As System.Windows.Forms.Panel
    Friend WithEvents Panel7_complete As System.Windows.Forms.Panel
    Friend WithEvents gbxFormat As System.Windows.Forms.GroupBox
    Friend WithEvents rdxJBOD As System.Windows.Forms.RadioButton
    Friend WithEvents rdxRaid1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdxRaid0 As System.Windows.Forms.RadioButton
    Friend WithEvents Button_donext As System.Windows.Forms.Button
    Friend WithEvents Button_ie As System.Windows.Forms.Button
    Friend WithEvents Pic_deep As System.Windows.Forms.PictureBox
    Friend WithEvents step1 As System.Windows.Forms.PictureBox
    Friend WithEvents step2 As System.Windows.Forms.PictureBox
    Friend WithEvents step3 As System.Windows.Forms.PictureBox
    Friend WithEvents step4 As System.Windows.Forms.PictureBox
    Friend WithEvents step5 As System.Windows.Forms.PictureBox
    Friend WithEvents step6 As System.Windows.Forms.PictureBox
    Friend WithEvents step7 As System.Windows.Forms.PictureBox
    Friend WithEvents lvwNAS As System.Windows.Forms.ListView
    Friend WithEvents pbDiscovery As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Twelve System.Windows.Forms.Timer fields are declared, Timer1 through Timer12. This timer
    ''' type raises Tick on the UI thread, so its handlers can touch controls directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tbNasName As System.Windows.Forms.TextBox
    Friend WithEvents rbtndhcp As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnfip As System.Windows.Forms.RadioButton
    Friend WithEvents DNSBox As System.Windows.Forms.TextBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents PBxDiscovery As System.Windows.Forms.PictureBox
    Friend WithEvents tvHD As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents Timer7 As System.Windows.Forms.Timer
    Friend WithEvents cbxtime As System.Windows.Forms.CheckBox
    Friend WithEvents cbxitune As System.Windows.Forms.CheckBox
    Friend WithEvents lb_raidsz As System.Windows.Forms.Label
    Friend WithEvents lb_raidst As System.Windows.Forms.Label
    Friend WithEvents txCfPW As System.Windows.Forms.TextBox
    Friend WithEvents txSetPW As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBarCount As System.Windows.Forms.ProgressBar
    Friend WithEvents lbWzVersion As System.Windows.Forms.Label
    Friend WithEvents Timer12 As System.Windows.Forms.Timer
    Friend WithEvents Label_header As System.Windows.Forms.Label
    Friend WithEvents Timer11 As System.Windows.Forms.Timer
    Friend WithEvents Button_End As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer10 As System.Windows.Forms.Timer
    Friend WithEvents lbStep1 As System.Windows.Forms.Label
    Friend WithEvents LbN12UpAll As System.Windows.Forms.Label
    Friend WithEvents Label_Msg As System.Windows.Forms.Label
    Friend WithEvents cbxN12UserData As System.Windows.Forms.CheckBox
    Friend WithEvents Timer9 As System.Windows.Forms.Timer
    Friend WithEvents Timer8 As System.Windows.Forms.Timer
    Friend WithEvents lbStep_upmode As System.Windows.Forms.Label
    Friend WithEvents stepN12 As System.Windows.Forms.PictureBox
    Friend WithEvents rdxN12UpAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdxN12Conf As System.Windows.Forms.RadioButton
    Friend WithEvents cbxFtp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckBox1 to CheckBox3 keep designer default names, so their roles can only be told from
    ''' where they are used.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_N12_Check As System.Windows.Forms.Panel
    Friend WithEvents lbStep_upgrade As System.Windows.Forms.Label
    Friend WithEvents step_upgrade As System.Windows.Forms.PictureBox
    Friend WithEvents PB_upload As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_upload As System.Windows.Forms.Panel
    Friend WithEvents Button_bw As System.Windows.Forms.Button
    Friend WithEvents rdxRaid5 As System.Windows.Forms.RadioButton
    Friend WithEvents lbNewPassword As System.Windows.Forms.Label
    Friend WithEvents lbConfirmAgain As System.Windows.Forms.Label
    Friend WithEvents lbIPaddress As System.Windows.Forms.Label
    Friend WithEvents lbNetmask As System.Windows.Forms.Label
    Friend WithEvents lbGatewayIP As System.Windows.Forms.Label
    Friend WithEvents Button_apply As System.Windows.Forms.Button
    Friend WithEvents lbHostName As System.Windows.Forms.Label
    Friend WithEvents lbDNSServer As System.Windows.Forms.Label
    Friend WithEvents lbStep2 As System.Windows.Forms.Label
    Friend WithEvents lbStep7 As System.Windows.Forms.Label
    Friend WithEvents lbStep6 As System.Windows.Forms.Label
    Friend WithEvents lbStep3 As System.Windows.Forms.Label
    Friend WithEvents PBXCount As System.Windows.Forms.PictureBox
    Friend WithEvents lbStep5 As System.Windows.Forms.Label
    Friend WithEvents lbStep4 As System.Windows.Forms.Label
End Class
