Imports System.IO
Imports System.Net

''' <summary>
''' FTP client for the device's folder, through the framework's FtpWebRequest.
''' </summary>
Public Class clsFTP
    Private Host, User, Password As String

    Public Sub New(ByVal Host As String, ByVal User As String, ByVal Password As String)
        Me.Host = Host
        Me.User = User
        Me.Password = Password
    End Sub

    Private Function Request(ByVal FileName As String, ByVal Method As String) As FtpWebRequest
        Dim req As FtpWebRequest = CType(WebRequest.Create("ftp://" & Host & "/" & FileName), FtpWebRequest)
        req.Method = Method
        req.Credentials = New NetworkCredential(User, Password)
        ' Binary mode sends bytes unchanged, with no line-ending conversion, so the stored file
        ' matches the local one.
        req.UseBinary = True
        req.UsePassive = True
        Return req
    End Function

    ' Sends one local file into the device's folder under its own name.
    Public Sub Upload(ByVal LocalFile As String)
        ' Only the name part of LocalFile goes to the server: "C:\work\setup.cfg" is stored as
        ' "setup.cfg".
        Dim req As FtpWebRequest = Request(Path.GetFileName(LocalFile), WebRequestMethods.Ftp.UploadFile)
        Dim data() As Byte = File.ReadAllBytes(LocalFile)
        Using stream As Stream = req.GetRequestStream()
            stream.Write(data, 0, data.Length)
        End Using
        ' The server's verdict arrives only with the response; an error reply surfaces here as a
        ' WebException, so Upload returning means the transfer was accepted.
        req.GetResponse().Close()
    End Sub

    ' Names of the entries in the device's folder.
    Public Function GetDirList() As DirList
        Dim list As New DirList
        Using reader As New StreamReader(Request("", WebRequestMethods.Ftp.ListDirectory).GetResponse().GetResponseStream())
            Dim line As String = reader.ReadLine()
            Do While line IsNot Nothing
                ' Blank lines are skipped, and GetFileName drops any folder prefix the server puts
                ' before a name, so "pub/a.txt" is added as "a.txt".
                If line <> "" Then list.Add(New DirFile(Path.GetFileName(line)))
                line = reader.ReadLine()
            Loop
        End Using
        Return list
    End Function
End Class
