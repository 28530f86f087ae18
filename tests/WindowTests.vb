''' <summary>
''' Tests the View menu sizes and both ways of leaving the program. Each test first sets a fresh
''' settings folder, so no view size saved by another test is read.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub ViewSizesScaleTheWindowFontsAndGridAndAreSaved()
        NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim designedWidth As Integer = CInt(GetField(form, "me_width"))
            Dim fontSize As Single = form.Button1.Font.Size
            ' Largest is three steps, so the expected scale is step_f cubed. Widths and font sizes
            ' are allowed a small margin for rounding.
            Dim f As Single = CSng(GetField(form, "step_f")) ^ 3
            Dim settings As String = CStr(GetField(form, "userFileName"))

            form.LargestToolStripMenuItem.PerformClick()
            Assert.InRange(form.Width, designedWidth * f - 2, designedWidth * f + 2)
            Assert.InRange(form.Button1.Font.Size, fontSize * f - 0.1, fontSize * f + 0.1)
            Assert.InRange(form.DataGrid1.TableStyles(0).GridColumnStyles(0).Width, 288 * f - 3, 288 * f + 3)
            ' The settings file holds the number of steps: 3 for Largest and 0 for Normal.
            Assert.Equal("3", System.IO.File.ReadAllText(settings))

            form.NormalToolStripMenuItem.PerformClick()
            Assert.InRange(form.Width, designedWidth - 2, designedWidth + 2)
            Assert.InRange(form.Button1.Font.Size, fontSize - 0.1, fontSize + 0.1)
            Assert.Equal("0", System.IO.File.ReadAllText(settings))
        End Using
    End Sub

    <Fact>
    Public Sub FileExitAndTheExitButtonCloseTheProgram()
        NewWorkFolder()
        Dim exits As Action(Of Form1)() = {Sub(form) form.ExitToolStripMenuItem.PerformClick(), Sub(form) form.Button2.PerformClick()}
        For Each choose As Action(Of Form1) In exits
            Dim closed As Form1 = Nothing
            ' Main runs until its form closes, so a timer presses the exit control on the opened
            ' form. Main returning and the form being disposed show that it closed.
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       closed = CType(Application.OpenForms(0), Form1)
                                       choose(closed)
                                   End Sub
            timer.Start()
            Form1.Main()
            Assert.True(closed.IsDisposed)
        Next
    End Sub

End Class
