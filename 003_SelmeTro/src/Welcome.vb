Public Class Welcome

    Private Shared panelInstance As Welcome

    ''' <summary>One shared page, so the wizard shows the same one each time it comes back.</summary>
    Public Shared Function GetInstance() As Welcome
        If panelInstance Is Nothing Then
            panelInstance = New Welcome()
        End If
        Return panelInstance
    End Function

    Public Sub New()
        InitializeComponent()
        Looks(Button1, ImageList1, 0, 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ShowPage(Agreement.GetInstance())
    End Sub

End Class
