''' <summary>
''' For the jobs that end the program: the built program as its own process, in a folder of its
''' own, on a display of its own (Xvfb with the openbox window manager), driven with xdotool and
''' wmctrl as a user would.
''' </summary>
Public Class Desktop
    Implements IDisposable

    Public Const Display As String = ":97"
    Private ReadOnly started As New List(Of Process)
    Private ReadOnly folders As New List(Of String)

    Public Sub New()
        started.Add(Start("Xvfb", Display & " -screen 0 1024x768x24 -nolisten tcp"))
        Rig.WaitFor(Function() IO.File.Exists("/tmp/.X11-unix/X97"))
        started.Add(Start("openbox", "", Nothing, Display))
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>With fakeTime, the process runs under libfaketime, with that as its FAKETIME.</summary>
    Public Shared Function Start(ByVal file As String, ByVal arguments As String, Optional ByVal folder As String = Nothing, Optional ByVal screen As String = Nothing, Optional ByVal fakeTime As String = Nothing) As Process
        Dim info As New ProcessStartInfo(file, arguments)
        If fakeTime IsNot Nothing Then
            info.EnvironmentVariables("LD_PRELOAD") = "/usr/lib/x86_64-linux-gnu/faketime/libfaketimeMT.so.1"
            info.EnvironmentVariables("FAKETIME") = fakeTime
            info.EnvironmentVariables("FAKETIME_DONT_FAKE_MONOTONIC") = "1"
        End If
        info.UseShellExecute = False
        info.RedirectStandardError = True
        info.RedirectStandardOutput = True
        info.StandardOutputEncoding = Text.Encoding.UTF8
        If folder IsNot Nothing Then info.WorkingDirectory = folder
        If screen IsNot Nothing Then info.EnvironmentVariables("DISPLAY") = screen
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Copies the built program to a new folder with kgs232b.ini holding ini, and the Mono runtime
    ''' under the program's name, as stubs/start.sh does.
    ''' </summary>
    Public Function NewFolder(ByVal ini As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        folders.Add(folder)
        For Each file As String In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            IO.File.Copy(file, IO.Path.Combine(folder, IO.Path.GetFileName(file)))
        Next
        IO.File.WriteAllText(IO.Path.Combine(folder, "kgs232b.ini"), ini)
        Start("cp", "/usr/bin/mono kgs232b2", folder).WaitForExit()
        Return folder
    End Function

    ''' <summary>The rotator stand-in behind the link COM1 in folder.</summary>
    Public Function StartRotator(ByVal folder As String) As Process
        started.Add(Start("socat", "pty,raw,echo=0,link=COM1 ""EXEC:mono Rotator.exe""", folder))
        Rig.WaitFor(Function() IO.File.Exists(IO.Path.Combine(folder, "COM1")))
        Return started.Last()
    End Function

    Public Function StartProgram(ByVal folder As String, Optional ByVal fakeTime As String = Nothing) As Process
        started.Add(Start(IO.Path.Combine(folder, "kgs232b2"), "kgs232b2.exe", folder, Display, fakeTime))
        Return started.Last()
    End Function

    Private Function Run(ByVal file As String, ByVal arguments As String) As String()
        Dim tool As Process = Start(file, arguments, Nothing, Display)
        Dim output As String = tool.StandardOutput.ReadToEnd()
        tool.WaitForExit()
        Return output.TrimEnd(ChrW(10)).Split(ChrW(10))
    End Function

    ''' <summary>The ids of the top-level windows whose title is title.</summary>
    Public Function Windows(ByVal title As String) As String()
        Return Run("wmctrl", "-l").Select(Function(line) line.Split(New Char() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)).
            Where(Function(columns) If(columns.Length > 3, columns(3), "") = title).Select(Function(columns) columns(0)).ToArray()
    End Function

    Public Function WaitForWindow(ByVal title As String) As String
        Dim found As String() = {}
        Rig.WaitFor(Function()
                        found = Windows(title)
                        Return found.Length > 0
                    End Function, 20)
        Return found.FirstOrDefault()
    End Function

    ''' <summary>Closes a window as its close button does.</summary>
    Public Sub Close(ByVal id As String)
        Run("wmctrl", "-i -c " & id)
    End Sub

    ''' <summary>The texts of the windows and controls.</summary>
    Public Function Names() As String()
        Return Run("xdotool", "search --name . getwindowname %@")
    End Function

    ''' <summary>Clicks the control whose text is name.</summary>
    Public Sub Click(ByVal name As String)
        Dim ids As String() = Run("xdotool", "search --name .")
        Run("xdotool", "mousemove --window " & ids(Array.IndexOf(Names(), name)) & " 5 5 click 1")
    End Sub

    ''' <summary>
    ''' Starts the program in folder with a clock that runs at rate and, 8 s after the start, shows
    ''' seconds before midnight, and then clicks the control whose text is name.
    ''' </summary>
    Public Function ClickBeforeMidnight(ByVal folder As String, ByVal name As String, ByVal seconds As Double, ByVal rate As Double) As Process
        Dim launched As DateTime = DateTime.Now
        Dim startAt As DateTime = DateTime.Today.AddDays(1).AddSeconds(-seconds - 8 * rate)
        Dim program As Process = StartProgram(folder, startAt.ToString("@yyyy-MM-dd HH:mm:ss.fff x", Globalization.CultureInfo.InvariantCulture) & rate)
        WaitForWindow(ProgramTests.Title)
        Threading.Thread.Sleep(launched.AddSeconds(8) - DateTime.Now)
        Click(name)
        Return program
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each running As Process In started
            If Not running.HasExited Then running.Kill()
            running.WaitForExit()
        Next
        For Each folder As String In folders
            IO.Directory.Delete(folder, True)
        Next
    End Sub
End Class
