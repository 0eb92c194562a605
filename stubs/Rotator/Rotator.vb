' Stand-in for the rotator controller on the serial port. It reads commands ended by CR on its
' standard input and writes replies ended by CR on its standard output; socat puts it behind a
' pseudo-terminal link named like the program's COM port. The antenna turns toward the target
' at a fixed rate of elapsed time.
Module Rotator
    Const DegreesPerSecond As Double = 5

    Private az As Double
    Private el As Double
    Private target_az As Double
    Private target_el As Double
    Private last_move As DateTime = DateTime.Now

    Sub Main()
        Dim input As IO.Stream = Console.OpenStandardInput()
        Dim output As IO.Stream = Console.OpenStandardOutput()
        Dim command As New Text.StringBuilder()
        Dim code As Integer = input.ReadByte()
        Do While code >= 0
            If code = 13 Then
                Dim reply As String = Answer(command.ToString().Trim())
                If reply IsNot Nothing Then
                    Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(reply & vbCr)
                    output.Write(bytes, 0, bytes.Length)
                    output.Flush()
                End If
                command.Clear()
            ElseIf code <> 10 Then
                command.Append(ChrW(code))
            End If
            code = input.ReadByte()
        Loop
    End Sub

    Private Function Answer(ByVal command As String) As String
        Move()
        Select Case command
            Case "C2"
                Return String.Format("AZ={0:000} EL={1:000}", Int(az), Int(el))
            Case "S"
                target_az = az
                target_el = el
            Case "O", "F"
                Return "AZoffset are you sure?"
            Case "O2", "F2"
                Return "ELoffset are you sure?"
            Case "P36"
                Return "mode 360"
            Case "P45"
                Return "mode 450"
            Case Else
                If command.StartsWith("W") Then
                    Dim angles As String() = command.Substring(1).Split(" "c)
                    If angles.Length = 2 Then
                        target_az = Val(angles(0))
                        target_el = Val(angles(1))
                    End If
                End If
        End Select
        Return Nothing
    End Function

    ' Turns the antenna toward the target by the time passed since the last command.
    Private Sub Move()
        Dim steps As Double = (DateTime.Now - last_move).TotalSeconds * DegreesPerSecond
        last_move = DateTime.Now
        az += Math.Max(-steps, Math.Min(steps, target_az - az))
        el += Math.Max(-steps, Math.Min(steps, target_el - el))
    End Sub
End Module
