' A setup wizard's main window: a borderless form whose top corners are rounded by a custom
' region, with a drop shadow on Windows XP or later, and one page at a time hosted in Panel1,
' starting with the Welcome page. Shared fields hold the choices, user details and statuses that
' the pages share. Timers drive opacity fades: Timer1 and Timer6 fade in, Timer5 fades out and
' hides the window behind the tray icon, and Timer2 fades out and ends the application. CurrentTab
' decides the balloon text and which buttons are shown, and Panel1_ControlAdded reads it whenever
' a page is added, so its value must be set before the page goes into the panel. DoExit and
' DoMessage open an ExitScreen as either a yes/no confirmation or a one-button notice.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient
Imports System.ServiceProcess

Imports System.Drawing.Imaging
Imports System.Drawing.SystemIcons
Imports System.Drawing.Icon

Imports System.IO.Path
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO.Directory

Public Class MainForm

    Public Shared TheForm As MainForm

    ' main window constants
    Private Const CS_DBLCLKS As Integer = &H8
    Private Const CS_SAVEBITS As Integer = &H800
    '
    ' Shadow constant
    ' ---------------
    Private Const CS_DROPSHADOW As Integer = &H20000

    ' popup window constants
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_BORDER As Integer = &H800000
    Private Const WS_CLIPSIBLINGS As Integer = &H4000000
    Private Const WS_EX_TOOLWINDOW As Int32 = 128
    Private Const WS_EX_TOPMOST As Int32 = 8

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Shared OfflineDirectory As String = "Skipped"
    Public Shared IEToolbar As String = "Skipped"
    Public Shared FFToolbar As String = "Skipped"
    Public Shared YWidget As String = "Skipped"
    Public Shared Helper As String = "Install"

    ''' <summary>
    ''' Download locations for the two setup packages and for the zipped database file.
    ''' </summary>
    Public Shared HelperURL As String = "http://download.example/HelperInstaller/1.0/HotspotHelperSetup.exe"
    Public Shared FinderURL As String = "http://download.example/HelperInstaller/1.0/HotspotFinderSetup.exe"
    Public Shared CountryURL As String = "http://download.example/finder/1/1/finderdb.zip"
    'Support for dragging form
    Public Shared mouseDownLoc As New Point()
    Public Shared FirfoxInstalled As Boolean = False
    Public Shared YahooWidgetInstalled As Boolean = False
    Public Shared UserFullName As String = ""
    Public Shared ReportingEnabled As Boolean = False
    Public Shared PelnoMexMember As String = ""
    Public Shared PelnoMexID As String = ""
    Public Shared PelnoMexPassword As String = ""
    Public Shared PelnoMexEmail As String = ""
    Public Shared HelperAcive As String = "0"
    Public Shared NewsWire As String = "0"
    Public Shared NewsBullet As Boolean = True
    Public Shared NewsOffer As Boolean = False
    Public Shared UserFirstName As String = ""
    Public Shared UserLastName As String = ""
    Public Shared CurrentTab As String = ""
    Public Shared SelectedCountry As String = ""
    ''' <summary>
    ''' Built once, when the class is first used, from the Program Files folder that the running
    ''' process reports.
    ''' </summary>
    Public Shared InstallerLocation As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\Installer"
    Public Shared WithEvents Timer3 As System.Windows.Forms.Timer
    Public Shared WithEvents Timer4 As System.Windows.Forms.Timer

    ''' <summary>
    ''' Windows Forms reads CreateParams when it creates the window handle, so the shadow class
    ''' style must be added here to take effect. OR keeps every class style the base class already
    ''' set.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim param As CreateParams = MyBase.CreateParams

            If DropShadowSupported Then
                param.ClassStyle = param.ClassStyle Or MainForm.CS_DROPSHADOW
            End If

            Return param
        End Get
    End Property

    Public Shared ReadOnly Property DropShadowSupported() As Boolean
        Get
            ' DropShadowSupported returns true if the windows is XP or above.
            Return IsWindowsXPOrAbove
        End Get
    End Property
    ''' <summary>
    ''' Windows XP is NT version 5.1. Windows 2000 reports 5.0, so CompareTo returns a negative
    ''' number and the result is False. Any platform that is not Win32NT returns False before the
    ''' version is checked.
    ''' </summary>
    Public Shared ReadOnly Property IsWindowsXPOrAbove() As Boolean
        Get
            Dim os As OperatingSystem = Environment.OSVersion

            If os.Platform <> PlatformID.Win32NT OrElse (os.Version.CompareTo(New Version(5, 1, 0, 0)) < 0) Then
                Return False
            End If
            Return True
        End Get
    End Property


    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Executes when the form loads
        'Defining the CUSTOM shape of the form

        theForms.MainForm = Me
        ' The path begins with an arc through the top-left 13x14 box from 180 to 270 degrees and
        ' runs along the top edge. It then arcs through an 18x20 box at the top right and goes
        ' straight down the right edge and along the bottom. CloseFigure joins it back up the left
        ' edge, so only the top corners are rounded. The region is built from the size at load
        ' time, so it fits only that size.
        Dim myPath As New Drawing2D.GraphicsPath()
        myPath.StartFigure()

        ' start top left with a round corner
        myPath.AddArc(New Rectangle(0, 0, 13, 14), 180, 90)

        ' line to top right
        myPath.AddLine(1, 0, Me.Width - 1, 0)

        ' arc to bottom right
        myPath.AddArc(New Rectangle(Me.Width - 18, 0, 18, 20), -90, 90)

        ' line to bottom left 
        myPath.AddLine(Me.Width, 0, Me.Width, Me.Height)
        myPath.AddLine(Me.Width, Me.Height, 0, Me.Height)
        myPath.CloseFigure()

        ' set the region of the form to the path.
        Me.Region = New Region(myPath)
        Me.BackColor = Color.FromArgb(227, 239, 255)


        ' Clearing before adding keeps exactly one page in the panel. If the Welcome page fails to
        ' load, the exception is dropped and the form stays open with an empty panel.
        Try
            'First Screen
            Panel1.Controls.Clear()
            Panel1.Controls.Add(Welcome.GetInstance())
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try



    End Sub

    Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'Executes when the form closes
    End Sub

    ''' <summary>
    ''' Sends the window to the tray instead of closing it. The tray icon appears at once and Timer5
    ''' fades the form out and hides it. The balloon stays for 10000 ms, and its text depends on
    ''' whether the Install page is the current one.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            'ALWAYS ALLOW TO MINIMIZE
            NotifyIcon1.Visible = True
            Timer5.Enabled = True

            If CurrentTab = "Install" Then
                NotifyIcon1.ShowBalloon(HansBlomme.Windows.Forms.NotifyIcon.EBalloonIcon.Info, "Installing PelnoMex Helper in the background..." & vbCr & vbCr & "You can continue your work while PelnoMex Helper is downloading and installing components.", "PelnoMex Hotspot Helper", 10000)
            Else
                NotifyIcon1.ShowBalloon(HansBlomme.Windows.Forms.NotifyIcon.EBalloonIcon.Info, "Awaiting your input to complete the PelnoMex Hotspot Helper setup.", "PelnoMex Hotspot Helper", 10000)
            End If

            Me.Refresh()

        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opacity is set to 0 before Show so the window does not flash at the faint level Timer5 left
    ''' it at. Timer6 then fades it in.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        Try
            NotifyIcon1.Visible = False
            Me.Opacity = 0
            Me.Show()
            Timer6.Enabled = True
            theForms.MainForm.Refresh()
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Close
        DoExit()
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so Timer1 restarts each time. When the
    ''' form is already opaque it stops again on the next tick.
    ''' </summary>
    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'Raised when form is shown on the screen
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick adds 0.1, so a fade from 0 takes about ten ticks to reach full opacity.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            'fade in Form
            'When form opacity is equal to 1 then disable timer
            Me.Opacity = Me.Opacity + 0.1
            If Me.Opacity = 1 Then
                Timer1.Enabled = False
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub
    Private Sub Timer6_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        Try
            'fade in Form
            'When form opacity is equal to 1 then disable timer
            Me.Opacity = Me.Opacity + 0.1
            If Me.Opacity = 1 Then
                Timer6.Enabled = False
            End If
        Catch ex As Exception
            ex = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Each tick removes 0.05. Starting from 1, the value drops below 0.1 after about 19 ticks, and
    ''' at that point the window hides while still slightly visible.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        Try
            'fade out Form
            'When form opacity is less than .1 then disable timer and hide the form
            Me.Opacity = Me.Opacity - 0.05
            If Me.Opacity < 0.1 Then
                Timer5.Enabled = False
                Me.Hide()
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same fade as Timer5, but ends the application instead of hiding. ExitThread stops
    ''' this thread's message loop, and Exit closes every other form as well.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try
            'fade out Form
            'When form opacity is less than .1 then disable timer and shutdown software
            Me.Opacity = Me.Opacity - 0.05
            If Me.Opacity < 0.1 Then
                Timer2.Enabled = False
                System.Windows.Forms.Application.ExitThread()
                System.Windows.Forms.Application.Exit()
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Records where the left button grabbed the form, in client coordinates. MainForm_MouseMove
    ''' depends on this point. It is a shared field, so every MainForm instance uses the same one.
    ''' </summary>
    Private Sub MainForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                mouseDownLoc.X = e.X
                mouseDownLoc.Y = e.Y
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Moves the form by the cursor's offset from the grab point, so that point stays under the
    ''' cursor. Example: grabbed at (40,10), the cursor now at (45,12) moves the form 5 right and 2
    ''' down.
    ''' </summary>
    Private Sub MainForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Try
            If e.Button = MouseButtons.Left Then
                Me.Left = Me.Left + (e.X - mouseDownLoc.X)
                Me.Top = Me.Top + (e.Y - mouseDownLoc.Y)
            End If
        Catch ex As Exception
            ex = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs for every page added to Panel1. On the Install page, Button1 takes Button2's place and
    ''' Button2 is hidden. The Finish page first passes through the Else branch, which makes both
    ''' buttons visible, and is then handled by the second check, which hides both and keeps the
    ''' window on top.
    ''' </summary>
    Private Sub Panel1_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Panel1.ControlAdded
        Try
            If CurrentTab = "Install" Then
                Me.Button1.Location = Me.Button2.Location
                Me.Button2.Visible = False
            Else
                Me.Button1.Visible = True
                Me.Button2.Visible = True
            End If

            If CurrentTab = "Finish" Then
                Me.Button2.Visible = False
                Me.Button1.Visible = False
                Me.Panel1.Refresh()
                Me.TopMost = True
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new ExitScreen on each call and shows it without blocking the caller. Buttons 1
    ''' and 2 are shown and Button3 is hidden, which gives the two-choice confirmation layout. Any
    ''' failure is dropped silently.
    ''' </summary>
    Public Shared Sub DoExit()
        Try
            Dim exit_screen As ExitScreen = New ExitScreen
            exit_screen.Label3.Text = "Are you sure you want to exit the PelnoMex Helper setup?"
            exit_screen.Button1.Visible = True
            exit_screen.Button2.Visible = True
            exit_screen.Button3.Visible = False
            exit_screen.Show()
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same screen as DoExit, but only Button3 is shown, which turns it into a notice that
    ''' shows the given message.
    ''' </summary>
    Public Shared Sub DoMessage(ByVal message As String)
        Try
            Dim exit_screen As ExitScreen = New ExitScreen
            exit_screen.Label3.Text = message
            exit_screen.Button1.Visible = False
            exit_screen.Button2.Visible = False
            exit_screen.Button3.Visible = True
            exit_screen.Show()
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub


#Region "ButtonDesigns"
    ''' <summary>
    ''' Button1 uses ImageList1 images 0 (normal), 1 (pressed) and 2 (hover). Button2 uses images 3,
    ''' 4 and 5 for the same states, so changing the image list order changes how both buttons look.
    ''' </summary>
    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        Try
            Button1.BackgroundImage = ImageList1.Images.Item(2)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        Try
            Button1.BackgroundImage = ImageList1.Images.Item(0)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub

    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        Try
            Button1.BackgroundImage = ImageList1.Images.Item(1)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub


    Private Sub Button2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseEnter
        Try
            Button2.BackgroundImage = ImageList1.Images.Item(5)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub

    Private Sub Button2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseLeave
        Try
            Button2.BackgroundImage = ImageList1.Images.Item(3)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub

    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        Try
            Button2.BackgroundImage = ImageList1.Images.Item(4)
        Catch ex As Exception
            ex = Nothing
            Exit Sub
        End Try
    End Sub
#End Region
End Class

''' <summary>
''' Shared slots that let other code reach the main window and certain pages without passing
''' instances around. MainForm is filled in by MainForm_Load.
''' </summary>
Public Class theForms
    Public Shared MainForm As MainForm
    Public Shared ExitScreen As Form
    Public Shared Agreement As Panel
    Public Shared Welcome As Panel
End Class
