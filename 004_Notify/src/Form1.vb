Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ShowInTaskbar = False 'Remove from taskbar

    End Sub

#Region "My Code"

    'The top of the visible portion of the screen. Used as the starting point
    Private topScreen As Integer

    'Bottom + height = Bottom of screen.
    Private bottomScreen As Integer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim gP As New System.Drawing.Drawing2D.GraphicsPath

        'Start drawing significant figure (Top left corner, going clockwise from top)
        gP.StartFigure()

        'Draw arc, starting at 180 degrees. The '90' just emans to sweep through the next 90 degrees
        gP.AddArc(New Rectangle(0, 0, 16, 16), 180, 90)

        'Draw Lines for 3 sides
        gP.AddLine(22, 0, Me.Width - 10, 0)
        gP.AddArc(New Rectangle(Me.Width - 21, 0, 21, 21), -90, 90)

        gP.AddLine(Me.Width, 24, Me.Width, Me.Height - 13)
        gP.AddArc(New Rectangle(Me.Width - 0, Me.Height - 1, 1, 1), 0, 90)

        gP.AddLine(Me.Width - 28, Me.Height, 28, Me.Height)
        gP.AddArc(New Rectangle(0, Me.Height - 1, 1, 1), 90, 90)

        'Close figure, completing the last line and corner.
        gP.CloseFigure()
        'apply shape to form
        Me.Region = New Region(gP)

        'Backcolour is used as a tranparency key, making that color transparent.
        Me.BackColor = Color.FromArgb(227, 239, 255)
        ' Starting at zero opacity keeps the form from flashing before it fades in.
        Me.Opacity = 0
        Me.TransparencyKey = Me.BackColor 'Turn Backcolor to transparent


        Me.TopMost = False
        Me.FormBorderStyle = FormBorderStyle.None

        topScreen = 0
        bottomScreen = topScreen + Me.Height

        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - (Me.Width + 3)
        Me.Top = Screen.PrimaryScreen.WorkingArea.Bottom

        tmrUp.Enabled = True

    End Sub

    Private Sub tmrUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUp.Tick

        Me.Opacity = Me.Opacity + 0.03

        Me.Top = Me.Top - 5

        ' The form is 124 pixels tall, so at 5 pixels per tick it is fully up after about 25
        ' ticks, when opacity has only reached 0.75. Opacity is set to 1 here for that reason.
        If Me.Top <= Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height Then
            Me.Opacity = 1
            tmrUp.Enabled = False
            tmrWait.Enabled = True
        End If

    End Sub

    Private Sub tmrDown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDown.Tick

        Me.Opacity = Me.Opacity - 0.02

        Me.Top = Me.Top + 5

        ' From the raised position it travels 124 + 35 = 159 pixels, about 32 ticks, fading by
        ' 0.64 on the way. Opacity is set to 0 here for the rest.
        If Me.Top >= Screen.PrimaryScreen.WorkingArea.Bottom + 35 Then
            Me.Opacity = 0
            tmrDown.Enabled = False
            Application.ExitThread()
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' This tick fires once, so the popup stays fully shown for 6.7 seconds.
    ''' </summary>
    Private Sub tmrWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWait.Tick

        tmrWait.Enabled = False
        tmrDown.Enabled = True

    End Sub

#End Region

End Class
