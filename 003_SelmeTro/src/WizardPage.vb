''' <summary>
''' What the Welcome, Agreement and Registeration pages share with Options: a 600x334 page that
''' fades the main window out through theForms.MainForm.Opacity, swaps itself for another page and
''' fades the window back in, with buttons that take their looks from an image list.
''' </summary>
Public Class WizardPage
    Inherits System.Windows.Forms.UserControl

    Private WithEvents FadeOut As New Timer With {.Interval = 25}
    Private WithEvents FadeIn As New Timer With {.Interval = 65}
    Private nextPage As Control

    ''' <summary>
    ''' The page's name becomes CurrentTab as it is added to the main window, before MainForm's
    ''' Panel1_ControlAdded reads it.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then
            MainForm.CurrentTab = Name
            Enabled = True
        End If
    End Sub

    Protected Sub ShowPage(ByVal page As Control)
        Enabled = False
        nextPage = page
        FadeOut.Enabled = True
    End Sub

    Private Sub FadeOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FadeOut.Tick
        theForms.MainForm.Opacity = theForms.MainForm.Opacity - 0.1
        If FadeOut.Interval > 5 And theForms.MainForm.Opacity < 0.3 Then
            FadeOut.Interval = FadeOut.Interval - 5
        End If
        ' The page swap happens only once the window is nearly invisible; the next page is added
        ' before this one is removed, while Parent still names the host panel. The fade-out ends
        ' first, so it does not tick again while the next page's Load shows a message. The page
        ' gets its window hidden and is then shown, so its Load runs once: Mono loads a page a
        ' second time when the Load ends the program while the window is being made.
        If theForms.MainForm.Opacity < 0.15 Then
            FadeOut.Enabled = False
            Dim host As Control = Parent
            nextPage.Visible = False
            host.Controls.Add(nextPage)
            host.Controls.Remove(Me)
            Dim created As IntPtr = nextPage.Handle
            nextPage.Visible = True
            FadeIn.Enabled = True
        End If
    End Sub

    Private Sub FadeIn_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FadeIn.Tick
        theForms.MainForm.Opacity = theForms.MainForm.Opacity + 0.1
        If theForms.MainForm.Opacity > 0.95 Then
            theForms.MainForm.Opacity = 1
            FadeIn.Enabled = False
            theForms.MainForm.Refresh()
        End If
    End Sub

    ''' <summary>Gives a button its normal look from the image list, and its hover look under the pointer.</summary>
    Protected Sub Looks(ByVal button As Button, ByVal images As ImageList, ByVal normal As Integer, ByVal hover As Integer)
        button.BackgroundImage = images.Images(normal)
        AddHandler button.MouseEnter, Sub() button.BackgroundImage = images.Images(hover)
        AddHandler button.MouseLeave, Sub() button.BackgroundImage = images.Images(normal)
    End Sub

End Class
