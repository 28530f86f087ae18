''' <summary>
''' Each test builds style files from Form1's own default blocks, runs the checker on them through
''' RunGo or the menu, and then compares the grid rows, the status text and the bytes left on disk.
''' Answer must be started before the call that opens a dialog, because its timer clicks the next
''' forms in order. ListedRows returns rows as "path | error", so a file with no row is one the
''' checker repaired or left as it was.
''' </summary>
Public Class CheckTests

    ''' <summary>
    ''' Matches a section marker as StyleTrack writes it: 255, 6, then the name length. "Main A" has
    ''' six letters, so Marker &amp; "Main A" finds exactly that section's marker.
    ''' </summary>
    Private Const Marker As String = ChrW(255) & ChrW(6) & ChrW(6)

    <Fact>
    Public Sub SingleStyleFileCheckPassesAHealthyFileUnchanged()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim healthy As Byte() = GoodStyle(form, "Main A", "Main B").ToArray()
            Dim file As String = WriteStyle(work, "good.sty", healthy)
            RunGo(form, "single", file)
            Assert.Empty(ListedRows(form))
            ' The bytes must come back exactly as they went in, and the expected status text
            ' counts the file in both totals.
            Assert.Equal(healthy, System.IO.File.ReadAllBytes(file))
            Assert.Equal("1 style files examined and 1 style files corrected.", form.StatusBar1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StyleFileFolderCheckListsByPathAndFollowsEachSubfolderAnswer()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim subfolder As String = Directory.CreateDirectory(Path.Combine(work, "sub")).FullName
            Dim top As String = WriteStyle(work, "top.sty", New Byte(199) {})
            Dim inner As String = WriteStyle(subfolder, "inner.prs", New Byte(199) {})
            WriteStyle(work, "notes.txt", New Byte(199) {})
            form.FolderBrowserDialog1.SelectedPath = work

            ' "OK" accepts the folder dialog and "Yes" answers the question about subfolders, so
            ' inner.prs in sub is included.
            Answer("OK", "Yes")
            form.StyleFileFolderCheckToolStripMenuItem.PerformClick()
            ' Go opens one more form before the check runs, and OK answers it.
            Answer("OK")
            form.Button1.PerformClick()
            ' notes.txt is never listed because txt is not a style extension. The top folder's
            ' file comes before the subfolder's.
            Assert.Equal({top & " | Not a valid MIDI File. ", inner & " | Not a valid MIDI File. "}, ListedRows(form))
            Assert.Equal(top, form.DataGrid1(0, 0))

            ' Answering "No" to the subfolder question limits the check to the top folder.
            Answer("OK", "No")
            form.StyleFileFolderCheckToolStripMenuItem.PerformClick()
            Assert.Equal("Open folder: " & work, form.Label2.Text)
            Answer("OK")
            form.Button1.PerformClick()
            Assert.Equal({top & " | Not a valid MIDI File. "}, ListedRows(form))

            ' "Cancel" closes the folder dialog, so the subfolder question never opens. The timer
            ' is stopped by hand, and the label keeps the folder chosen before.
            Dim unanswered As Timer = Answer("Cancel", "Yes")
            form.StyleFileFolderCheckToolStripMenuItem.PerformClick()
            unanswered.Stop()
            Assert.Equal("Open folder: " & work, form.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFileListChecksEveryListedFile()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim good As String = WriteStyle(work, "good.sty", GoodStyle(form, "Main A"))
            Dim bad As String = WriteStyle(work, "bad.sty", New Byte(199) {})
            RunGo(form, "list", ListOf(work, good, bad))
            ' Only the zero-filled file is listed. The healthy one passes, and both count as
            ' examined.
            Assert.Equal({bad & " | Not a valid MIDI File. "}, ListedRows(form))
            Assert.Equal("2 style files examined and 1 style files corrected.", form.StatusBar1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenCSVFileRepairsTheErrorsItsRowsReport()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim file As String = WriteStyle(work, "b.sty", GoodStyle(form, "Main B", "Main C"))
            Dim skipped As String = WriteStyle(work, "c.sty", GoodStyle(form, "Main B"))
            ' Program changes are swapped for channel pressure so that the checker may add the
            ' default CASM to this track. Byte 37 of the copied initial measure is also altered.
            Dim sff2 As List(Of Byte) = WithoutProgramChanges(StyleTrack(form, "Main A"))
            sff2(37) = 50
            Dim noCasm As String = WriteStyle(work, "d.sty", sff2)
            Dim csv As String = Path.Combine(work, "export.csv")
            ' The fields are kind, folder, name, errors and CASM flag. The "F" row's file must
            ' stay untouched. The third row reports no errors but a missing CASM, and the trailing
            ' empty line must be passed over.
            System.IO.File.WriteAllLines(csv, {ExportRow("D", file, "no Main A", "Y"), ExportRow("F", skipped, "no Main A", "Y"), ExportRow("D", noCasm, "-", "N"), ""})
            ' One form opens during the CSV run and is accepted with OK.
            Answer("OK")
            RunGo(form, "csv", csv)
            Assert.Empty(ListedRows(form))
            ' The "no Main A" repair of b.sty turns its first section into Main A. Afterwards
            ' "Main B" is gone and Main A is present; both names have six letters, so Marker
            ' matches either one.
            Assert.Contains(Marker & "Main A", Latin1(file), StringComparison.Ordinal)
            Assert.DoesNotContain(Marker & "Main B", Latin1(file), StringComparison.Ordinal)
            Assert.Contains(Marker & "Main B", Latin1(skipped), StringComparison.Ordinal)
            ' The CASM added to d.sty is detected by its "Ctb2" text.
            Assert.Contains("Ctb2", Latin1(noCasm), StringComparison.Ordinal)
            ' The "F" row is left out of both totals, so three rows give two examined files.
            Assert.Equal("2 style files examined and 2 style files corrected.", form.StatusBar1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShortSectionFlagsHoldForTheFileBeingWrittenOnly()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            ' CheckBox1 is set for this run. The truncated file is listed first, so any flag it
            ' sets would reach good.sty if the flag were kept.
            form.CheckBox1.Checked = True
            Dim healthy As Byte() = GoodStyle(form, "Main A").ToArray()
            ' With its last 20 bytes dropped, the file is expected to be reported as having a
            ' default CASM that cannot be used.
            Dim truncated As String = WriteStyle(work, "truncated.sty", healthy.Take(healthy.Length - 20))
            Dim good As String = WriteStyle(work, "good.sty", healthy)
            RunGo(form, "list", ListOf(work, truncated, good))
            Assert.Equal({truncated & " | Default CASM can not be used. "}, ListedRows(form))
            ' good.sty is checked after the truncated file and must be written back unchanged.
            Assert.Equal(healthy, System.IO.File.ReadAllBytes(good))
        End Using
    End Sub

    <Fact>
    Public Sub EachRepairStartsFromTheDefaultMeasure()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            ' CheckBox4 is cleared for this test. The file with the altered byte 37 is listed
            ' first, so its repair runs before the one of sff1.sty.
            form.CheckBox4.Checked = False
            Dim sff2 As List(Of Byte) = StyleTrack(form, "Main A")
            sff2(37) = 50
            ' A data byte of 160 makes readMidiFile reject the file's own initial measure.
            Dim corrupt As List(Of Byte) = GoodStyle(form, "Main A")
            corrupt(corrupt.IndexOf(176) + 3) = 160
            RunGo(form, "list", ListOf(work, WriteStyle(work, "sff2.sty", sff2), WriteStyle(work, "sff1.sty", corrupt)))
            Assert.Empty(ListedRows(form))
            Dim written As String = Latin1(Path.Combine(work, "sff1.sty"))
            ' The written sff1.sty must hold SFF1 and neither SFF2 nor a 160 byte. So neither the
            ' earlier repair nor the file's rejected measure carries into it.
            Assert.Contains("SFF1", written, StringComparison.Ordinal)
            Assert.DoesNotContain("SFF2", written, StringComparison.Ordinal)
            Assert.DoesNotContain(ChrW(160).ToString(), written, StringComparison.Ordinal)
        End Using
    End Sub

    <Fact>
    Public Sub UnrepairableFilesAreListedAndTinyFilesDeleted()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim notMidi As String = WriteStyle(work, "a.sty", New Byte(199) {})
            ' A file starting with these four bytes is reported as a Band-In-A-Box style, not as a
            ' plain non-MIDI file.
            Dim bandInABox As String = WriteStyle(work, "b.sty", New Byte() {212, 48, 0, 2}.Concat(New Byte(199) {}))
            Dim noMainA As String = WriteStyle(work, "c.sty", GoodStyle(form, "Intro A", "Ending A"))
            ' The first 99 bytes of a track with no sections.
            Dim tiny As String = WriteStyle(work, "d.sty", StyleTrack(form).Take(99))
            ' Twenty sections and the CASM are more parts than writeFile has padding slots for.
            Dim tooMany As Byte() = GoodStyle(form, "Main A", "Main B", "Main C", "Main D", "Intro A", "Intro B", "Intro C", "Intro D", "Ending A", "Ending B", "Ending C", "Ending D", "Fill In AA", "Fill In BB", "Fill In CC", "Fill In DD", "Fill In AB", "Fill In BA", "Main A", "Main B").ToArray()
            Dim unwritable As String = WriteStyle(work, "e.sty", tooMany)
            RunGo(form, "list", ListOf(work, notMidi, bandInABox, noMainA, tiny, unwritable))
            Assert.Equal({notMidi & " | Not a valid MIDI File. ", bandInABox & " | Band-In-A-Box Style File. ", noMainA & " | No Main A Error can not be repaired. ", unwritable & " | Repaired file can not be written. "}, ListedRows(form))
            ' The tiny file is deleted, not listed.
            Assert.False(System.IO.File.Exists(tiny))
            ' A file whose repair cannot be written keeps its original bytes.
            Assert.Equal(tooMany, System.IO.File.ReadAllBytes(unwritable))
        End Using
    End Sub

    <Fact>
    Public Sub RepairsRestoreTheHeaderDropGarbageAndInsertMissingMarkers()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim healthy As Byte() = GoodStyle(form, "Main A").ToArray()
            Dim header As Byte() = CType(healthy.Clone(), Byte())
            ' The changes to header bytes 2 and 3 must be undone, which gives back the healthy
            ' bytes.
            header(2) = 114 : header(3) = 107
            Dim noMarkers As List(Of Byte) = GoodStyle(form, "Main A")
            For Each name As String In {"SFF1", "SInt"}
                ' Latin1Of gives one character per byte, so a string index is a byte index. Each
                ' removal takes the 4 bytes before the name plus the 4-letter name.
                noMarkers.RemoveRange(Latin1Of(noMarkers).IndexOf(name, StringComparison.Ordinal) - 4, 8)
            Next
            ' garbage.sty carries 5 extra bytes after the CASM, which the repair must drop.
            Dim files As String() = {WriteStyle(work, "header.sty", header), WriteStyle(work, "garbage.sty", healthy.Concat(New Byte() {1, 2, 3, 4, 5})), WriteStyle(work, "markers.sty", noMarkers)}
            RunGo(form, "list", ListOf(work, files))
            Assert.Empty(ListedRows(form))
            Assert.Equal(healthy, System.IO.File.ReadAllBytes(files(0)))
            Assert.Equal(healthy, System.IO.File.ReadAllBytes(files(1)))
            Dim inserted As String = Latin1(files(2))
            ' Index 22 is the first byte after the track length that StyleTrack stores at bytes 20
            ' and 21. Both markers must be put back there, each as delta 0, 255, 6, length 4 and
            ' the name.
            Assert.Equal(22, inserted.IndexOf(ChrW(0) & ChrW(255) & ChrW(6) & ChrW(4) & "SFF1" & ChrW(0) & ChrW(255) & ChrW(6) & ChrW(4) & "SInt", StringComparison.Ordinal))
            ' Two removals of 8 bytes and two insertions of 8 bytes leave the length unchanged.
            Assert.Equal(healthy.Length, inserted.Length)
        End Using
    End Sub

    <Fact>
    Public Sub DefaultCasmIsAddedUnlessProgramChangesPrecedeTheFirstSection()
        Dim work As String = NewWorkFolder()
        Using form As New Form1()
            form.Show()
            Dim casm As Byte() = DefaultCasm(form)
            Dim withoutChanges As List(Of Byte) = WithoutProgramChanges(StyleTrack(form, "Main A"))
            Dim added As String = WriteStyle(work, "added.sty", withoutChanges)
            Dim refused As String = WriteStyle(work, "refused.sty", StyleTrack(form, "Main A"))
            RunGo(form, "list", ListOf(work, added, refused))
            ' The unmodified track still has program changes before its first section, so it is
            ' refused. The modified track gets exactly the default CASM appended.
            Assert.Equal({refused & " | Default CASM can not be used. "}, ListedRows(form))
            Assert.Equal(withoutChanges.Concat(casm), System.IO.File.ReadAllBytes(added))
        End Using
    End Sub

End Class
