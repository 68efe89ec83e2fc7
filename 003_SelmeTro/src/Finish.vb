''' <summary>
''' A singleton wizard page closes the installer. On Load it reads the shared MainForm install
''' choices and adds a bold label for each component marked "Install". The labels are stacked
''' downward from positionTop. CheckBox1 is shown only when the helper component is installed.
''' Button1 can launch the installed helper exe, then ends the application.
''' </summary>
Public Class Finish
    'Constructor'
    Public Sub New()
        'This call is required by the Windows Form Designer'
        InitializeComponent()
    End Sub
    Private Shared WithEvents panelInstance As Finish

    ''' <summary>
    ''' Creates the shared form on first call and returns that same instance on every later call.
    ''' </summary>
    Public Shared Function GetInstance() As Finish
        If panelInstance Is Nothing Then
            panelInstance = New Finish
        End If

        Return panelInstance
    End Function

    Public WithEvents JiService_t As New System.Windows.Forms.Label
    Public WithEvents Finder_t As New System.Windows.Forms.Label
    Public WithEvents Helper_t As New System.Windows.Forms.Label
    Public WithEvents IE_t As New System.Windows.Forms.Label
    Public WithEvents FF_t As New System.Windows.Forms.Label
    Public WithEvents FF_t2 As New System.Windows.Forms.Label

    'List of variables'
    Dim positionTop As Integer = 87
    'List of variables end'

    Private Sub Finish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Create Components for needed items'
        If MainForm.Helper = "Install" Then
            Helper_t.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Helper_t.FlatStyle = FlatStyle.Flat
            Helper_t.Text = Chr(187) & "   PelnoMex Hotspot Helper"
            Helper_t.BackColor = Color.Transparent
            Helper_t.Location = New System.Drawing.Point(190, positionTop)
            Helper_t.Size = New System.Drawing.Size(326, 18)
            Me.Controls.Add(Helper_t)
            positionTop = positionTop + 23
            CheckBox1.Visible = True
        Else
            ' Unchecking as well as hiding keeps Button1_Click from launching a helper that was
            ' not chosen.
            CheckBox1.CheckState = CheckState.Unchecked
            CheckBox1.Visible = False
        End If

        If MainForm.OfflineDirectory = "Install" Then
            Finder_t.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Finder_t.FlatStyle = FlatStyle.Flat
            Finder_t.Text = Chr(187) & "   PelnoMex Wi-Fi Hotspot Finder"
            Finder_t.BackColor = Color.Transparent
            Finder_t.Location = New System.Drawing.Point(190, positionTop)
            Finder_t.Size = New System.Drawing.Size(326, 18)
            Me.Controls.Add(Finder_t)
            positionTop = positionTop + 23
        End If

        If MainForm.IEToolbar = "Install" Then
            IE_t.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            IE_t.FlatStyle = FlatStyle.Flat
            IE_t.Text = Chr(187) & "   PelnoMex Toolbar for Internet Explorer"
            IE_t.BackColor = Color.Transparent
            IE_t.Location = New System.Drawing.Point(190, positionTop)
            IE_t.Size = New System.Drawing.Size(326, 18)
            Me.Controls.Add(IE_t)
            positionTop = positionTop + 23
        End If

        ' Both the toolbar choice and a detected Firefox are required. Otherwise no Firefox lines
        ' or restart note appear.
        If MainForm.FFToolbar = "Install" And MainForm.FirfoxInstalled = True Then
            Try
                FF_t.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                FF_t.FlatStyle = FlatStyle.Flat
                FF_t.Text = Chr(187) & "   PelnoMex Toolbar for Firefox"
                FF_t.BackColor = Color.Transparent
                FF_t.Location = New System.Drawing.Point(190, positionTop)
                ' This row is only 12 high and advances positionTop by 13, so the gray note sits
                ' directly beneath it.
                FF_t.Size = New System.Drawing.Size(426, 12)
                Me.Controls.Add(FF_t)
                positionTop = positionTop + 13

                FF_t2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                FF_t2.FlatStyle = FlatStyle.Flat
                FF_t2.Text = "Please quit and restart Firefox to finish the installation."
                FF_t2.BackColor = Color.Transparent
                FF_t2.ForeColor = Color.Gray
                ' Starts at x=204 rather than 190, indenting the note under its heading. The total
                ' advance for the pair is 13+23=36.
                FF_t2.Location = New System.Drawing.Point(204, positionTop)
                FF_t2.Size = New System.Drawing.Size(426, 18)
                Me.Controls.Add(FF_t2)
                positionTop = positionTop + 23
            Catch ex As Exception
                ex = Nothing
            End Try
        End If

        If MainForm.YWidget = "Install" Then
        End If
    End Sub

    ''' <summary>
    ''' Runs for each label that Load adds, recording this page as the current tab in MainForm.
    ''' </summary>
    Private Sub Finish_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        MainForm.CurrentTab = "Finish"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If CheckBox1.CheckState = CheckState.Checked Then
                ' Builds the exe path under the Program Files folder. If the start fails, the
                ' Catch below lets the exit still happen.
                System.Diagnostics.Process.Start(Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\PelnoMex\Hotspot Helper\PelnoMexHotspotHelper.exe")
            End If
        Catch ex As Exception
            ex = Nothing
        End Try
        ' Ending the message loop on this thread and then the application closes the installer
        ' whether or not the helper started.
        System.Windows.Forms.Application.ExitThread()
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        ' Paired with MouseLeave so the button image is restored when the pointer leaves.
        Button1.BackgroundImage = ImageList1.Images(8) 'hover
    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave
        Button1.BackgroundImage = ImageList1.Images(7) 'normal
    End Sub
End Class
