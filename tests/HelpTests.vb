Public Class HelpTests

    <Fact>
    Public Sub AboutAndRegistrationOpenTheirDialogsAndCloseWithOK()
        NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Answered.Clear()
            Answer("OK")
            form.AboutToolStripMenuItem.PerformClick()
            Answer("OK")
            form.RegistrationToolStripMenuItem.PerformClick()
            Assert.Equal({"About Style Fixer", "Registration"}, Answered.ToArray())
            Assert.Equal(1, Application.OpenForms.Count)
        End Using
    End Sub

End Class
