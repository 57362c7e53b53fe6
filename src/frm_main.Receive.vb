' Receives UDP datagrams from devices on a background thread and acts on each one according to the
' form's current Page, either adding a device row to the discovery list or storing the device's
' response code in attr_response. packet_rec must run first: it opens the UdpClient on ListenPort
' and starts the first receive thread, and each handled datagram starts a fresh thread through
' ReceiveNext. ChkPkQ, ChkPw, NAS_NO and the timers are state shared between these threads and the
' rest of the form. The button handlers open a device's web page in a browser or end the program.
Imports System
Imports System.Threading
Imports System.Text
Imports System.Resources
Imports System.Net
Imports System.Net.Sockets
Imports System.Management
Partial Public Class frm_main
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles exactly one datagram per call; listening continues only where a branch calls
    ''' ReceiveNext, so an exception, or a reply on page 4, 5 or 6, ends it.
    ''' </summary>
    Public Sub ReceiveMessages()
        Try
            Dim rec_data As Byte()
            ' Blocks this thread until a datagram arrives, and RemoteIpEndPoint receives the
            ' sender's address.
            rec_data = Rec_UdpClient.Receive(RemoteIpEndPoint)
            Dim is_new As Boolean
            is_new = False
            ' A datagram equal in content to one of the last 64 received is a duplicate: it is skipped,
            ' and listening goes on.
            If Not ChkPkQ.Cast(Of Byte()).Any(Function(q) q.SequenceEqual(rec_data)) Then
                ChkPkQ.Enqueue(rec_data)
                If ChkPkQ.Count > 64 Then ChkPkQ.Dequeue()
                is_new = True
            Else
                ' The duplicate still falls through below, but is_new stays False, so nothing else
                ' is done with it.
                ReceiveNext()
            End If
            Dim i As Integer
            ' While Timer11 runs, the ChkPw block is lifted, so the datagram is handled.
            If (Timer11.Enabled = True) Then
                ChkPw = False
            End If
            ' With ChkPw True and no Timer11, a new datagram is neither handled nor followed by
            ' ReceiveNext.
            If is_new = True And ChkPw = False Then

                ' Only a datagram the parser accepts (result 1) is handled; after that, fields are
                ' read from rec_hash through AttrMap.
                If (rece_packet_parser(rec_data) = 1) Then
                    ' Once set, ChkPw makes later datagrams be ignored until Timer11 is enabled
                    ' again.
                    If Timer7.Enabled = True Then
                        ChkPw = True
                    End If
                    ' Cleared first, so page 1, which sets no response, leaves 0.
                    attr_response = 0
                    Select Case Page
                        Case 1
                            ' The row is added on the UI thread, as controls must be.
                            Me.Invoke(Sub()
                            discover_hash.Add(NAS_NO, rec_data)
                            ' Pads the 1-based row number to six characters. For NAS_NO 0, "1" has
                            ' length 1, so the loop runs 0 to 4 and adds five spaces. For NAS_NO
                            ' 11, "12" gets four spaces.
                            Dim nas_row_no As String
                            nas_row_no = NAS_NO + 1
                            For i = 0 To (5 - (NAS_NO + 1).ToString.Length)
                                nas_row_no = " " + nas_row_no
                            Next

                            lvwNAS.Items.Add(nas_row_no)

                            ' Column order matters: row number, name, serial only if show_SN, then
                            ' IP. Button_bw_Click relies on this when it takes column 3 or 2 for
                            ' the address.
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(NAS_Name)))
                            If show_SN Then lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(Serial_NO)))
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(IP)))
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(MAC)))
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(Gateway)))
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(Netmask)))
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(Broadcast)))
                            Dim nameservers As String
                            Dim Nameserver_char As Char
                            Dim Nameserver_byte As Byte()
                            ReDim Nameserver_byte(1)
                            Nameserver_byte(0) = 10 '&H0A
                            Nameserver_byte(1) = 0 '&H00
                            ' Builds the line-feed character from its two bytes, used to split the
                            ' DNS list.
                            Nameserver_char = BitConverter.ToChar(Nameserver_byte, 0)
                            Dim split_name_servers() As String
                            split_name_servers = rec_hash(AttrMap(DNSs)).split(Nameserver_char)
                            ' Several servers separated by line feeds are joined with " , ", so
                            ' "a", line feed, "b" becomes "a , b".
                            nameservers = split_name_servers(0)
                            For i = 1 To (split_name_servers.Length - 1)
                                nameservers = nameservers + " , " + split_name_servers(i)
                            Next
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(nameservers)
                            ' An empty device name gives "Old Version"; eth0 and eth1 are shown
                            ' with localized LAN names.
                            If rec_hash(AttrMap(Net_Device)) <> "" Then
                                If rec_hash(AttrMap(Net_Device)) = "eth0" Then
                                    lvwNAS.Items.Item(NAS_NO).SubItems.Add(MyResMgr.GetString("LAN1"))
                                ElseIf rec_hash(AttrMap(Net_Device)) = "eth1" Then
                                    lvwNAS.Items.Item(NAS_NO).SubItems.Add(MyResMgr.GetString("LAN2"))
                                Else
                                    lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(Net_Device)))
                                End If
                            Else
                                lvwNAS.Items.Item(NAS_NO).SubItems.Add("Old Version")

                            End If
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(NAS_Type)).ToString.ToUpper)
                            lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(NAS_Version)))
                            If Show_Manufacturer Then
                                ' An empty manufacturer is shown as a fixed default name in upper
                                ' case.
                                If rec_hash(AttrMap(NAS_Manufacturer)) <> "" Then
                                    lvwNAS.Items.Item(NAS_NO).SubItems.Add(rec_hash(AttrMap(NAS_Manufacturer)).ToString.ToUpper)
                                Else
                                    lvwNAS.Items.Item(NAS_NO).SubItems.Add("CalmeTro".ToUpper)
                                End If
                            End If
                            ' Incremented inside the Invoke, so the next row's index matches its
                            ' position in lvwNAS and its key in discover_hash.
                            NAS_NO = NAS_NO + 1
                            End Sub)
                            rec_data.Initialize()
                            ' Invoke waits for the row to be added, so the next receive starts
                            ' only after NAS_NO has been incremented.
                            ReceiveNext()
                        Case 2
                            attr_response = rec_hash(AttrMap(Response))
                            rec_data.Initialize()
                            ReceiveNext()
                        Case 3
                            attr_response = rec_hash(AttrMap(Response))
                            ' On page 3, listening goes on only while Timer8 runs.
                            If Timer8.Enabled = True Then
                                rec_data.Initialize()
                                ReceiveNext()
                            End If
                        Case 4
                            ' Pages 4 to 6 store the response and stop listening.
                            attr_response = rec_hash(AttrMap(Response))
                        Case 5
                            attr_response = rec_hash(AttrMap(Response))
                        Case 6
                            attr_response = rec_hash(AttrMap(Response))
                        Case 7
                            attr_response = rec_hash(AttrMap(Response))
                            rec_data.Initialize()
                            ReceiveNext()
                        Case 8
                            attr_response = rec_hash(AttrMap(Response))
                            rec_data.Initialize()
                            ReceiveNext()
                    End Select
                Else
                    rec_data.Initialize()
                    ReceiveNext()
                End If 'rece_packet_parser(rec_data) = 1
            End If
        Catch e As Exception
            ' The error goes only to the console, and receiving stops because ReceiveNext is not
            ' called.
            Console.WriteLine(e.Message)
        End Try
    End Sub
    Public Sub ReceiveNext()
        ' Each datagram gets its own new thread, and ThreadReceive keeps only the latest one.
        ThreadReceive = New Thread(AddressOf ReceiveMessages)
        ThreadReceive.Start()


    End Sub

    Public Sub packet_rec()
        ' Binds the listening port before the first receive, and ReceiveMessages relies on it.
        Rec_UdpClient = New UdpClient(ListenPort)
        ThreadReceive = New Thread(AddressOf ReceiveMessages)
        ThreadReceive.Start()
    End Sub
    Private Sub Button_ie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ie.Click
        ' Opens whatever address has been typed into IPBox.
        StartBrowser(IPBox.Text)
    End Sub

    ' The discovery step's StartBrowser opens the page of the device selected in the list.
    Private Sub Button_bw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_bw.Click
        StartBrowser(lvwNAS.Items(Check_Select_NAS()).SubItems(IIf(show_SN, 3, 2)).Text)
    End Sub

    Private Sub Button_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_End.Click
        ' A receive thread may still be waiting, so the whole program is ended.
        End
    End Sub

    ' Opens the device's web page at this address in the browser and ends the program.
    Private Sub StartBrowser(ByVal strIP As String)
        Try
            Dim myProcess As System.Diagnostics.Process = New System.Diagnostics.Process
            myProcess.StartInfo.FileName = "Iexplore"
            If httpenable = 1 Then ' http://
                myProcess.StartInfo.Arguments = """http://" & Replace(strIP, """", "") & ":" & httport & "/"""
            Else  'https://
                myProcess.StartInfo.Arguments = """https://" & Replace(strIP, """", "") & ":" & httpsport & "/"""
            End If
            myProcess.StartInfo.CreateNoWindow = True
            myProcess.Start()

            End


        Catch ex As Exception
            ' If the launch fails, End is skipped, and the program keeps running after this
            ' localized message.
            MessageBox.Show(MyResMgr.GetString("UnableLink"))
        End Try
    End Sub
End Class
