Imports Microsoft.Win32
Imports System.IO
Imports System.Web.Mail
Imports System.ServiceProcess
Imports System.Diagnostics
Public Class Options
    Inherits System.Windows.Forms.UserControl
    Dim RootLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\PelnoMex"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Shared panelInstance As Options
    ''' <summary>
    ''' Y position of the next component checkbox; each one is 18 high with a 21 step.
    ''' </summary>
    Dim positionTop As Integer = 101
    Dim IE_R As String = "off"
    Dim FF_R As String = "off"

    ''' <summary>
    ''' One shared instance lets Button4_Click remove the same control that the parent holds.
    ''' </summary>
    Public Shared Function GetInstance() As Options
        If panelInstance Is Nothing Then
            panelInstance = New Options()
        End If
        Return panelInstance
    End Function
    Public WithEvents JiService_t As New System.Windows.Forms.CheckBox()
    Public WithEvents Finder_t As New System.Windows.Forms.CheckBox()
    Public WithEvents Helper_t As New System.Windows.Forms.CheckBox()
    Public WithEvents IE_t As New System.Windows.Forms.CheckBox()
    Public WithEvents FF_t As New System.Windows.Forms.CheckBox()
    Dim Finder, Helper, HelperV, IE, FF, JiService As RegistryKey

    Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Finder = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Finder", False)
            If Not Finder Is Nothing Then
                Dim FinderV As String
                FinderV = CType(Finder.GetValue("Version", ""), String)
                Form1.FinderVersion = FinderV
                Finder.Close()
                Finder_t.FlatStyle = Windows.Forms.FlatStyle.Flat
                Finder_t.Text = "PelnoMex Wi-Fi Hotspot Finder " + FinderV
                    Finder_t.BackColor = Color.Transparent
                    Finder_t.Location = New Point(190, positionTop)
                    Finder_t.Size = New System.Drawing.Size(326, 18)
                    Me.Controls.Add(Finder_t)
                    positionTop = positionTop + 21
            End If
        Catch ex As Exception
        End Try

        Try
            Helper = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Hotspot Helper", False)
            HelperV = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\PelnoMex Hotspot Helper", False)
            ' The key checked here and the key the version is read from differ. The checkbox
            ' appears only when both keys exist and the version is non-empty, because a missing
            ' HelperV key throws into the empty Catch.
            If Not Helper Is Nothing Then
                Dim HelperS As String
                Helper.Close()
                HelperS = CType(HelperV.GetValue("Version", ""), String)
                HelperV.Close()
                Form1.HelperVersion = HelperS
                If HelperS.Length > 0 Then
                    Helper_t.FlatStyle = Windows.Forms.FlatStyle.Flat
                    Helper_t.Text = "PelnoMex Hotspot Helper " + HelperS
                    Helper_t.BackColor = Color.Transparent
                    Helper_t.Location = New Point(190, positionTop)
                    Helper_t.Size = New System.Drawing.Size(326, 18)
                    Me.Controls.Add(Helper_t)
                    positionTop = positionTop + 21
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            JiService = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\Windows Service", False)
            Dim JiServiceS As String
            ' GetValue runs before the null check, so a missing key leaves through the Catch.
            ' Form1.ServiceVersion is then not set and no checkbox is shown.
            JiServiceS = CType(JiService.GetValue("Version", ""), String)
            Form1.ServiceVersion = JiServiceS
            If Not JiService Is Nothing Then
                JiService.Close()
                    JiService_t.FlatStyle = Windows.Forms.FlatStyle.Flat
                    JiService_t.Text = "PelnoMex Wi-Fi Windows Service " + JiServiceS
                    JiService_t.BackColor = Color.Transparent
                    JiService_t.Location = New Point(190, positionTop)
                    JiService_t.Size = New System.Drawing.Size(326, 18)
                    Me.Controls.Add(JiService_t)
                    positionTop = positionTop + 21
            End If
        Catch ex As Exception
        End Try

        Try
            IE = Registry.LocalMachine.OpenSubKey("SOFTWARE\PelnoMex\IE Toolbar", False)
            Dim IEv As String
            ' As with the service, a missing key ends this block in the Catch before
            ' Form1.IEVersion is set.
            IEv = CType(IE.GetValue("Version", ""), String)
            Form1.IEVersion = IEv
            If Not IE Is Nothing Then
                IE.Close()
                    IE_t.FlatStyle = Windows.Forms.FlatStyle.Flat
                    IE_t.Text = "PelnoMex Toolbar for Internet Explorer " + IEv
                    IE_t.BackColor = Color.Transparent
                    IE_t.Location = New Point(190, positionTop)
                    IE_t.Size = New System.Drawing.Size(326, 18)
                    Me.Controls.Add(IE_t)
                    positionTop = positionTop + 21
            End If
        Catch ex As Exception
        End Try

        Try
            FF = Registry.LocalMachine.OpenSubKey("Software\PelnoMex\Firefox Toolbar", False)
            If Not FF Is Nothing Then
                Dim FFv As String
                FFv = CType(FF.GetValue("Version", ""), String)
                Form1.FFVersion = FFv
                FF.Close()
                    FF_t.FlatStyle = Windows.Forms.FlatStyle.Flat
                    FF_t.Text = "PelnoMex Toolbar for Firefox " + FFv
                    FF_t.BackColor = Color.Transparent
                    FF_t.Location = New Point(190, positionTop)
                    FF_t.Size = New System.Drawing.Size(326, 18)
                    Me.Controls.Add(FF_t)
                    positionTop = positionTop + 21
            End If
        Catch ex As Exception
        End Try

        ' positionTop starts at 101 and each listed component adds 21, so it is still 101 only
        ' when no checkbox was added. For example, three components leave it at 164.
        If positionTop = 101 Then
            MsgBox("Sorry, no PelnoMex Components were found that can be uninstalled", MsgBoxStyle.Information, "PelnoMex Software Uninstaller")
            Try
                ' With nothing left to remove, the uninstaller deletes its own program file and
                ' the per-user Start Menu folder. It exits whether or not the deletion throws.
                System.IO.File.Delete(RootLocation + "\ValdeRel.exe")
                System.IO.Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) + "\Programs\PelnoMex Hotspot Helper", True)
                Application.ExitThread()
                Application.Exit()
            Catch ex As Exception
                ex = Nothing
                Application.ExitThread()
                Application.Exit()
            End Try
            Application.ExitThread()
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Removing the service takes the toolbars with it, so ticking it also ticks them. Unticking it
    ''' clears only the toolbars that were ticked here and not by the user.
    ''' </summary>
    Private Sub JiService_t_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles JiService_t.CheckedChanged
        Dim message As String
        If JiService_t.CheckState = CheckState.Checked Then
            Dim isToolbarListed As Integer = 0
            ' IE and FF stay non-Nothing after Close, so this test still means the key was found
            ' at load time. The "off" flag means the user has not ticked this toolbar by clicking
            ' it.
            If IE_t.CheckState = CheckState.Unchecked And Not IE Is Nothing And IE_R = "off" Then
                IE_t.CheckState = CheckState.Checked
                message += vbCr + "- PelnoMex Toolbar for Internet Explorer"
                isToolbarListed = 1
            End If
            If FF_t.CheckState = CheckState.Unchecked And Not FF Is Nothing And FF_R = "off" Then
                FF_t.CheckState = CheckState.Checked
                message += vbCr + "- PelnoMex Toolbar for Firefox"
                isToolbarListed = 1
            End If
            If isToolbarListed = 1 Then
                MsgBox("The folowing plug-in(s) needs the PelnoMex Windows Service to operate." + vbCr + "The following will be uninstalled if you uninstall the PelnoMex Windows Service:" + vbCr + message, MsgBoxStyle.Information, "PelnoMex Helper Uninstaller")
            End If
        Else
            If IE_R = "off" Then
                IE_t.CheckState = CheckState.Unchecked
            End If
            If FF_R = "off" Then
                FF_t.CheckState = CheckState.Unchecked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Click fires only for user clicks, not for the CheckState changes made in
    ''' JiService_t_CheckedChanged. FF_R therefore records only the user's choice.
    ''' </summary>
    Private Sub FF_t_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FF_t.Click
        If FF_t.CheckState = CheckState.Checked Then
            FF_R = "on"
        Else
            ' Setting this raises JiService_t_CheckedChanged while FF_R still holds its old value.
            ' That handler unticks any toolbar whose flag is "off", including IE.
            JiService_t.CheckState = CheckState.Unchecked
            FF_R = "off"
        End If
    End Sub

    Private Sub IE_t_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IE_t.Click
        If IE_t.CheckState = CheckState.Checked Then
            IE_R = "on"
        Else
            JiService_t.CheckState = CheckState.Unchecked
            IE_R = "off"
        End If
    End Sub

    Private Sub Button4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.MouseEnter
        ' ImageList1 images 2 and 3 are Button4's normal and hover pictures, and 0 and 1 are
        ' Button5's.
        Button4.BackgroundImage = ImageList1.Images(3)
    End Sub


    Private Sub Button4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.MouseLeave
        Button4.BackgroundImage = ImageList1.Images(2)
    End Sub

    Private Sub Button5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.MouseEnter
        Button5.BackgroundImage = ImageList1.Images(1)
    End Sub

    Private Sub Button5_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.MouseLeave
        Button5.BackgroundImage = ImageList1.Images(0)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Application.ExitThread()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Each ticked component sets its Form1 flag and adds one to Form1.NumberOfItems for the
    ''' progress screen.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Finder_t.CheckState = CheckState.Checked Then
            Form1.Uninstall_Finder = True
            Form1.NumberOfItems = Form1.NumberOfItems + 1
        Else
            Form1.Uninstall_Finder = False
        End If
        If Helper_t.CheckState = CheckState.Checked Then
            Form1.Uninstall_Helper = True
            Form1.NumberOfItems = Form1.NumberOfItems + 1
        Else
            Form1.Uninstall_Helper = False
        End If
        If JiService_t.CheckState = CheckState.Checked Then
            Form1.Uninstall_Service = True
            Form1.NumberOfItems = Form1.NumberOfItems + 1
        Else
            Form1.Uninstall_Service = False
        End If
        If IE_t.CheckState = CheckState.Checked Then
            Form1.Uninstall_IE = True
            Form1.NumberOfItems = Form1.NumberOfItems + 1
        Else
            Form1.Uninstall_IE = False
        End If
        If FF_t.CheckState = CheckState.Checked Then
            Form1.Uninstall_FF = True
            Form1.NumberOfItems = Form1.NumberOfItems + 1
        Else
            Form1.Uninstall_FF = False
        End If
        ' Progress is added before this control is removed, because Me.Parent is Nothing once the
        ' removal is done.
        Me.Parent.Controls.Add(Progress.GetInstance)
        Me.Parent.Controls.Remove(Options.GetInstance)
    End Sub
    ''' <summary>
    ''' Kills every process whose name matches, ignoring case. ProcessName has no ".exe" extension,
    ''' so strProcess must not include one.
    ''' </summary>
    Public Function KillRunningProcess(ByVal strProcess) As Object
        For Each proc As Process In Process.GetProcessesByName(strProcess)
            If UCase(proc.ProcessName) = UCase(strProcess) Then
                proc.Kill()
            End If
        Next
    End Function
End Class
