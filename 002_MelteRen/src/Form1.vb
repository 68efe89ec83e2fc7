''' <summary>
''' The uninstaller's window. It holds one 600x334 page at a time, beginning with Options, and the
''' versions and choices that the pages share.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared HelperVersion As String = ""
    Public Shared FinderVersion As String = ""
    Public Shared ServiceVersion As String = ""
    Public Shared IEVersion As String = ""
    Public Shared FFVersion As String = ""
    Public Shared Uninstall_Finder As Boolean = False
    Public Shared Uninstall_Helper As Boolean = False
    Public Shared Uninstall_Service As Boolean = False
    Public Shared Uninstall_IE As Boolean = False
    Public Shared Uninstall_FF As Boolean = False
    ''' <summary>How many components were chosen; each weighs 25 on the progress bar.</summary>
    Public Shared NumberOfItems As Integer = 0
    Public Shared CurrentTab As String = ""

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'First Screen
        Panel1.Controls.Clear()
        Panel1.Controls.Add(Options.GetInstance())
    End Sub

End Class
