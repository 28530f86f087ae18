Public Class InitialMeasureTests

    ''' <summary>
    ''' Runs the CSV repair of one row reporting "midi error" on a file whose own initial
    ''' measure is valid but differs from the default one, and returns the file's bytes after.
    ''' </summary>
    Private Function RepairMidiError(ByVal form As Form1, ByVal work As String, ByVal own As List(Of Byte)) As Byte()
        Dim file As String = WriteStyle(work, Guid.NewGuid().ToString("N") & ".sty", own)
        Dim csv As String = Path.Combine(work, "export.csv")
        System.IO.File.WriteAllText(csv, ExportRow("D", file, "midi error", "Y"))
        Answer("OK")
        RunGo(form, "csv", csv)
        Assert.Empty(ListedRows(form))
        Return System.IO.File.ReadAllBytes(file)
    End Function

    <Fact>
    Public Sub TryOriginalKeepsTheFileMeasureAndAlwaysDefaultWritesTheDefault()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim standard As List(Of Byte) = GoodStyle(form, "Main A")
            Dim own As New List(Of Byte)(standard)
            own(45) = 2
            Assert.True(form.RadioButton1.Checked)
            Assert.Equal(own, RepairMidiError(form, work, own))

            form.RadioButton2.PerformClick()
            Assert.True(form.RadioButton2.Checked And Not form.RadioButton1.Checked)
            Assert.Equal(standard, RepairMidiError(form, work, own))

            form.RadioButton1.PerformClick()
            Assert.True(form.RadioButton1.Checked And Not form.RadioButton2.Checked)
            Assert.Equal(own, RepairMidiError(form, work, own))
        End Using
    End Sub

End Class
