''' <summary>
''' Takes the PelnoMex ID and password that Install passes to the helper's setup, for users whose
''' credentials the helper has not stored yet.
''' </summary>
Public Class Registeration

    Private Shared panelInstance As Registeration

    ''' <summary>One shared page, so the wizard shows the same one each time it comes back.</summary>
    Public Shared Function GetInstance() As Registeration
        If panelInstance Is Nothing Then
            panelInstance = New Registeration()
        End If
        Return panelInstance
    End Function

    Public Sub New()
        InitializeComponent()
        Looks(Button1, ImageList1, 0, 1)
        Looks(Button3, ImageList1, 2, 3)
    End Sub

    ''' <summary>With both filled, the helper is activated with them; otherwise HelperAcive stays "0".</summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim <> "" And TextBox2.Text <> "" Then
            MainForm.PelnoMexID = TextBox1.Text.Trim
            MainForm.PelnoMexPassword = TextBox2.Text
            MainForm.HelperAcive = "1"
        End If
        ShowPage(Install.GetInstance())
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ShowPage(Options.GetInstance())
    End Sub

End Class
