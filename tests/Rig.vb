<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of Rig)
End Class

''' <summary>
''' Loads My.Forms.Form1 on a UI thread of its own, as the program does, with the rotator stand-in
''' behind COM2 through socat, whose hex dump shows what the program sends, and a ServiceClass
''' client on the IPC channel.
''' </summary>
Public Class Rig
    Implements IDisposable

    Friend Form As kgs232b2.Form1
    Public ReadOnly Tracker As IpcService.ServiceClass
    Private ReadOnly socat As Process
    Private ReadOnly wire As New List(Of Byte)
    Private to_rotator As Boolean

    Public Sub New()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        IO.File.WriteAllText(IO.Path.Combine(folder, "kgs232b.ini"), "[WIN_POSITION]" & vbLf & "GS232B_TOP_LEFT=120:340" & vbLf &
            "[GS232B]" & vbLf & "PORT=COM2" & vbLf & "TIMER=0.5" & vbLf & "[EISEI]" & vbLf & "SAT=1" & vbLf)
        IO.File.Delete("COM2")
        socat = Desktop.Start("socat", "-x pty,raw,echo=0,link=COM2 ""EXEC:mono Rotator.exe""", folder)
        AddHandler socat.ErrorDataReceived, AddressOf Dumped
        socat.BeginErrorReadLine()
        WaitFor(Function() IO.File.Exists("COM2"))

        Dim ready As New Threading.ManualResetEvent(False)
        Dim ui As New Threading.Thread(
            Sub()
                Form = kgs232b2.My.MyProject.Forms.Form1
                Form.Show()
                ready.Set()
                Application.Run()
            End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ready.WaitOne()

        ChannelServices.RegisterChannel(New Ipc.IpcClientChannel(New Collections.Hashtable From {{"name", "tracker"}}, Nothing), False)
        Tracker = CType(Activator.GetObject(GetType(IpcService.ServiceClass), "ipc://ksatPort/ServiceClass"), IpcService.ServiceClass)
    End Sub

    ' socat -x writes "> date length=n ..." for each block from the program, then its bytes in hex.
    Private Sub Dumped(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        If e.Data Is Nothing OrElse e.Data = "" Then Return
        If e.Data.StartsWith(">") OrElse e.Data.StartsWith("<") Then
            to_rotator = e.Data.StartsWith(">")
        ElseIf e.Data.StartsWith(" ") AndAlso to_rotator Then
            SyncLock wire
                For Each hex As String In e.Data.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    wire.Add(Convert.ToByte(hex, 16))
                Next
            End SyncLock
        End If
    End Sub

    ''' <summary>What the program has sent to the rotator, from byte mark on.</summary>
    Public Function Sent(Optional ByVal mark As Integer = 0) As String
        SyncLock wire
            Return Text.Encoding.ASCII.GetString(wire.Skip(mark).ToArray())
        End SyncLock
    End Function

    Public Function Mark() As Integer
        Threading.Thread.Sleep(300)
        SyncLock wire
            Return wire.Count
        End SyncLock
    End Function

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Return False
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    Public Function Ui(Of T)(ByVal work As Func(Of T)) As T
        Return DirectCast(Form.Invoke(work), T)
    End Function

    Public Sub Ui(ByVal work As Action)
        Form.Invoke(work)
    End Sub

    ''' <summary>Runs work on the UI thread without waiting, for work that opens a message box.</summary>
    Public Sub Post(ByVal work As Action)
        Form.BeginInvoke(work)
    End Sub

    ''' <summary>Waits for the message box that the UI thread shows, closes it and returns its text.</summary>
    Public Function CloseMessageBox() As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    Return box IsNot Nothing
                End Function)
        If box Is Nothing Then Return Nothing
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(New MethodInvoker(AddressOf box.Close))
        Return text
    End Function

    ''' <summary>Reads a private field of a Form1.</summary>
    Friend Shared Function Field(ByVal target As kgs232b2.Form1, ByVal name As String) As Object
        Return GetType(kgs232b2.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Friend Shared Sub SetField(ByVal target As kgs232b2.Form1, ByVal name As String, ByVal value As Object)
        GetType(kgs232b2.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    ''' <summary>Calls a private method of a Form1; ByRef arguments come back in args.</summary>
    Friend Shared Function Invoke(ByVal target As kgs232b2.Form1, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(kgs232b2.Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>A left click on the sky chart at (x, y), as Picture1 raises it.</summary>
    Public Sub ClickChart(ByVal x As Integer, ByVal y As Integer)
        Post(Sub() Invoke(Form, "Picture1_MouseDown", Form.Picture1, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each channel As IChannel In ChannelServices.RegisteredChannels
            ChannelServices.UnregisterChannel(channel)
        Next
        socat.Kill()
    End Sub
End Class
