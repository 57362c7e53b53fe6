' Shows a timed welcome screen. On load it sets the thread's UI culture from the setup_wizard
' localization setting, fills in the picture and the localized title and button text, and picks a
' button skin by manufacturer. Timer ticks and the button both close whichever form is active at
' that moment.
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports System.Threading

Public Class frm_welcome

    ''' <summary>
    ''' The program's own folder, and the image paths below resolve against it.
    ''' </summary>
    Dim path As String = AppDomain.CurrentDomain.BaseDirectory
    Dim MyResMgr As New Resources.ResourceManager("SetupWizard.LocStrings", GetType(frm_welcome).Module.Assembly)
    Dim time_count As Integer = 0

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Each tick adds 20, so the close happens on the fourth tick (20, 40, 60, 80). If
            ' closing throws, the error is dropped and later ticks try again.
            time_count = time_count + 20
            If time_count > 60 Then
                Form.ActiveForm.Close()
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Form.ActiveForm.Close()
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form.ActiveForm.Close()
    End Sub

    Private Sub frm_welcome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
        ' This is set before the GetString calls below because the resource manager looks strings
        ' up in the current UI culture.
        Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(setup_wizard.strLocalization)
        Me.PictureBox1.Image = Image.FromFile(path & "/Resource/bg.welcome.png")
        Me.Text = MyResMgr.GetString("Welcome")
        Me.Button1.Text = MyResMgr.GetString("START")
        ' One manufacturer value gets dark button text and the alternate image; every other value
        ' gets the standard image.
        If setup_wizard.strManufacturer = "MeldeDex" Then
            Me.Button1.ForeColor = Color.FromArgb(68, 67, 67)
            Me.Button1.BackgroundImage = Image.FromFile(path & "/Resource/btn.w.png")
        Else
            Me.Button1.BackgroundImage = Image.FromFile(path & "/Resource/btn.png")
        End If

    End Sub

End Class
