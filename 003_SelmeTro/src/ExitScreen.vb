''' <summary>
''' The small prompt that MainForm.DoExit and DoMessage build: Yes (Button1) leaves the setup, No
''' (Button2) closes the prompt, OK (Button3) closes a message.
''' </summary>
Public Class ExitScreen

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>MainForm's Timer2 fades the window out and ends the program.</summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        theForms.MainForm.Timer2.Enabled = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

End Class
