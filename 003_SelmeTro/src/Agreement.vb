Public Class Agreement

    Private Shared panelInstance As Agreement

    ''' <summary>One shared page, so the wizard shows the same one each time it comes back.</summary>
    Public Shared Function GetInstance() As Agreement
        If panelInstance Is Nothing Then
            panelInstance = New Agreement()
        End If
        Return panelInstance
    End Function

    Public Sub New()
        InitializeComponent()
        Looks(Button1, ImageList1, 0, 1)
        Looks(Button3, ImageList1, 2, 3)
    End Sub

    ''' <summary>Next accepts the agreement.</summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ShowPage(Options.GetInstance())
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ShowPage(Welcome.GetInstance())
    End Sub

End Class
