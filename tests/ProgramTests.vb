''' <summary>The jobs that end the program, run as the user runs it.</summary>
Public Class ProgramTests
    Implements IClassFixture(Of Desktop)

    ''' <summary>
    ''' wmctrl titles are matched exactly, so this must equal the program's title character for
    ''' character, full-width text included.
    ''' </summary>
    Public Const Title As String = "ＫＧＳ２３２Ｂ２　v2.00"
    Private ReadOnly desktop As Desktop

    Public Sub New(ByVal desktop As Desktop)
        Me.desktop = desktop
    End Sub

    <Fact>
    Public Sub SecondStart_ShowsMessageAndEnds_FirstKeepsRunning()
        Dim folder As String = desktop.NewFolder("")
        desktop.StartRotator(folder)
        Dim first As Process = desktop.StartProgram(folder)
        Assert.NotNull(desktop.WaitForWindow(Title))

        Dim second As Process = desktop.StartProgram(folder)
        ' A window with no title gives fewer than four wmctrl columns, which Windows counts as the
        ' title "", so this finds the second program's message box.
        Dim message As String = desktop.WaitForWindow("")
        Assert.NotNull(message)
        desktop.Close(message)
        Assert.True(second.WaitForExit(10000))
        Assert.False(first.HasExited)
        Assert.Single(desktop.Windows(Title))
        ' Ends the first, so that the programs of the tests that follow are not second starts
        first.Kill()
        first.WaitForExit()
    End Sub

    <Fact>
    Public Sub PortThatCannotOpen_ShowsMessageAndEnds()
        ' No COM3 device file exists in the folder and no rotator is started, so opening the port
        ' fails. The program must stay alive until its message box is closed.
        Dim folder As String = desktop.NewFolder("[GS232B]" & vbLf & "PORT=COM3" & vbLf)
        Dim program As Process = desktop.StartProgram(folder)
        Dim message As String = desktop.WaitForWindow("kgs232b2")
        Assert.NotNull(message)
        Assert.False(program.HasExited)
        desktop.Close(message)
        Assert.True(program.WaitForExit(10000))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Exit_SavesPositionAndTarget(ByVal byButton As Boolean)
        ' The ini starts with SAT=1, and clicking the 人工衛星 control is expected to leave SAT=0 in
        ' the ini, whichever way the program exits.
        Dim folder As String = desktop.NewFolder("[EISEI]" & vbLf & "SAT=1" & vbLf)
        desktop.StartRotator(folder)
        Dim program As Process = desktop.StartProgram(folder)
        Dim window As String = desktop.WaitForWindow(Title)
        desktop.Click("人工衛星")
        If byButton Then
            desktop.Click("終了")
        Else
            desktop.Close(window)
        End If
        Assert.True(program.WaitForExit(15000))
        Dim ini As String = IO.File.ReadAllText(IO.Path.Combine(folder, "kgs232b.ini"))
        Assert.Matches("\[WIN_POSITION\]\s+GS232B_TOP_LEFT=\d+:\d+\s", ini)
        Assert.Matches("\[EISEI\]\s+SAT=0\s", ini)
    End Sub

    ''' <summary>The waits before each command and at exit run across midnight, when Timer starts from 0 again.</summary>
    <Fact>
    Public Sub TrackingStartedJustBeforeMidnight_Starts()
        Dim folder As String = desktop.NewFolder("")
        desktop.StartRotator(folder)
        ' The faked clock starts 0.07 + 8 × 0.1 = 0.87 s before midnight. At a tenth of real speed
        ' it shows 0.07 s before midnight at the click and crosses midnight 0.7 real seconds
        ' later, during the program's waits.
        desktop.ClickBeforeMidnight(folder, "自動追尾開始", 0.07, 0.1)
        Assert.True(Rig.WaitFor(Function() desktop.Names().Contains("自動追尾終了")))
    End Sub

    <Fact>
    Public Sub ExitJustBeforeMidnight_Ends()
        Dim folder As String = desktop.NewFolder("")
        desktop.StartRotator(folder)
        ' At normal speed the click comes 1 s before midnight, so the exit runs across it. The
        ' exit code must be 0.
        Dim program As Process = desktop.ClickBeforeMidnight(folder, "終了", 1, 1)
        Assert.True(program.WaitForExit(15000))
        Assert.Equal(0, program.ExitCode)
    End Sub
End Class
