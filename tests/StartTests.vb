''' <summary>
''' Checks that Main reopens the window at the view size that an earlier form saved in the fresh
''' settings folder.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainOpensFormAtTheViewSizeSavedEarlier()
        NewWorkFolder()
        Dim earlier As New Form1()
        earlier.Show()
        earlier.LargerToolStripMenuItem.PerformClick()
        Dim savedWidth As Integer = earlier.Width
        earlier.Dispose()

        Dim openedWidth As Integer
        ' Main blocks until its form closes, so a timer reads the opened form's width and then
        ' closes it.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Dim opened As Form = Application.OpenForms(0)
                                   openedWidth = opened.Width
                                   opened.Close()
                               End Sub
        timer.Start()
        Form1.Main()

        ' Larger must have made the window wider than 800 pixels, and Main must reopen at that
        ' same width.
        Assert.True(savedWidth > 800)
        Assert.Equal(savedWidth, openedWidth)
    End Sub

End Class
