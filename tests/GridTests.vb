''' <summary>
''' These tests drive the grid's buttons on rows made by checking zero-filled files, each listed as
''' not a valid MIDI file. Each test selects a row, starts Answer for the dialogs the button opens
''' and presses the button. It then checks both the files on disk and the rows left in the grid's
''' table.
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' Lists two files that are not MIDI files and returns their paths.
    ''' </summary>
    Private Function ListTwo(ByVal form As Form1, ByVal work As String) As String()
        ' 200 zero bytes are never a valid MIDI file, so both files get a row.
        Dim files As String() = {WriteStyle(work, "a.sty", New Byte(199) {}), WriteStyle(work, "b.sty", New Byte(199) {})}
        RunGo(form, "list", ListOf(work, files))
        Return files
    End Function

    <Fact>
    Public Sub ASingleListedFileShowsInTheGridAndCanBeSelected()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim file As String = WriteStyle(work, "a.sty", New Byte(199) {})
            RunGo(form, "single", file)
            form.DataGrid1.GetCellBounds(0, 0)
            form.DataGrid1.Select(0)
            Assert.True(form.DataGrid1.IsSelected(0))
            Assert.Equal(file, form.DataGrid1(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteSelectedDeletesOnlyConfirmedSelectedFiles()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim files As String() = ListTwo(form, work)
            form.DataGrid1.Select(1)
            ' Cancelling the confirmation leaves the file and both rows in place.
            Answer("Cancel")
            form.Button3.PerformClick()
            Assert.True(System.IO.File.Exists(files(1)))
            Assert.Equal(2, ListedRows(form).Length)

            ' The row is selected again before each press.
            form.DataGrid1.Select(1)
            Answer("OK")
            form.Button3.PerformClick()
            Assert.False(System.IO.File.Exists(files(1)))
            Assert.Equal({files(0) & " | Not a valid MIDI File. "}, ListedRows(form))
            ' One row is still left, so the delete button stays enabled.
            Assert.True(form.Button3.Enabled)

            form.DataGrid1.Select(0)
            Answer("OK")
            form.Button3.PerformClick()
            Assert.False(System.IO.File.Exists(files(0)))
            Assert.Empty(ListedRows(form))
            ' Once the grid is empty, delete, copy and move are all disabled.
            Assert.False(form.Button3.Enabled Or form.Button4.Enabled Or form.Button5.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub MoveSelectedToMovesTheFilesAndRemovesTheirRows()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim files As String() = ListTwo(form, work)
            Dim target As String = Directory.CreateDirectory(Path.Combine(work, "moved")).FullName
            form.DataGrid1.Select(0)
            form.FolderBrowserDialog1.SelectedPath = target
            ' "OK" accepts the folder dialog, which is preset to the target folder.
            Answer("OK")
            form.Button5.PerformClick()
            Assert.False(System.IO.File.Exists(files(0)))
            Assert.True(System.IO.File.Exists(Path.Combine(target, "a.sty")))
            ' The moved file's row is gone, so the remaining file is now row 0.
            Assert.Equal({files(1) & " | Not a valid MIDI File. "}, ListedRows(form))

            form.DataGrid1.Select(0)
            ' "Cancel" closes the folder dialog and "OK" dismisses the message that follows. The
            ' file and its row stay.
            Answer("Cancel", "OK")
            form.Button5.PerformClick()
            Assert.Equal("Destination Folder Not Selected", form.StatusBar1.Text)
            Assert.True(System.IO.File.Exists(files(1)))
            Assert.Equal({files(1) & " | Not a valid MIDI File. "}, ListedRows(form))
        End Using
    End Sub

    <Fact>
    Public Sub CopySelectedToAsksBeforeReplacingAnExistingFile()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim files As String() = ListTwo(form, work)
            Dim target As String = Directory.CreateDirectory(Path.Combine(work, "copies")).FullName
            ' A 3-byte file of the same name already sits in the target folder.
            Dim existing As String = WriteStyle(target, "a.sty", {1, 2, 3})
            form.DataGrid1.Select(0)
            form.FolderBrowserDialog1.SelectedPath = target
            ' "OK" accepts the folder and "Cancel" refuses the replace question, so the existing
            ' file and both rows remain.
            Answer("OK", "Cancel")
            form.Button4.PerformClick()
            Assert.Equal(New Byte() {1, 2, 3}, System.IO.File.ReadAllBytes(existing))
            Assert.Equal(2, ListedRows(form).Length)

            form.DataGrid1.Select(0)
            Answer("OK", "OK")
            form.Button4.PerformClick()
            ' Accepting the replacement writes the 200-byte source over the existing file. The
            ' source is kept, but its row is still removed.
            Assert.Equal(200, New FileInfo(existing).Length)
            Assert.True(System.IO.File.Exists(files(0)))
            Assert.Equal({files(1) & " | Not a valid MIDI File. "}, ListedRows(form))
        End Using
    End Sub

End Class
