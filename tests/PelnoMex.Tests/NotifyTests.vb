<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class NotifyTests

    ' The popup rises to the bottom right of the working area, stays there about 6.7 s, sinks below
    ' the screen and ends its message loop by itself, which ends the program.
    <Fact>
    Public Sub PopupRisesWaitsSinksAndEnds()
        Dim popup As New Notify.Form1()
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim raisedAt, loweredAt As Long
        Dim sample As New Timer With {.Interval = 10}
        AddHandler sample.Tick, Sub()
                                    If raisedAt = 0 AndAlso popup.Top <= area.Bottom - popup.Height Then raisedAt = watch.ElapsedMilliseconds
                                    If loweredAt = 0 AndAlso raisedAt > 0 AndAlso popup.Top > area.Bottom - popup.Height Then loweredAt = watch.ElapsedMilliseconds
                                End Sub
        AddHandler popup.Load, Sub() sample.Start()
        Dim ended As Boolean = Gui.Run(popup, 30000)
        sample.Dispose()

        Assert.True(ended, "the popup did not end its program")
        Assert.Equal(area.Right - popup.Width - 3, popup.Left)
        Assert.True(raisedAt > 0, "the popup never reached the raised position")
        Assert.InRange(loweredAt - raisedAt, 6500, 9000)
        Assert.True(popup.Top >= area.Bottom + 35)
        Assert.Equal(0.0, popup.Opacity)
    End Sub

End Class
