Imports System.Text

' The module rules that the jobs rest on.
<TestFixture>
Public Class ModuleTests

    ''' <summary>
    ''' Runs before every test, so each one starts from the settings that get_reg_key loads.
    ''' </summary>
    <SetUp>
    Public Sub LoadSettings()
        get_reg_key()
    End Sub

    <Test>
    Public Sub CheckModelNamesEachFamilyAndDefaultsToModel5200()
        Assert.That(Check_Model("N1200"), [Is].EqualTo("Model1200"))
        Assert.That(Check_Model("mbox"), [Is].EqualTo("Model2100"))
        Assert.That(Check_Model("N3200PRO"), [Is].EqualTo("Model3200"))
        Assert.That(Check_Model("N4100"), [Is].EqualTo("Model4100"))
        ' N7700 matches none of the families, so it falls to the same Model5200 default as an
        ' unrecognised string.
        Assert.That(Check_Model("N7700"), [Is].EqualTo("Model5200"))
        Assert.That(Check_Model("unknown"), [Is].EqualTo("Model5200"))
    End Sub

    <Test>
    Public Sub SizeFormatPicksTheUnitFromKilobytes()
        ' The input is in kilobytes, and each unit step divides by 1000, not 1024: 999 stays 999
        ' KB, 1000 becomes 1 MB, 250000000 becomes 250000 MB and then 250 GB.
        Assert.That(SizeFormat("999"), [Is].EqualTo("999 KB"))
        Assert.That(SizeFormat("1000"), [Is].EqualTo("1 MB"))
        Assert.That(SizeFormat("250000000"), [Is].EqualTo("250 GB"))
        Assert.That(SizeFormat("2000000000"), [Is].EqualTo("2 TB"))
    End Sub

    ' A network command as send_cmd_net builds it, turned into its reply, read back with its key.
    <Test>
    Public Sub ParserReadsARequestBackWithItsKeyAndChecksum()
        ' These globals are what send_cmd_net packs into Send_ByteCommand; the address in
        ' ip_array(0) is what the reply must later carry to be accepted.
        ip_array(0) = "127.0.0.1"
        set_init = 0
        attr_Account = "admin"
        attr_Password = "secret"
        attr_nas_name = Encoding.ASCII.GetBytes("nas-01")
        attr_netmode = 0
        attr_ip = New Byte() {192, 168, 1, 20}
        attr_gateway = New Byte() {192, 168, 1, 1}
        attr_netmask = New Byte() {255, 255, 255, 0}
        attr_dns = Encoding.ASCII.GetBytes("8.8.8.8" & vbLf & "1.1.1.1")
        send_cmd_net()
        ' The frame is cloned so that the edits below change a copy and leave Send_ByteCommand as
        ' sent.
        Dim frame() As Byte = CType(Send_ByteCommand.Clone(), Byte())
        ' Byte 1 becomes the response command, and wait_type is set to that same command, so the
        ' parser takes the frame as the reply it is waiting for.
        frame(1) = NAS_Cmd_Response(1)
        Array.Copy(New Byte() {127, 0, 0, 1}, 0, frame, 2, 4)
        wait_type = NAS_Cmd_Response

        ' A return of 1 means the frame passed every check and its attributes were stored in
        ' rec_hash.
        Assert.That(rece_packet_parser(frame), [Is].EqualTo(1))
        Assert.That(rec_hash(AttrMap(NAS_Name)), [Is].EqualTo("nas-01"))
        Assert.That(rec_hash(AttrMap(Net_Mode)), [Is].EqualTo("0"))
        Assert.That(rec_hash(AttrMap(IP)), [Is].EqualTo("192.168.1.20"))
        Assert.That(rec_hash(AttrMap(Netmask)), [Is].EqualTo("255.255.255.0"))
        Assert.That(rec_hash(AttrMap(DNSs)), [Is].EqualTo("8.8.8.8" & vbLf & "1.1.1.1"))

        ' Read with another key, the encoded payload does not give the name back.
        If packet_key_mod8.Any(Function(k) k <> 0) Then
            ' The key is saved and put back afterwards, so the checks that follow decode with the
            ' real key again.
            Dim key() As Byte = CType(packet_key_mod8.Clone(), Byte())
            Array.Clear(packet_key_mod8, 0, 8)
            rece_packet_parser(frame)
            Assert.That(rec_hash(AttrMap(NAS_Name)), [Is].Not.EqualTo("nas-01"))
            packet_key_mod8 = key
        End If

        ' A reply to an address that is not this PC's is dropped.
        Dim other() As Byte = CType(frame.Clone(), Byte())
        ' Byte 5 is the last byte of the address, so the reply now names 127.0.0.2.
        other(5) = 2
        Assert.That(rece_packet_parser(other), [Is].EqualTo(0))

        ' A changed payload byte fails the checksum.
        frame(30) = CByte(frame(30) Xor 1)
        ' The checksum is not recomputed after byte 30 is flipped, so the same frame that was
        ' accepted before is now rejected.
        Assert.That(rece_packet_parser(frame), [Is].EqualTo(0))
    End Sub
End Class
