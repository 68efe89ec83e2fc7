' Stand-in for the third-party HansBlomme.Windows.Forms.NotifyIcon control, with only what the
' installer's main window uses. It hands on to the tray icon of WinForms itself.
Imports System.ComponentModel

Public Class NotifyIcon
    Inherits Component

    Public Enum EBalloonIcon
        None
        Info
        Warning
        [Error]
    End Enum

    Private WithEvents tray As System.Windows.Forms.NotifyIcon

    Public Event MouseDown As MouseEventHandler

    Public Sub New(ByVal container As IContainer)
        tray = New System.Windows.Forms.NotifyIcon(container)
    End Sub

    Public Property ContextMenu As ContextMenu
        Get
            Return tray.ContextMenu
        End Get
        Set(ByVal value As ContextMenu)
            tray.ContextMenu = value
        End Set
    End Property

    Public Property Icon As Icon
        Get
            Return tray.Icon
        End Get
        Set(ByVal value As Icon)
            tray.Icon = value
        End Set
    End Property

    Public Property Text As String
        Get
            Return tray.Text
        End Get
        Set(ByVal value As String)
            tray.Text = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return tray.Visible
        End Get
        Set(ByVal value As Boolean)
            tray.Visible = value
        End Set
    End Property

    ''' <summary>Shows a balloon with the text under the title, for timeout milliseconds.</summary>
    Public Sub ShowBalloon(ByVal icon As EBalloonIcon, ByVal text As String, ByVal title As String, ByVal timeout As Integer)
        tray.ShowBalloonTip(timeout, title, text, CType(icon, ToolTipIcon))
    End Sub

    Private Sub Tray_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tray.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

End Class
