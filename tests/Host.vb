Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the programs' forms on one thread of their own, as their message loop would, and reads
''' what the win32 stand-in printed and modelled. Default form instances live per thread, so every
''' test body goes through Run.
''' </summary>
Public Class Host
    Public Shared ReadOnly LogPath As String = Path.Combine(Path.GetTempPath(), "win32-tests-" & Process.GetCurrentProcess().Id & ".log")
    Private Shared ReadOnly Work As New BlockingCollection(Of Action)
    Private Shared ReadOnly UiThread As Thread = StartUiThread()

    Private Shared Function StartUiThread() As Thread
        Environment.SetEnvironmentVariable("WIN32_LOG", LogPath)
        Dim t As New Thread(Sub()
                                For Each job In Work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs body on the forms' thread with a fresh log, after the default desktop is back.</summary>
    Public Shared Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         UseDesktop(Nothing)
                         File.WriteAllText(LogPath, "")
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the forms' timers and messages run for the given time.</summary>
    Public Shared Sub Pump(ByVal seconds As Double)
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    Public Shared Function Log() As String()
        Return File.ReadAllLines(LogPath)
    End Function

    ''' <summary>The stand-in's lines for one function, without its name.</summary>
    Public Shared Function Calls(ByVal name As String) As String()
        Return Log().Where(Function(l) l.StartsWith(name & " ") Or l = name).Select(Function(l) l.Substring(name.Length).Trim()).ToArray()
    End Function

    ''' <summary>Points the stand-in at a desktop file with these lines, or at the example one.</summary>
    Public Shared Sub UseDesktop(ByVal lines As String)
        Dim example = Path.Combine(StubsFolder(), "win32", "desktop.txt")
        Dim file = example
        If lines IsNot Nothing Then
            file = Path.Combine(Path.GetTempPath(), "desktop-" & Guid.NewGuid().ToString("N") & ".txt")
            IO.File.WriteAllText(file, lines)
        End If
        ' A copy, so each test starts from the untouched model.
        Dim copy = Path.Combine(Path.GetTempPath(), "desktop-" & Guid.NewGuid().ToString("N") & ".txt")
        IO.File.Copy(file, copy)
        Environment.SetEnvironmentVariable("WIN32_DESKTOP", copy)
    End Sub

    ''' <summary>The example desktop with some lines replaced (matched by their handle) or added.</summary>
    Public Shared Function ExampleWith(ParamArray lines As String()) As String
        Dim text = IO.File.ReadAllLines(Path.Combine(StubsFolder(), "win32", "desktop.txt")).ToList()
        For Each line In lines
            Dim handle = line.Split(" "c)(0)
            Dim at = text.FindIndex(Function(l) l.Split(" "c)(0) = handle)
            If at >= 0 Then text(at) = line Else text.Insert(text.FindIndex(Function(l) l.StartsWith("100 ")), line)
        Next
        Return String.Join(vbLf, text)
    End Function

    Private Shared Function StubsFolder() As String
        Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "stubs"))
            dir = dir.Parent
        End While
        Return Path.Combine(dir.FullName, "stubs")
    End Function

    ''' <summary>The program's My.Forms, whose properties are its default form instances.</summary>
    Public Shared Function Forms(ByVal program As Type) As Object
        Return My(program, "MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>The program's My.Settings.</summary>
    Public Shared Function Settings(ByVal program As Type) As Object
        Return My(program, "MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

    Private Shared Function My(ByVal program As Type, ByVal name As String) As Type
        Return program.Assembly.GetType("My." & name)
    End Function

    ''' <summary>Disposes every default form instance, so the next use makes a new one.</summary>
    Public Shared Sub CloseForms(ByVal program As Type)
        Dim myForms = Forms(program)
        For Each p In myForms.GetType().GetProperties()
            If GetType(Form).IsAssignableFrom(p.PropertyType) And p.CanWrite Then p.SetValue(myForms, Nothing)
        Next
    End Sub

    ''' <summary>Runs action, closes the message box it opens, and returns the box's title.</summary>
    Public Shared Function AnswerMessageBox(ByVal action As Action) As String
        Dim text As String = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           text = f.Text
                                           timer.Stop()
                                           f.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        Pump(0.3)
        timer.Stop()
        Return text
    End Function
    ''' <summary>Raises a control's event the way Windows Forms does, through its On... method.</summary>
    Public Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub

    ''' <summary>A window handle as the stand-in prints it.</summary>
    Public Shared Function Hwnd(ByVal window As IWin32Window) As String
        Return (window.Handle.ToInt64() And &HFFFFFFFFL).ToString()
    End Function
End Class
