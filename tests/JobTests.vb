''' <summary>One test a job, through My.Forms.Form1 loaded as the program loads it.</summary>
<Collection("Program")>
Public Class JobTests
    ''' <summary>
    ''' Rig is a collection fixture, so one form, port and IPC client serve every test here, and
    ''' whatever state a test leaves behind carries into the next.
    ''' </summary>
    Private ReadOnly rig As Rig

    Public Sub New(ByVal rig As Rig)
        Me.rig = rig
    End Sub

    Private ReadOnly Property Form As kgs232b2.Form1
        Get
            Return rig.Form
        End Get
    End Property

    ''' <summary>Asks the rotator for its position with Command1 and returns the reply.</summary>
    Private Function Position() As String
        ' Every read or click goes through rig.Ui, which invokes on the form's UI thread. The wait
        ' polls every 50 ms for up to 10 s.
        rig.Ui(Sub() Form.Command1.PerformClick())
        Assert.True(rig.WaitFor(Function() rig.Ui(Function() Form.Label16.Text) <> ""))
        Return rig.Ui(Function() Form.Label16.Text)
    End Function

    <Fact>
    Public Sub Start_AppliesIniOpensPortAndInitialisesRotator()
        ' These values come from the ini that Rig writes: GS232B_TOP_LEFT=120:340 gives Top 120
        ' and Left 340, TIMER=0.5 gives 500 ms, SAT=1 checks Option2, and PORT=COM2 gives CommPort
        ' 2.
        rig.Ui(Sub()
                   Assert.Equal(120, Form.Top)
                   Assert.Equal(340, Form.Left)
                   Assert.Equal(500, Form.Timer1.Interval)
                   Assert.True(Form.Option2.Checked)
                   Assert.Equal(2, CInt(Form.MSComm1.CommPort))
                   Assert.True(Form.MSComm1.PortOpen)
                   Assert.EndsWith("IPC channel is ready to receive.", Form.Label1.Text)
               End Sub)
        ' Sent() with no mark holds every byte since the rig started, so this checks the first
        ' bytes on the wire: two bare CRs, then the C2 query.
        Assert.StartsWith(vbCr & vbCr & "C2" & vbCr, rig.Sent())
    End Sub

    <Fact>
    Public Sub Positions_FillTheBoxes_ShortMessageIsDropped()
        ' The 13 comma fields fill the 13 boxes in order. The second line has only 4 fields, so
        ' the boxes must still hold the first line's values.
        rig.Tracker.SendMessage("ISS,123.4,45.6,a,b,c,d,e,f,200.1,30.2,g,h")
        rig.Tracker.SendMessage("AO-7,1,2,3")
        rig.Ui(Sub()
                   Dim boxes As TextBox() = {Form.Text1, Form.Text3, Form.Text4, Form.Text5, Form.Text8, Form.Text7, Form.Text6,
                                             Form.Text12, Form.Text13, Form.Text14, Form.Text15, Form.Text18, Form.Text19}
                   Assert.Equal({"ISS", "123.4", "45.6", "a", "b", "c", "d", "e", "f", "200.1", "30.2", "g", "h" & vbCrLf},
                                boxes.Select(Function(box) box.Text).ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub Target_SwapsBoxesAndSetsSavedTarget()
        ' The test ends on Option2, which puts gs232b_SAT back to the "1" that the ini set for the
        ' later tests.
        rig.Ui(Sub()
                   Form.Option1.PerformClick()
                   Assert.True(Form.Text3.Visible AndAlso Form.Text4.Visible AndAlso Form.Text1.Enabled)
                   Assert.False(Form.Text14.Visible OrElse Form.Text15.Visible)
                   Assert.Equal("0", kgs232b2.gs232b_SAT)
                   Form.Option2.PerformClick()
                   Assert.True(Form.Text14.Visible AndAlso Form.Text15.Visible)
                   Assert.False(Form.Text3.Visible OrElse Form.Text4.Visible OrElse Form.Text1.Enabled)
                   Assert.Equal("1", kgs232b2.gs232b_SAT)
               End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticTracking_SendsChosenTargetEachTick_UntilStopped()
        ' Text3 and Text4 hold the Option1 target and Text14 and Text15 the Option2 target. 123.8
        ' and -4.5 are expected on the wire as W123 000, so the azimuth is truncated and the
        ' negative elevation goes out as 000.
        rig.Ui(Sub()
                   Form.Text3.Text = "123.8"
                   Form.Text4.Text = "-4.5"
                   Form.Text14.Text = "200.1"
                   Form.Text15.Text = "30.2"
                   Form.Option1.PerformClick()
               End Sub)
        ' Mark sleeps 300 ms before counting, so bytes still in socat's dump are counted before
        ' the mark.
        Dim mark As Integer = rig.Mark()
        rig.Ui(Sub() Form.Command2.PerformClick())
        Assert.True(rig.WaitFor(Function() rig.Sent(mark).Contains("W123 000" & vbCr & "C2" & vbCr)))
        rig.Ui(Sub() Form.Option2.PerformClick())
        Assert.True(rig.WaitFor(Function() rig.Sent(mark).Contains("W200 030" & vbCr & "C2" & vbCr)))

        ' The second click stops tracking. 1200 ms covers more than two 500 ms ticks with nothing
        ' sent.
        rig.Ui(Sub() Form.Command2.PerformClick())
        mark = rig.Mark()
        Threading.Thread.Sleep(1200)
        Assert.Equal("", rig.Sent(mark))
    End Sub

    <Fact>
    Public Sub RotatorPosition_ShowsInLabel16AndSetsMarker()
        ' For a reply such as "AZ=123 EL=045" followed by CR, Substring(3, 3) gives 123 and
        ' Substring(10, 3) gives 045. Both are compared with Form1's private fields, read by
        ' reflection.
        Dim reply As String = Position()
        Assert.Matches("^AZ=\d{3} EL=\d{3}\r$", reply)
        Assert.Equal(CDbl(reply.Substring(3, 3)), CDbl(Rig.Field(Form, "AZ")))
        Assert.Equal(CDbl(reply.Substring(10, 3)), CDbl(Rig.Field(Form, "EL")))
    End Sub

    <Fact>
    Public Sub ManualPointing_SendsClickedPoint_EndsOnArrival()
        Position()
        Dim az As Double = CDbl(Rig.Field(Form, "AZ"))
        Dim el As Double = CDbl(Rig.Field(Form, "EL"))
        ' The target lies 4 degrees from the present position, turned away from the 360 and 90
        ' limits: az 352 becomes 348 and el 10 becomes 14.
        az = If(az > 350, az - 4, az + 4)
        el = If(el > 80, el - 4, el + 4)
        ' The chart is polar: elevation 90 at the centre and 0 at the rim, azimuth clockwise from
        ' the top. With width 300, az 90 and el 30, the centre is 150 and the radius 100, so the
        ' click lands at (250, 150).
        Dim centre As Double = rig.Ui(Function() Form.Picture1.Width) / 2
        Dim radius As Double = centre * (90 - el) / 90
        Dim mark As Integer = rig.Mark()
        rig.ClickChart(CInt(centre + radius * Math.Sin(az * Math.PI / 180)), CInt(centre - radius * Math.Cos(az * Math.PI / 180)))

        Assert.True(rig.WaitFor(Function() rig.Sent(mark).StartsWith("W")))
        Dim h As Double = CDbl(Rig.Field(Form, "sv_m_hkaku"))
        Dim v As Double = CDbl(Rig.Field(Form, "sv_m_vkaku"))
        ' The 1.5 degree margin allows for rounding the click to whole pixels.
        Assert.InRange(h, az - 1.5, az + 1.5)
        Assert.InRange(v, el - 1.5, el + 1.5)
        Assert.StartsWith(String.Format("W{0:000} {1:000}" & vbCr, Int(h), Int(v)), rig.Sent(mark))
        Assert.Equal("手動中止", rig.Ui(Function() Form.Command4.Text))
        Assert.True(rig.WaitFor(Function() rig.Ui(Function() Form.Command4.Text) = "手動開始", 15))
        Assert.Equal(Drawing.SystemColors.Control, rig.Ui(Function() Form.Command4.BackColor))
    End Sub

    <Fact>
    Public Sub ManualPointing_StopAndRefusals()
        ' Post is used, not Ui, because the modal message box would block Invoke until it closed.
        ' CloseMessageBox reads the box and closes it.
        rig.Post(Sub() Form.Command4.PerformClick())
        Assert.Equal("移動場所を指定してください", rig.CloseMessageBox())

        ' The click at 5/6 of the width and half the height is az 90, el 30, with radius 2/3 of
        ' the centre. With hkiten "1" it is expected to go out as W270 030. hkiten is a shared
        ' module field, so it is reset right away.
        kgs232b2.hkiten = "1"
        Dim mark As Integer = rig.Mark()
        rig.ClickChart(CInt(rig.Ui(Function() Form.Picture1.Width) * 5 / 6), CInt(rig.Ui(Function() Form.Picture1.Height) / 2))
        Assert.True(rig.WaitFor(Function() rig.Sent(mark).StartsWith("W270 030" & vbCr)))
        kgs232b2.hkiten = "0"
        rig.ClickChart(10, 10)
        Assert.Equal("すでに手動で追跡中です！！　中止してから再度指定してください。", rig.CloseMessageBox())

        mark = rig.Mark()
        rig.Ui(Sub() Form.Command4.PerformClick())
        Assert.True(rig.WaitFor(Function() rig.Sent(mark).StartsWith("S" & vbCr)))
        Assert.Equal("手動開始", rig.Ui(Function() Form.Command4.Text))

        ' The last Command2 click stops automatic tracking, so the next test starts idle.
        rig.Ui(Sub() Form.Command2.PerformClick())
        rig.ClickChart(10, 10)
        Assert.Equal("自動追跡中です！！", rig.CloseMessageBox())
        Assert.Equal("手動開始", rig.Ui(Function() Form.Command4.Text))
        rig.Ui(Sub() Form.Command2.PerformClick())
    End Sub

    <Fact>
    Public Sub SettingsWindow_ShowsEachReply_ClosingGivesChartBack()
        rig.Ui(Sub() Form.menu_kannkyou_settei.PerformClick())
        Dim settings As kgs232b2.Form2 = rig.Ui(Function() kgs232b2.My.MyProject.Forms.Form2)
        Assert.True(rig.Ui(Function() settings.Visible))
        Dim mark As Integer = rig.Mark()
        rig.ClickChart(10, 10)
        Assert.Equal("", rig.Sent(mark))

        ' Each tuple holds a button, the command expected on the wire, the label expected to show
        ' the reply, and the start of that reply.
        Dim cases = {Tuple.Create(settings.Command1, "O", settings.Label4, "are you sure?"),
                     Tuple.Create(settings.Command2, "F", settings.Label4, "are you sure?"),
                     Tuple.Create(settings.Command3, "P36", settings.Label5, "mode 360"),
                     Tuple.Create(settings.Command4, "P45", settings.Label5, "mode 450"),
                     Tuple.Create(settings.Command5, "O2", settings.Label6, "are you sure?"),
                     Tuple.Create(settings.Command6, "F2", settings.Label6, "are you sure?"),
                     Tuple.Create(settings.Command7, "C2", settings.Label7, "AZ=")}
        For Each item In cases
            ' The label is cleared first so that an earlier reply cannot satisfy the wait. The
            ' command text is the failure message.
            rig.Ui(Sub() item.Item3.Text = "")
            mark = rig.Mark()
            rig.Ui(Sub() item.Item1.PerformClick())
            Assert.True(rig.WaitFor(Function() rig.Ui(Function() item.Item3.Text).StartsWith(item.Item4)), item.Item2)
            ' Equality with the command plus one CR checks that nothing else went out between the
            ' mark and the reply.
            Assert.Equal(item.Item2 & vbCr, rig.Sent(mark))
        Next

        ' Closing Form2 sets set_sw back to 0, so Position and chart clicks work again. The last
        ' Command4 click stops the manual move that the chart click started.
        rig.Ui(Sub() settings.Close())
        Assert.NotEqual("", Position())
        mark = rig.Mark()
        rig.ClickChart(10, 10)
        Assert.True(rig.WaitFor(Function() rig.Sent(mark).StartsWith("W")))
        rig.Ui(Sub() Form.Command4.PerformClick())
    End Sub
End Class
