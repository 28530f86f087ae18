''' <summary>
''' Opens each Help menu item and checks that its window appears. Answer records the captions of the
''' dialogs it closes, and a shell script set through MONO_HELP_VIEWER stands in as the help viewer.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub AboutAndRegistrationOpenTheirDialogsAndCloseWithOK()
        NewWorkFolder()
        Using form As New Form1()
            form.Show()
            ' Answered is shared by all tests, so it is cleared to hold only these two captions.
            Answered.Clear()
            Answer("OK")
            form.AboutToolStripMenuItem.PerformClick()
            Answer("OK")
            form.RegistrationToolStripMenuItem.PerformClick()
            Assert.Equal({"About Style Fixer", "Registration"}, Answered.ToArray())
            ' After both OK clicks, only Form1 is left open.
            Assert.Equal(1, Application.OpenForms.Count)
        End Using
    End Sub

    <Fact>
    Public Sub HelpContentsOpensTheHelpFileInTheViewer()
        Dim work As String = NewWorkFolder()
        Dim viewer As String = Path.Combine(work, "viewer.sh")
        Dim record As String = Path.Combine(work, "opened.txt")
        ' The script writes its first argument to opened.txt only when that argument names an
        ' existing file.
        System.IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "[ -f ""$1"" ] && echo ""$1"" > """ & record & """" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Using form As New Form1()
            form.Show()
            form.HelpContentsToolStripMenuItem.PerformClick()
            ' Waits up to 50 × 100 ms, five seconds, for the viewer to run.
            For wait As Integer = 1 To 50
                If System.IO.File.Exists(record) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("sfix.chm", System.IO.File.ReadAllText(record).Trim())
        End Using
    End Sub

End Class
