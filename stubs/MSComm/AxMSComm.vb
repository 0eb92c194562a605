' Stand-in for the MSComm serial ActiveX control (AxMSCommLib / MSCommLib), which needs COM and
' Windows. It holds only the members that Form1 and Module1 use. The port is a device file named
' "COM" & CommPort in the current folder, used as a stream and read by a background thread.

Namespace Global.MSCommLib
    Public Enum HandshakeConstants
        comNone = 0
    End Enum

    Public Enum OnCommConstants
        comEvSend = 1
        comEvReceive = 2
        comEvCTS = 3
        comEvDSR = 4
        comEvCD = 5
        comEvRing = 6
        comEvEOF = 7
    End Enum
End Namespace

Namespace Global.AxMSCommLib
    Public Class AxMSComm
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event OnComm As EventHandler

        Public Property CommPort As Short
        ''' <summary>
        ''' Settings is only stored in this stub and never reaches the device file, unlike MSComm,
        ''' which sets the baud rate, parity, data bits and stop bits from it.
        ''' </summary>
        Public Property Settings As String
        Public Property Handshaking As MSCommLib.HandshakeConstants
        Public Property RThreshold As Short
        Public Property SThreshold As Short
        Public Property InputLen As Short
        Public Property CommEvent As Short
        Public Property OcxState As AxHost.State

        Private reader As FileStream
        Private writer As FileStream
        Private ReadOnly received As New List(Of Byte)

        Public Property PortOpen As Boolean
            Get
                Return writer IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = PortOpen Then Return
                If value Then
                    Dim path As String = "COM" & CommPort
                    writer = New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
                    reader = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
                    Dim thread As New Threading.Thread(AddressOf ReadLoop)
                    thread.IsBackground = True
                    thread.Start(reader)
                Else
                    writer.Dispose()
                    reader.Dispose()
                    writer = Nothing
                    reader = Nothing
                End If
            End Set
        End Property

        Public WriteOnly Property Output As Object
            Set(ByVal value As Object)
                ' Only a Byte array passes this cast, while MSComm also sends a String written to
                ' Output.
                Dim bytes As Byte() = DirectCast(value, Byte())
                writer.Write(bytes, 0, bytes.Length)
                writer.Flush()
            End Set
        End Property

        Public ReadOnly Property InBufferCount As Short
            Get
                SyncLock received
                    Return CShort(received.Count)
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' This stub always returns a Byte array, while MSComm returns a String in its default text
        ''' input mode.
        ''' </summary>
        Public ReadOnly Property Input As Object
            Get
                SyncLock received
                    Dim count As Integer = received.Count
                    If InputLen > 0 Then count = Math.Min(count, InputLen)
                    Dim bytes As Byte() = received.GetRange(0, count).ToArray()
                    received.RemoveRange(0, count)
                    Return bytes
                End SyncLock
            End Get
        End Property

        Private Sub ReadLoop(ByVal stream As Object)
            Dim buffer(255) As Byte
            Try
                Do
                    Dim count As Integer = DirectCast(stream, FileStream).Read(buffer, 0, buffer.Length)
                    If count <= 0 Then Exit Do
                    SyncLock received
                        received.AddRange(buffer.Take(count))
                    End SyncLock
                    BeginInvoke(New MethodInvoker(AddressOf RaiseReceive))
                Loop
            Catch ex As Exception
                ' The port was closed.
            End Try
        End Sub

        Private Sub RaiseReceive()
            If InBufferCount < RThreshold OrElse RThreshold <= 0 Then Return
            CommEvent = MSCommLib.OnCommConstants.comEvReceive
            RaiseEvent OnComm(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
