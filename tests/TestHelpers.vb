Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up for the tests: a fresh settings folder, Form1's private state, and answers
''' to the message boxes and dialogs a user would click.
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
    ''' Starts a timer that, once the next form other than Form1 opens, clicks its button with
    ''' the given text. Call it before the call that shows the box.
    ''' </summary>
    Public Sub Answer(ByVal buttonText As String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If Not TypeOf open Is Form1 Then
                                           For Each ctrl As Control In open.Controls
                                               If TypeOf ctrl Is Button AndAlso ctrl.Text.Replace("&", "") = buttonText Then
                                                   timer.Stop()
                                                   Answered.Add(open.Text)
                                                   CType(ctrl, Button).PerformClick()
                                                   Return
                                               End If
                                           Next
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

End Module
