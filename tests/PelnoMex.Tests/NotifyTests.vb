<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class NotifyTests

    ' The popup rises to the bottom right of the working area, stays there about 6.7 s, sinks below
    ' the screen and ends its message loop by itself, which ends the program.
    <Fact>
    Public Sub PopupRisesWaitsSinksAndEnds()
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Using ui As New Gui(Function() New Notify.Form1())
            Dim popup As Form = ui.Form
            Dim raised As Integer = area.Bottom - popup.Height
            Assert.True(ui.WaitFor(Function() popup.Top <= raised, 5000), "the popup never reached the raised position")
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Assert.Equal(area.Right - popup.Width - 3, ui.Do(Function() popup.Left))
            Assert.True(ui.WaitFor(Function() popup.Top > raised, 10000))
            Assert.InRange(watch.ElapsedMilliseconds, 6000, 8000)
            Assert.True(ui.Ended(10000), "the popup did not end its program")
            Assert.True(popup.Top >= area.Bottom + 35)
            Assert.Equal(0.0, popup.Opacity)
        End Using
    End Sub

End Class
