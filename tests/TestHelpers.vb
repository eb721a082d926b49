Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as it runs: the stand-in reader's field file, the message loop, and the
''' modal dialogs that open on the way.
''' </summary>
Friend Module TestHelpers
    Friend ReadOnly FieldFile As String = Path.Combine(Path.GetTempPath(), "kwtc-field.txt")
    Friend ReadOnly DevicesFile As String = Path.Combine(Path.GetTempPath(), "kwtc-devices.txt")

    Friend Function WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 8000) As Boolean
        Dim deadline = Date.Now.AddMilliseconds(timeoutMs)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ''' <summary>Puts these cards on the reader; Nothing takes the reader away.</summary>
    Friend Sub SetField(ParamArray epcs As String())
        Environment.SetEnvironmentVariable("MXE_FIELD_FILE", FieldFile)
        If epcs Is Nothing Then File.Delete(FieldFile) Else File.WriteAllLines(FieldFile, epcs)
    End Sub

    Friend Function Saved() As AppConfig
        Dim config As New AppConfig()
        config.Initialize()
        Return config
    End Function

    ''' <summary>A Private or Friend member of the program's own classes.</summary>
    Friend Function Member(target As Object, name As String) As Object
        Const Flags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim t = target.GetType()
        Do Until t Is Nothing
            Dim prop = t.GetProperty(name, Flags)
            If prop IsNot Nothing Then Return prop.GetValue(target)
            Dim field = t.GetField(name, Flags)
            If field IsNot Nothing Then Return field.GetValue(target)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(name)
    End Function

    ''' <summary>Answers each modal dialog once, as it opens, and keeps the titles seen.</summary>
    Friend Class DialogAnswerer
        Implements IDisposable
        Public ReadOnly Seen As New List(Of String)
        Private ReadOnly mTimer As New Windows.Forms.Timer With {.Interval = 100}
        Private ReadOnly mAnswered As New HashSet(Of Form)

        Public Sub New(answer As Action(Of Form))
            AddHandler mTimer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
                        If mAnswered.Add(dialog) Then
                            Seen.Add(dialog.Text)
                            answer(dialog)
                        End If
                    Next
                End Sub
            mTimer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub
    End Class
End Module
