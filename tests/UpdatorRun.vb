Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading

' Runs the built Updator.exe under Mono on the test's X display (xvfb-run) and works its window with xdotool,
' as a user does. Each run has its own HOME, whose Desktop is where the shortcuts go.
Public NotInheritable Class UpdatorRun
    Implements IDisposable

    Public ReadOnly Property Home As String
    Public ReadOnly Property Desktop As String
    Private process As Process

    Public Sub New()
        Home = Path.Combine(Path.GetTempPath(), "updator-test-" & Guid.NewGuid().ToString("N"))
        Desktop = Folder("Desktop")
    End Sub

    ' A new folder under this run's HOME.
    Public Function Folder(name As String) As String
        Return Directory.CreateDirectory(Path.Combine(Home, name)).FullName
    End Function

    ' Copies the build into folder and starts it there; waits for its window. Now and then Mono can't open
    ' the X display as it starts ("Could not open display", exit code 1): then it is started once more.
    Public Sub Start(folder As String)
        Dim build = GetType(UpdatorRun).Assembly.GetCustomAttributes(Of AssemblyMetadataAttribute)().
            Single(Function(a) a.Key = "UpdatorBuild").Value
        For Each file In Directory.GetFiles(build)
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)), True)
        Next
        Dim info As New ProcessStartInfo("mono", "Updator.exe") With {.WorkingDirectory = folder, .UseShellExecute = False}
        info.Environment("HOME") = Home
        info.Environment("MONO_IOMAP") = "all"
        process = Process.Start(info)
        Try
            WaitForWindow("DordaFen Updatoer")
        Catch ex As InvalidOperationException When process.ExitCode = 1
            process = Process.Start(info)
            WaitForWindow("DordaFen Updatoer")
        End Try
    End Sub

    Public ReadOnly Property HasExited As Boolean
        Get
            Return process.HasExited
        End Get
    End Property

    Public Function WaitForWindow(name As String, Optional seconds As Integer = 60) As String
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            Dim found = FindWindow(name)
            If found IsNot Nothing Then Return found
            If process.HasExited Then Throw New InvalidOperationException("Updator exited before '" & name & "' showed")
            Thread.Sleep(200)
        Loop While DateTime.Now < deadline
        Throw New TimeoutException("no window '" & name & "'")
    End Function

    Public Shared Function FindWindow(name As String) As String
        Return Xdotool("search --onlyvisible --name ""^" & Text.RegularExpressions.Regex.Escape(name) & "$""").
            Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
    End Function

    ' Clicks at x, y from the top left corner of the control whose window bears name.
    Public Sub Click(name As String, Optional x As Integer = 4, Optional y As Integer = 4)
        Xdotool("mousemove --window " & WaitForWindow(name) & " " & x & " " & y & " click 1")
        Thread.Sleep(500)
    End Sub

    ' Answers each message box with OK until the program ends.
    Public Sub AnswerUntilExit(Optional seconds As Integer = 60)
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until process.WaitForExit(500)
            If DateTime.Now > deadline Then Throw New TimeoutException("Updator did not end")
            If FindWindow("OK") IsNot Nothing Then Click("OK")
        Loop
    End Sub

    Public Shared Function Xdotool(arguments As String) As String
        Dim info As New ProcessStartInfo("xdotool", arguments) With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Using run = Process.Start(info)
            Dim output = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If process IsNot Nothing AndAlso Not process.HasExited Then process.Kill()
        process?.WaitForExit()
        Directory.Delete(Home, True)
    End Sub

End Class
