' Stand-in for the storage devices, used for running and testing the wizard.
' It plays every device of a data file: it answers the wizard's UDP requests on 127.0.0.1:11000
' (replies go to the sender's address, port 11001) and serves FTP for the devices marked "ftp".
' Usage: DeviceStub <devices.json> [ftp-root-folder]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization

''' <summary>
''' Loads the device list from the JSON file, gives each device a folder under the root, then loops
''' forever on one UDP socket, passing each datagram to Handle and logging any exception without
''' stopping. Handle reads the 8-byte key at offset 8 and the payload length at offset 16,
''' un-rotates the payload from offset 20 and splits it into attributes by their two-byte codes.
''' Discovery (type 0x0101) is answered once per device. Every other type is matched to a device by
''' the MAC in bytes 2 to 7 and checked against the account and password attributes. Replies reuse
''' the request's key and add one to its second type byte. Commands change only the Device objects
''' in memory, so a restarted process reads the data file afresh.
''' </summary>
Public Class Disk
    Public Property Number As Integer
    Public Property SizeKB As Integer
    Public Property Type As String = ""
    Public Property Version As String = ""
    Public Property Status As String = "0"
End Class

Public Class Device
    Public Property Name As String = ""
    Public Property Mac As String = ""
    Public Property Ip As String = "0.0.0.0"
    Public Property Netmask As String = "0.0.0.0"
    Public Property Gateway As String = "0.0.0.0"
    Public Property Broadcast As String = "0.0.0.0"
    Public Property Dns As New List(Of String)
    Public Property NetDevice As String = "eth0"
    Public Property NetMode As Integer
    Public Property Ip2 As String = "0.0.0.0"
    Public Property Netmask2 As String = "0.0.0.0"
    Public Property Model As String = ""
    Public Property Firmware As String = ""
    Public Property Manufacturer As String = ""
    Public Property Serial As String = ""
    Public Property Account As String = "admin"
    Public Property Password As String = ""
    Public Property HttpPort As String = "80"
    Public Property HttpEnable As Integer = 1
    Public Property HttpsPort As String = "443"
    Public Property InitMode As String = "0"
    Public Property FtpService As String = "0"
    Public Property Itune As String = "0"
    Public Property RaidType As String = "N"
    Public Property RaidSize As Integer
    Public Property RaidStatus As String = "N/A"
    Public Property Disks As New List(Of Disk)
    Public Property Ftp As Boolean
    ' The device's FTP folder: <ftp-root>/<name in the data file>.
    <JsonIgnore> Public Property Folder As String = ""

    Public Function MacBytes() As Byte()
        Return Mac.Split(":"c, "-"c).Select(Function(h) Convert.ToByte(h, 16)).ToArray()
    End Function
End Class

Module Program
    Private Udp As UdpClient
    Private Devices As List(Of Device)

    Sub Main(args As String())
        Dim options As New JsonSerializerOptions With {.PropertyNameCaseInsensitive = True}
        Devices = JsonSerializer.Deserialize(Of List(Of Device))(File.ReadAllText(args(0)), options)
        Dim root = If(args.Length > 1, args(1), Directory.CreateTempSubdirectory("devicestub").FullName)
        Udp = New UdpClient(New IPEndPoint(IPAddress.Loopback, 11000))
        For Each d In Devices
            d.Folder = Path.Combine(Path.GetFullPath(root), d.Name)
            Directory.CreateDirectory(d.Folder)
            If d.Ftp Then FtpHosts.Start(d)
        Next
        Console.WriteLine("ready")
        Dim sender As New IPEndPoint(IPAddress.Any, 0)
        Do
            Dim data = Udp.Receive(sender)
            Try
                Handle(data, sender.Address)
            Catch ex As Exception
                Console.Error.WriteLine("bad request: " & ex.Message)
            End Try
        Loop
    End Sub

    ' Joins byte arrays.
    Function Cat(ParamArray parts As Byte()()) As Byte()
        Return parts.SelectMany(Function(p) p).ToArray()
    End Function

    ' One attribute: 2 bytes name (code &HAABB is {AA,BB}), 4 bytes length (Int32 LE), data.
    Function A(code As Integer, data As Byte()) As Byte()
        Return Cat({CByte(code >> 8), CByte(code And &HFF)}, BitConverter.GetBytes(data.Length), data)
    End Function

    Function T(s As String) As Byte()
        Return Encoding.ASCII.GetBytes(s)
    End Function

    Function IpB(s As String) As Byte()
        Return IPAddress.Parse(s).GetAddressBytes()
    End Function

    ' The wizard's encoding: byte i rotated right by key(i Mod 8) Mod 8 bits; left to decode.
    Function Rotate(data As Byte(), key As Byte(), right As Boolean) As Byte()
        Dim out(data.Length - 1) As Byte
        For i = 0 To data.Length - 1
            Dim k = key(i Mod 8) Mod 8
            If Not right Then k = (8 - k) Mod 8
            Dim b As Integer = data(i)
            out(i) = CByte(((b >> k) Or (b << (8 - k))) And &HFF)
        Next
        Return out
    End Function

    ' One reply frame: type, the requester's IPv4 address and 2 zero bytes, key, payload length,
    ' encoded payload, bytes 14 and 15 of the MD5 of the encoded payload.
    Function Frame(type As Byte(), addr As Byte(), key As Byte(), payload As Byte()) As Byte()
        Dim enc = Rotate(payload, key, True)
        Dim sum = MD5.HashData(enc)
        Return Cat(type, addr, {0, 0}, key, BitConverter.GetBytes(enc.Length), enc, {sum(14), sum(15)})
    End Function

    Function Attrs(payload As Byte()) As Dictionary(Of Integer, Byte())
        Dim result As New Dictionary(Of Integer, Byte())
        Dim i = 0
        While i + 6 <= payload.Length
            Dim len = BitConverter.ToInt32(payload, i + 2)
            result((CInt(payload(i)) << 8) Or payload(i + 1)) = payload.Skip(i + 6).Take(len).ToArray()
            i += 6 + len
        End While
        Return result
    End Function

    Function Discovery(d As Device) As Byte()
        Return Cat(A(&H101, d.MacBytes()), A(&H102, IpB(d.Ip)), A(&H103, IpB(d.Gateway)), A(&H104, IpB(d.Netmask)),
                   A(&H105, IpB(d.Broadcast)), A(&H106, T(String.Join(vbLf, d.Dns))), A(&H100, {CByte(d.NetMode)}),
                   A(&H108, T(d.NetDevice)), A(&H109, T(d.Manufacturer)), A(&H10A, IpB(d.Ip2)), A(&H10B, IpB(d.Netmask2)),
                   A(&H200, T(d.Model)), A(&H201, T(d.Name)), A(&H202, T(d.Firmware)), A(&H203, T(d.Serial)))
    End Function

    Function Info(d As Device) As Byte()
        Dim disks = d.Disks.Select(Function(k) Cat(A(&H400, {CByte(k.Number)}), A(&H401, BitConverter.GetBytes(k.SizeKB)),
                                                   A(&H402, T(k.Type)), A(&H403, T(k.Version)), A(&H404, T(k.Status.Substring(0, 1)))))
        Return Cat(A(&H1, {1}), A(&H10D, T(d.HttpPort)), A(&H10E, {CByte(d.HttpEnable)}), A(&H10F, T(d.HttpsPort)),
                   A(&HB01, T(d.InitMode)), A(&H600, T(d.FtpService)), A(&H700, T(d.Itune)), A(&H500, T(d.RaidType)),
                   A(&H501, BitConverter.GetBytes(d.RaidSize)), A(&H502, T(d.RaidStatus)), Cat(disks.ToArray()))
    End Function

    Sub Later(ms As Integer, act As Action)
        Task.Delay(ms).ContinueWith(Sub(t) act())
    End Sub

    Sub Handle(req As Byte(), sender As IPAddress)
        Dim key = req.Skip(8).Take(8).ToArray()
        Dim attr = Attrs(Rotate(req.Skip(20).Take(BitConverter.ToInt32(req, 16)).ToArray(), key, False))
        Dim target = New IPEndPoint(sender, 11001)
        ' Like a device on a network, it answers a moment later: the wizard turns to its next page
        ' only after it has sent a request, and reads an answer on the page it finds.
        Dim reply = Sub(payload As Byte())
                        If req(0) <> 1 OrElse req(1) <> 1 Then Threading.Thread.Sleep(200)
                        Dim f = Frame({req(0), CByte(req(1) + 1)}, sender.GetAddressBytes(), key, payload)
                        Udp.Send(f, f.Length, target)
                    End Sub
        Dim ok = A(&H1, {1})
        Dim text = Function(code As Integer) If(attr.ContainsKey(code), Encoding.ASCII.GetString(attr(code)), "")
        Dim type = (CInt(req(0)) << 8) Or req(1)

        If type = &H101 Then
            For Each dev In Devices
                reply(Discovery(dev))
            Next
            Return
        End If
        Dim mac = req.Skip(2).Take(6).ToArray()
        Dim d = Devices.FirstOrDefault(Function(x) x.MacBytes().SequenceEqual(mac))
        If d Is Nothing Then Return
        If text(&H300) <> d.Account OrElse text(&H301) <> d.Password Then
            reply(A(&H1, {0}))
            Return
        End If

        Select Case type
            Case &H103 ' authentication
                reply(ok)
            Case &H201 ' info
                reply(Info(d))
            Case &H203 ' command
                Select Case attr(&H0)(0)
                    Case 1 ' network
                        d.Name = text(&H201)
                        d.NetMode = attr(&H100)(0)
                        If d.NetMode = 0 Then
                            Dim newIp = New IPAddress(attr(&H102)).ToString()
                            d.Gateway = New IPAddress(attr(&H103)).ToString()
                            d.Netmask = New IPAddress(attr(&H104)).ToString()
                            d.Dns = text(&H106).Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).ToList()
                            If newIp <> d.Ip Then
                                d.Ip = newIp
                                If d.Ftp Then FtpHosts.Restart(d)
                            End If
                        End If
                        reply(Cat(ok, A(&H102, IpB(d.Ip))))
                    Case 2 ' services
                        d.FtpService = attr(&H600)(0).ToString()
                        If attr.ContainsKey(&H700) Then d.Itune = attr(&H700)(0).ToString()
                        reply(ok)
                    Case 3 ' RAID
                        Dim sizes = d.Disks.Select(Function(k) k.SizeKB).ToList()
                        d.RaidType = text(&H500)
                        d.RaidSize = 0
                        If sizes.Count > 0 Then
                            Select Case d.RaidType
                                Case "0", "J" : d.RaidSize = sizes.Sum()
                                Case "1" : d.RaidSize = sizes.Min()
                                Case "5" : d.RaidSize = (sizes.Count - 1) * sizes.Min()
                            End Select
                        End If
                        d.RaidStatus = "Healthy"
                        reply(ok)
                    Case 4 ' password
                        d.Password = text(&H303)
                        reply(ok)
                End Select
            Case &H501 ' upgrade
                Select Case attr(&HB00)(0)
                    Case 0 ' init
                        reply(Cat(ok, A(&HB02, {0})))
                        Later(2000, Sub()
                                        d.InitMode = "1"
                                        reply(Cat(ok, A(&HB02, {1})))
                                    End Sub)
                    Case 1 ' format
                        Later(1000, Sub() reply(Cat(ok, A(&HB03, {0}))))
                    Case 2 ' install
                        reply(Cat(ok, A(&HB05, {0})))
                        Later(2000, Sub()
                                        Dim hasFile = Directory.Exists(d.Folder) AndAlso Directory.GetFiles(d.Folder).Length > 0
                                        reply(Cat(ok, A(&HB05, {CByte(If(hasFile, 1, 2))})))
                                    End Sub)
                    Case 3 ' check init
                        reply(Cat(ok, A(&HB02, {1})))
                End Select
        End Select
    End Sub
End Module
