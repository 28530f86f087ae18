Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up for the tests: a fresh settings folder, Form1's private state, style files
''' built from Form1's own default blocks, and answers to the message boxes a user would click.
''' </summary>
Public Module TestHelpers

    ''' <summary>
    ''' Points the user's application data (and so the selverix settings folder) at a new
    ''' empty folder, and returns a second new folder for the test's own files.
    ''' </summary>
    Public Function NewWorkFolder() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "stylefix-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(root, "config"))
        Directory.CreateDirectory(Path.Combine(root, "work"))
        Return Path.Combine(root, "work")
    End Function

    Public Function GetField(ByVal form As Form1, ByVal name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Public Sub SetField(ByVal form As Form1, ByVal name As String, ByVal value As Object)
        GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    ''' <summary>
    ''' The captions of the forms that Answer clicked, oldest first.
    ''' </summary>
    Public Answered As New List(Of String)

    ''' <summary>
    ''' Starts a timer that answers the next forms other than Form1 as they open, one a text, in
    ''' order, by clicking their button with that text. Call it before the call that shows them.
    ''' Returns the timer, to stop it when a form is expected not to open.
    ''' </summary>
    Public Function Answer(ByVal ParamArray buttonTexts() As String) As Timer
        Dim pending As New Queue(Of String)(buttonTexts)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If Not TypeOf open Is Form1 Then
                                           For Each ctrl As Control In open.Controls
                                               If TypeOf ctrl Is Button AndAlso ctrl.Text.Replace("&", "") = pending.Peek() Then
                                                   pending.Dequeue()
                                                   If pending.Count = 0 Then timer.Stop()
                                                   Answered.Add(open.Text)
                                                   CType(ctrl, Button).PerformClick()
                                                   Return
                                               End If
                                           Next
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' A style file track: Form1's default initial measure, then one measure of a note in each
    ''' named section, then the end marker, with the track length set.
    ''' </summary>
    Public Function StyleTrack(ByVal form As Form1, ByVal ParamArray sections() As String) As List(Of Byte)
        Dim track As New List(Of Byte)(CType(GetField(form, "headdef"), Byte()))
        For Each name As String In sections
            track.AddRange({&HFF, 6, CByte(name.Length)})
            track.AddRange(Text.Encoding.ASCII.GetBytes(name))
            track.AddRange({0, &H90, &H3C, &H64, &H8F, 0, &H80, &H3C, 0, 0})
        Next
        track.AddRange({&HFF, &H2F, 0})
        Dim length As Integer = track.Count - 22
        track(20) = CByte(length \ 256)
        track(21) = CByte(length Mod 256)
        Return track
    End Function

    ''' <summary>
    ''' StyleTrack with channel pressure (D0 to D7) in place of the initial measure's program
    ''' changes (C0 to C7), so that the default CASM can be added to it.
    ''' </summary>
    Public Function WithoutProgramChanges(ByVal track As List(Of Byte)) As List(Of Byte)
        For i As Integer = 100 To 276
            If track(i) >= &HC0 And track(i) < &HC8 And track(i - 1) < &H80 Then track(i) += 16
        Next
        Return track
    End Function

    ''' <summary>
    ''' The default CASM block of format 1, as Form1's nocasm holds it once it has looked at a file.
    ''' </summary>
    Public Function DefaultCasm(ByVal form As Form1) As Byte()
        Dim scratch As String = Path.GetTempFileName()
        System.IO.File.WriteAllBytes(scratch, StyleTrack(form, "Main A").ToArray())
        SetField(form, "sFormat", 1)
        GetType(Form1).GetMethod("nocasm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {scratch})
        System.IO.File.Delete(scratch)
        SetField(form, "errortext", "")
        Return CType(GetField(form, "casm"), Byte())
    End Function

    ''' <summary>
    ''' Writes the bytes to a new file of the folder and returns its path.
    ''' </summary>
    Public Function WriteStyle(ByVal folder As String, ByVal name As String, ByVal bytes As IEnumerable(Of Byte)) As String
        Dim file As String = Path.Combine(folder, name)
        System.IO.File.WriteAllBytes(file, bytes.ToArray())
        Return file
    End Function

    ''' <summary>
    ''' A healthy style file of the given sections: StyleTrack followed by the default CASM.
    ''' </summary>
    Public Function GoodStyle(ByVal form As Form1, ByVal ParamArray sections() As String) As List(Of Byte)
        Dim bytes As List(Of Byte) = StyleTrack(form, sections)
        bytes.AddRange(DefaultCasm(form))
        Return bytes
    End Function

    ''' <summary>
    ''' Writes a file list of the given paths and returns its path.
    ''' </summary>
    Public Function ListOf(ByVal folder As String, ByVal ParamArray files() As String) As String
        Dim list As String = Path.Combine(folder, "list.txt")
        System.IO.File.WriteAllLines(list, files)
        Return list
    End Function

    ''' <summary>
    ''' One line of the CSV export: the kind of row, the file's folder and name, the reported
    ''' errors and "N" when the CASM is reported missing; every other field is "-".
    ''' </summary>
    Public Function ExportRow(ByVal kind As String, ByVal file As String, ByVal errors As String, ByVal casm As String) As String
        Dim row As String() = Enumerable.Repeat("-", 24).ToArray()
        row(0) = kind : row(2) = Path.GetDirectoryName(file) & Path.DirectorySeparatorChar : row(3) = Path.GetFileName(file) : row(17) = errors : row(23) = casm
        Return String.Join("|", row)
    End Function

    ''' <summary>
    ''' Sets the choice as the File menu leaves it after its dialog, then presses Go.
    ''' </summary>
    Public Sub RunGo(ByVal form As Form1, ByVal mode As String, ByVal file As String)
        SetField(form, "gomode", mode)
        SetField(form, "gofile", file)
        form.OpenFileDialog1.FileName = file
        form.Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' A file's bytes as one character each, to look for markers in.
    ''' </summary>
    Public Function Latin1(ByVal file As String) As String
        Return Latin1Of(System.IO.File.ReadAllBytes(file))
    End Function

    Public Function Latin1Of(ByVal bytes As IEnumerable(Of Byte)) As String
        Return Text.Encoding.GetEncoding(28591).GetString(bytes.ToArray())
    End Function

    ''' <summary>
    ''' The grid's rows as "file | error".
    ''' </summary>
    Public Function ListedRows(ByVal form As Form1) As String()
        Dim table As DataTable = CType(GetField(form, "myDataTable"), DataTable)
        Return table.Rows.Cast(Of DataRow)().Select(Function(row) row(0).ToString() & " | " & row(1).ToString()).ToArray()
    End Function

End Module
