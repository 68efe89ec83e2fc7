' Finish page of the PelnoMex uninstaller. When Button1 is clicked, it can send the user's
' feedback text and install details to a web endpoint, then offer a restart and close the
' application. The click handler reads the registry and fills the userNameV, userversion and
' userData fields, and SendMail then reads userversion from those same fields. GetInstance hands
' out one shared panel, so these fields and the text boxes keep their values between uses.
Imports System.Net
Imports System.IO
Imports System.Web

Public Class Finish
    Inherits System.Windows.Forms.UserControl
    Public Sub New()
        ' NOTE: The call to InitializeComponent() is required for Windows Forms.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Created on the first GetInstance call and reused on every later call.
    ''' </summary>
    Private Shared panelInstance As Finish

    Private PelnoMexKey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Stays empty when the registry key is absent or unreadable, so the sent message then carries
    ''' only the feedback text and the dashed separator.
    ''' </summary>
    Private userData As String = ""
    Private userNameV As String = ""
    Private userversion As String = ""

    Public Shared Function GetInstance() As Finish
        If panelInstance Is Nothing Then
            panelInstance = New Finish()
        End If
        Return panelInstance
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Feedback is sent only when the first box has non-blank text. In that case an email
        ' address must be given and must pass isValidEmail; otherwise the handler exits early,
        ' skipping the restart prompt and the application exit.
        If (TextBox1.Text.Trim <> "") Then
            If (TextBox2.Text.Trim = "") Then
                MsgBox("Please enter your email address")
                TextBox2.Focus()
                Exit Sub

            Else
                If (Not isValidEmail(TextBox2.Text.Trim)) Then
                    MsgBox("Please enter a valid email address")
                    TextBox2.Focus()
                    Exit Sub
                End If
            End If
            Try
                ' Opened read-only under HKLM. A missing key returns Nothing, so the name and
                ' version stay empty.
                PelnoMexKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex", False)
                If Not PelnoMexKey Is Nothing Then
                    userNameV = PelnoMexKey.GetValue("username", "")
                    userversion = PelnoMexKey.GetValue("Version", "")
                    userData = "User Name: " & userNameV & Environment.NewLine _
                    & "Installer Version: " & userversion & Environment.NewLine _
                    & "Helper Version: " & Form1.HelperVersion & Environment.NewLine _
                    & "Finder Version: " & Form1.FinderVersion & Environment.NewLine _
                    & "Service Version: " & Form1.ServiceVersion & Environment.NewLine _
                    & "IE Toolbar Version: " & Form1.IEVersion & Environment.NewLine _
                    & "FF Toolbar Version: " & Form1.FFVersion & Environment.NewLine _
                    & "OS: " & Environment.OSVersion.ToString & Environment.NewLine _
                    & ".NET Ver: " & Environment.Version.ToString
                    PelnoMexKey.Close()
                End If
            Catch ex As Exception
                ex = Nothing
            End Try

            ' The typed email becomes the sender. The registry user name, or "Unknown" if that is
            ' empty, is used only when no email was typed.
            If (TextBox2.Text.Trim = "") Then
                If (userNameV = "") Then
                    userNameV = "Unknown"
                End If
            Else
                userNameV = TextBox2.Text.Trim
            End If
            Try
                SendMail(HttpUtility.UrlEncode(TextBox1.Text & Environment.NewLine _
                                               & Environment.NewLine _
                                               & "-------------------------------------------------------" & Environment.NewLine _
                                               & userData), HttpUtility.UrlEncode(userNameV))
            Catch ex As Exception
                ex = Nothing
            End Try

        End If
        ' Reached whether or not feedback was sent.
        If (Form1.Uninstall_Helper) Then
            Dim r As MsgBoxResult
            r = MsgBox("To finish removal of PelnoMex software, a restart is required." & ControlChars.CrLf & ControlChars.CrLf _
                       & "Exit all programs and restart now?", MsgBoxStyle.YesNo, "PelnoMex Software Uninstaller")
            If (r = vbYes) Then
                Dim objWMIService As Object
                Dim colOperatingSystems As Object
                Dim objOperatingSystem As Object
                ' The moniker asks for the Shutdown privilege, which Reboot on
                ' Win32_OperatingSystem needs.
                objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate,(ShutDown)}")
                colOperatingSystems = objWMIService.InstancesOf("Win32_OperatingSystem")
                For Each objOperatingSystem In colOperatingSystems
                    objOperatingSystem.Reboot()
                Next
            End If
        End If

        ' The application ends after every click that gets this far, whatever answer was given to
        ' the restart prompt.
        Application.ExitThread()
        Application.Exit()
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        ' Image 5 shows while the pointer hovers over the button, and image 4 is put back on
        ' leave.
        Button1.BackgroundImage = Me.ImageList1.Images(5)
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        Button1.BackgroundImage = Me.ImageList1.Images(4)
    End Sub

    Private Sub Finish_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Marks Finish as Form1's current tab and puts the cursor in the email box.
        Form1.CurrentTab = "Finish"
        Me.Parent.Refresh()
        TextBox2.Focus()
    End Sub
    Protected Function SendMail(ByVal message As String, ByVal from As String) As String
        Dim responseData As String

        ' The caller URL-encodes message and from, while the version is appended exactly as read
        ' from the registry.
        Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create("http://feedback.example:82/cgi-bin/installeremail.cgi?from=" & from & "&version=" & userversion & "&body=" & message)
        Dim myHttpWebResponse As HttpWebResponse = myHttpWebRequest.GetResponse()
        Dim receiveStream As Stream = myHttpWebResponse.GetResponseStream()
        Dim readStream As New StreamReader(receiveStream)
        ' The response body is read but not used. The function returns "1" whenever the request
        ' succeeds, and a network error propagates to the click handler, which swallows it.
        responseData = readStream.ReadToEnd()
        readStream.Close()
        myHttpWebResponse.Close()

        Return "1"
    End Function

    Public Function isValidEmail(ByVal address As String) As Boolean
        If System.Text.RegularExpressions.Regex.IsMatch(address, "^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$") Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
