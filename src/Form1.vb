' Drives an antenna rotator through the MSComm1 serial port and shows a polar sky map in Picture1
' with the antenna, a satellite, the moon and a manual target. Form1_Load reads kgs232b.ini,
' publishes IpcServiceClass over IPC so that incoming comma-separated messages fill the text
' boxes, and opens the port. While automatic tracking is on, Timer1_Tick sends W azimuth/elevation
' commands built from those text boxes, and it redraws the map through reda_disp on every tick.
' Replies come in through OnComm to receive_proc, and AZ_EL_CHECK stores the reported AZ and EL. A
' click on the map becomes a target through h_kakudo and v_kakudo and starts manual tracking,
' which manyuaru_end_check ends on arrival; each tracking mode disables the other's button, and
' set_sw, shared with Form2, can block clicks or send replies to Form2's calibration labels.
Imports IpcService
Imports Microsoft.VisualBasic.Compatibility

Friend Class Form1
    Inherits System.Windows.Forms.Form

    'Setlabel2用のデリゲート
    '第1引数はラベルに設定したい文字列とする
    Delegate Sub Setlabel2Delegate(ByVal Value As String)

    '別スレッドから呼び出すためのデリゲートオブジェクト
    Private label2Delegate As Setlabel2Delegate = New Setlabel2Delegate(AddressOf AppendTextlabel2)

    ''' <summary>
    ''' Automatic tracking flag. It is 1 after Command2 starts automatic tracking. Timer1_Tick sends
    ''' target positions only while it is 1, and map clicks are refused then. Starting manual
    ''' tracking in Command4 sets it back to 0.
    ''' </summary>
    Private gs232b_sw As Short
    ''' <summary>
    ''' Manual tracking flag. It is 1 from the moment the W command for a clicked point is sent. It
    ''' returns to 0 when Command4 is pressed again or when manyuaru_end_check sees the rotator
    ''' within tolerance of the target.
    ''' </summary>
    Private manyuaru_sw As Short
    ''' <summary>
    ''' AZ and EL hold the last position reported by the rotator, as parsed by AZ_EL_CHECK. ANT_DISP
    ''' draws them, and manyuaru_end_check compares them with the clicked target.
    ''' </summary>
    Dim AZ As Double
    Dim EL As Double
    ''' <summary>
    ''' Pixel position of the last map click. It is kept so that manyuaru_set can redraw the marker
    ''' after reda_disp clears the picture.
    ''' </summary>
    Dim SV_MOUSE_X As Double
    Dim SV_MOUSE_Y As Double
    ''' <summary>
    ''' Becomes 1 once a target point has been clicked. Command4 refuses to start manual tracking
    ''' while it is 0, and it is reset to 0 whenever manual tracking ends.
    ''' </summary>
    Dim SV_MOUSE_PUSH As Short
    Dim sv_m_hkaku As Double '方位角度
    Dim sv_m_vkaku As Double '高度
    ''' <summary>
    ''' Map centre in pixels. It is set on each click before h_kakudo and v_kakudo read it, and both
    ''' coordinates are taken from Picture1.Width.
    ''' </summary>
    Dim stpoint_x As Double
    Dim stpoint_y As Double
    ''' <summary>
    ''' Half-width, in degrees, of the window around the reported AZ/EL that counts as arriving at
    ''' the manual target. Both values are set to 2 in Form1_Load.
    ''' </summary>
    Dim h_gosa As Double '誤差範囲
    Dim v_gosa As Double '誤差範囲
    Dim rcv_cnt As Double 'データ受信回数

    ''' <summary>
    ''' The object that remote clients reach through the channel DDE_INIT_KSAT publishes. Its
    ''' RaiseClientEvent delivers the comma-separated data shown in the text boxes.
    ''' </summary>
    Private WithEvents IpcServiceClass As ServiceClass = New ServiceClass

    ''' <summary>
    ''' Runs on the UI thread through Invoke. It needs at least 13 comma-separated fields; with
    ''' fewer, nothing changes, and any extra fields are ignored. The caller appends vbCrLf, so when
    ''' exactly 13 fields arrive the 13th keeps that line break. Text3/Text4 and Text14/Text15 feed
    ''' eisei_disp, moon_disp and Timer1_Tick, so each message moves both the plotted points and the
    ''' tracking target.
    ''' </summary>
    Private Sub AppendTextlabel2(ByVal message As String)
        Dim astr() As String
        astr = Split(message, ",") ' この部分は文字列を配列に分けるプログラムの例として入れた処理
        If astr.Length < 13 Then
            Exit Sub
        End If
        Text1.Text = astr(0)
        Text3.Text = astr(1)
        Text4.Text = astr(2)
        Text5.Text = astr(3)
        Text8.Text = astr(4)
        Text7.Text = astr(5)
        Text6.Text = astr(6)
        Text12.Text = astr(7)
        Text13.Text = astr(8)
        Text14.Text = astr(9)
        Text15.Text = astr(10)
        Text18.Text = astr(11)
        Text19.Text = astr(12)
    End Sub

    ''' <summary>
    ''' The event arrives on a thread other than the UI thread, so the controls are updated through
    ''' Me.Invoke, which runs the delegate on the UI thread and waits for it. Any exception,
    ''' including one thrown inside the handler, is shown in a message box.
    ''' </summary>
    Private Sub IpcServiceClass_RaiseClientEvent(ByVal messsage As String) Handles IpcServiceClass.RaiseClientEvent

        Try
            Me.Invoke(label2Delegate, New Object() {messsage + vbCrLf})
        Catch ex As Exception
            MsgBox("エラー発生！！IpcServiceClass_RaiseClientEvent" + vbCrLf + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the status labels and sends the same fixed hex command that GS232B_INIT ends with and
    ''' that Timer1_Tick sends after each move.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Label16.Text = ""
        Label15.Text = ""
        put_data = "43320D"
        data_put(put_data, res)
    End Sub

    ''' <summary>
    ''' Saves the window position as "Top:Left" (for example "120:340") and the mode chosen with
    ''' Option1/Option2. It then closes the help session and the COM port, and End stops the process
    ''' at once.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        GS232B_TOP_LEFT = Trim(Str(Me.Top)) + ":" + Trim(Str(Me.Left))
        SetINIValue(GS232B_TOP_LEFT, "GS232B_TOP_LEFT", "WIN_POSITION", My.Application.Info.DirectoryPath + "\kgs232b.ini")
        SetINIValue(gs232b_SAT, "SAT", "EISEI", My.Application.Info.DirectoryPath + "\kgs232b.ini")
        final_proc()
        gs232b_end()
        End
    End Sub

    ''' <summary>
    ''' Toggles manual tracking. Picture1_MouseDown also calls it right after a click; in that case
    ''' manyuaru_sw is already 0 and SV_MOUSE_PUSH is 1, so the call always takes the start path.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        '手動追尾
        Dim hkaku As String
        Dim vkaku As String
        Dim send_msg As String

        ' Stop path: resets both flags so the click marker is gone on the next redraw, re-enables
        ' both buttons and sends a fixed hex command to the rotator.
        If manyuaru_sw = 1 Then
            manyuaru_sw = 0
            SV_MOUSE_PUSH = 0
            Command4.BackColor = System.Drawing.SystemColors.Control
            Command4.Text = "手動開始"
            Command2.Enabled = True
            Command4.Enabled = True

            data_put("530D", res)
            Label16.Text = ""
            Exit Sub
        End If
        If SV_MOUSE_PUSH = 0 Then
            MsgBox("移動場所を指定してください")
            Exit Sub
        End If
        '手動中でない
        '指定場所へ移動
        hkaku = VB6.Format(Int(sv_m_hkaku), "000")
        If Int(sv_m_vkaku) >= 0 Then
            vkaku = VB6.Format(Int(sv_m_vkaku), "000")
        Else
            vkaku = "000"
        End If
        send_msg = "W" & hkaku & " " & vkaku & vbCr
        dat2hex(send_msg, put_data)
        data_put(put_data, res)
        Label5.Text = send_msg
        Command2.Enabled = False
        Command4.BackColor = System.Drawing.Color.Lime
        Command4.Text = "手動中止"
        manyuaru_sw = 1
        ' Starting manual tracking switches automatic tracking off, so Timer1_Tick stops sending
        ' satellite or moon targets.
        gs232b_sw = 0

    End Sub

    ''' <summary>
    ''' Makes Text3/Text4 the visible fields and the source Timer1_Tick uses. gs232b_SAT "0" is the
    ''' value Command3 saves and Form1_Load restores.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        If eventSender.Checked Then
            Text1.Enabled = True
            Text14.Visible = False
            Text15.Visible = False
            Text3.Visible = True
            Text4.Visible = True
            gs232b_SAT = "0"
        End If
    End Sub

    ''' <summary>
    ''' Makes Text14/Text15, the fields moon_disp plots, the visible fields and the source for
    ''' Timer1_Tick. It stores "1" for Command3 to save.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then
            Text1.Enabled = False
            Text14.Visible = True
            Text15.Visible = True
            Text3.Visible = False
            Text4.Visible = False
            gs232b_SAT = "1"
        End If
    End Sub

    ''' <summary>
    ''' Sets a manual target from a click on the map. The click is refused while set_sw is 99 (set
    ''' when the settings form is opened) or while either tracking mode is running.
    ''' </summary>
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim p3, p4 As Single
        Dim s3, s4 As Single
        Dim g2 As System.Drawing.Graphics
        Dim myBrush As System.Drawing.SolidBrush
        Dim myBrush2 As System.Drawing.SolidBrush

        If set_sw = 99 Then
            Exit Sub
        End If
        ' The centre must be stored before h_kakudo and v_kakudo run, because both measure from
        ' it.
        stpoint_x = Picture1.Width / 2
        stpoint_y = Picture1.Width / 2

        If gs232b_sw = 1 Then
            MsgBox("自動追跡中です！！")
            Exit Sub
        End If
        If manyuaru_sw = 1 Then
            MsgBox("すでに手動で追跡中です！！　中止してから再度指定してください。")
            Exit Sub
        End If
        g2 = AutoGraphics(Picture1)
        SV_MOUSE_X = X
        SV_MOUSE_Y = Y

        ' Draws a white 7-pixel disc with a yellow 5-pixel disc inside, centred on the click.
        ' manyuaru_set draws the same marker on every redraw.
        myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 255))

        p3 = SV_MOUSE_X - 3.5
        p4 = SV_MOUSE_Y - 3.5
        g2.FillEllipse(myBrush, p3, p4, 7, 7)

        myBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 0))

        s3 = SV_MOUSE_X - 2.5
        s4 = SV_MOUSE_Y - 2.5
        g2.FillEllipse(myBrush2, s3, s4, 5, 5)
        myBrush.Dispose()
        myBrush2.Dispose()
        g2.Dispose()

        sv_m_hkaku = h_kakudo(SV_MOUSE_X, SV_MOUSE_Y)

        sv_m_vkaku = v_kakudo(SV_MOUSE_X, SV_MOUSE_Y)

        ' Records that a target exists, so Command4 accepts the start request.
        SV_MOUSE_PUSH = 1
        Call Command4_Click(Me.Command4, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Converts a click into an azimuth with north at the top and east to the right. Each quadrant
    ''' has its own branch so that Atan2 always receives non-negative arguments. Example with the
    ''' centre at (100,100): (100,0) gives 90+270 = 360, (200,100) gives 90, (100,200) gives 270-90
    ''' = 180, and (0,100) gives 270. A click straight up therefore yields 360, not 0.
    ''' </summary>
    Private Function h_kakudo(ByRef x As Double, ByRef y As Double) As Double
        Dim pi As Double
        pi = 3.14159265358
        If x <= stpoint_x And y <= stpoint_y Then '第一象限
            h_kakudo = (Atan2(stpoint_x - x, stpoint_y - y) * 180 / pi) + 270
            GoTo L1000
        End If
        If x <= stpoint_x And y > stpoint_y Then '第4象限
            h_kakudo = 270 - ((Atan2(stpoint_x - x, y - stpoint_y) * 180 / pi))
            GoTo L1000
        End If
        If x > stpoint_x And y > stpoint_y Then '第3象限
            h_kakudo = Atan2(x - stpoint_x, y - stpoint_y) * 180 / pi + 90
            GoTo L1000
        End If
        '第2象限
        h_kakudo = 90 - (Atan2(x - stpoint_x, stpoint_y - y) * 180 / pi)
L1000:

        ' When HKITEN is 1 in the INI file, the azimuth is turned by 180 degrees: 90 becomes 270,
        ' and 200 becomes 20.
        If hkiten = 1 Then
            If 0 <= h_kakudo And h_kakudo < 180 Then
                h_kakudo = h_kakudo + 180
            Else
                h_kakudo = h_kakudo - 180
            End If
        End If

    End Function

    ''' <summary>
    ''' Elevation falls linearly from 90 at the centre to 0 at radius Picture1.Width / 2, which is
    ''' the outer circle reda_disp draws. Each branch computes the same Euclidean distance. Example
    ''' with width 200: a click 50 pixels from the centre gives 90 - 50*90/100 = 45. Clicks outside
    ''' the circle give negative values, which Command4 sends as 000.
    ''' </summary>
    Private Function v_kakudo(ByRef x As Double, ByRef y As Double) As Double
        Dim hosei_x As Double
        hosei_x = Picture1.Width / 2
        If x <= stpoint_x And y <= stpoint_y Then '第一象限
            v_kakudo = 90 - (System.Math.Sqrt((stpoint_x - x) * (stpoint_x - x) + (stpoint_y - y) * (stpoint_y - y)) * 90 / hosei_x)
            Exit Function
        End If
        If x <= stpoint_x And y > stpoint_y Then '第4象限
            v_kakudo = 90 - (System.Math.Sqrt((stpoint_x - x) * (stpoint_x - x) + (y - stpoint_y) * (y - stpoint_y)) * 90 / hosei_x)
            Exit Function
        End If
        If x > stpoint_x And y > stpoint_y Then '第3象限
            v_kakudo = 90 - (System.Math.Sqrt((x - stpoint_x) * (x - stpoint_x) + (y - stpoint_y) * (y - stpoint_y)) * 90 / hosei_x)
            Exit Function
        End If
        '第2象限
        v_kakudo = 90 - (System.Math.Sqrt((x - stpoint_x) * (x - stpoint_x) + (stpoint_y - y) * (stpoint_y - y)) * 90 / hosei_x)
    End Function

    ''' <summary>
    ''' Returns the angle of the point (X_f, Y_f) from the positive X axis, which equals
    ''' System.Math.Atan2(Y_f, X_f) with the arguments swapped; the origin returns 0. h_kakudo
    ''' passes only non-negative values, so its results lie between 0 and pi/2. Example: Atan2(0,
    ''' 100) returns pi/2, and Atan2(100, 0) returns 0.
    ''' </summary>
    Private Function Atan2(ByVal X_f As Double, ByVal Y_f As Double) As Double
        ''--------------------------------
        '   引数：x座標値、y座標値
        '   返り値：Atan2(x, y)の実数値 ：単位はラジアン[0, PI]
        ''--------------------------------
        Dim pai As Double
        pai = 4 * System.Math.Atan(1)

        If X_f = 0 Then
            If Y_f = 0 Then
                Return 0
            Else
                Return System.Math.Sign(Y_f) * pai / 2
            End If
        ElseIf X_f < 0 Then
            If Y_f = 0 Then
                Return pai
            Else
                Return System.Math.Sign(Y_f) * pai + System.Math.Atan(Y_f / X_f)
            End If
        Else
            Return System.Math.Atan(Y_f / X_f)
        End If

    End Function

    ''' <summary>
    ''' Closing the window goes through the same save-and-exit path as Command3.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Command3_Click(Command3, New System.EventArgs())
        End
    End Sub

    ''' <summary>
    ''' Startup order: single-instance check, window position, IPC publication, INI settings, COM
    ''' port, then the initial rotator commands and the first map drawing. Each INI read that
    ''' returns "ERROR" falls back to a default value.
    ''' </summary>
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim s_SECTION As String
        Dim s_key As String
        Dim s_file As String

        h_gosa = 2 '誤差範囲
        v_gosa = 2 '誤差範囲

        'プロセス名が自分自身とぶつかる２つめ以降の起動なら終了
        If System.Diagnostics.Process.GetProcessesByName( _
            System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Counts the running processes that share this executable's name. A second instance
            ' shows this message and ends.
            MessageBox.Show("多重起動はできません。")
            End
        End If

        '前回終了位置
        s_key = "GS232B_TOP_LEFT"
        s_SECTION = "WIN_POSITION"
        s_file = My.Application.Info.DirectoryPath + "\kgs232b.ini"
        GS232B_TOP_LEFT = GetINIValue(s_key, s_SECTION, s_file)
        If GS232B_TOP_LEFT = "ERROR" Then
            GS232B_TOP_LEFT = "0:0"
        End If
        ' The saved "Top:Left" string is split at the colon, so "120:340" sets Top to 120 and Left
        ' to 340.
        Me.Top = Val(Mid(GS232B_TOP_LEFT, 1, InStr(GS232B_TOP_LEFT, ":") - 1))
        Me.Left = Val(Mid(GS232B_TOP_LEFT, InStr(GS232B_TOP_LEFT, ":") + 1))

        DDE_INIT_KSAT()

        s_key = "HKITEN"
        s_SECTION = "HOUI"
        s_file = My.Application.Info.DirectoryPath + "\kgs232b.ini"
        ' h_kakudo later compares hkiten with 1; the default "0" leaves azimuths unchanged.
        hkiten = GetINIValue(s_key, s_SECTION, s_file)

        If hkiten = "ERROR" Then
            hkiten = "0"
        End If


        s_key = "PORT"
        s_SECTION = "GS232B"
        s_file = My.Application.Info.DirectoryPath + "\kgs232b.ini"
        gs232b_PORT = GetINIValue(s_key, s_SECTION, s_file)
        If gs232b_PORT = "ERROR" Then
            gs232b_PORT = "COM1"
        End If

        s_key = "TIMER"
        s_SECTION = "GS232B"
        s_file = My.Application.Info.DirectoryPath + "\kgs232b.ini"
        gs232b_TIMER = GetINIValue(s_key, s_SECTION, s_file)
        If gs232b_TIMER = "ERROR" Then
            gs232b_TIMER = "1"
        End If
        ' TIMER is in seconds, so "1" gives an interval of 1000 ms.
        Timer1.Interval = Val(gs232b_TIMER) * 1000

        s_key = "SAT"
        s_SECTION = "EISEI"
        s_file = My.Application.Info.DirectoryPath + "\kgs232b.ini"
        gs232b_SAT = GetINIValue(s_key, s_SECTION, s_file)
        If gs232b_SAT = "ERROR" Then
            gs232b_SAT = "0"
        End If
        ' Restores the controls to match the saved mode, using the same states that
        ' Option1/Option2 set.
        If gs232b_SAT = "0" Then '人口衛星追跡
            Option1.Checked = True
            Text1.Enabled = True
            Text14.Visible = False
            Text15.Visible = False
            Text3.Visible = True
            Text4.Visible = True
        Else
            Option2.Checked = True
            Text1.Enabled = False
            Text14.Visible = True
            Text15.Visible = True
            Text3.Visible = False
            Text4.Visible = False
        End If

        With MSComm1
            ' Only the fourth character of the port name is read. "COM3" selects port 3, and a
            ' two-digit port name keeps only its first digit.
            .CommPort = Val(Mid(gs232b_PORT, 4, 1))
            .Settings = "9600,n,8,1"
            .Handshaking = MSCommLib.HandshakeConstants.comNone
            ' With RThreshold 1, OnComm raises comEvReceive as soon as one byte arrives.
            ' receive_proc then waits briefly so the rest of the reply can arrive.
            .RThreshold = 1
            .SThreshold = 1


        End With

        Label15.Text = "COM OPEN"
        Try
            ' If the port cannot be opened, the program ends here.
            MSComm1.PortOpen = True
        Catch ex As Exception
            MsgBox("kgs232bのＣＯＭの環境を確認してください。プログラムは終了します")
            End
        End Try

        GS232B_INIT()

        reda_disp()

    End Sub

    ''' <summary>
    ''' Publishes IpcServiceClass on an IPC server channel named "ksatPort", under the object name
    ''' "ServiceClass" (its type's name). The object stays reachable until it is disconnected.
    ''' Form1_Load calls this once.
    ''' </summary>
    Private Sub DDE_INIT_KSAT()
        ' チャンネルを作成します
        Dim ch As New System.Runtime.Remoting.Channels.Ipc.IpcServerChannel("ksatPort")
        ' チャンネルを登録します
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(ch, False)

        Dim name As String = GetType(ServiceClass).Name

        ' サービスクラスを公開します
        ' （RremotingServices.Disconnectをするまでの間はオブジェクトはマーシャルされ続けられます）
        System.Runtime.Remoting.RemotingServices.Marshal(IpcServiceClass, name)

        Label1.Text = Now().ToString & "IPC channel is ready to receive."
    End Sub

    ''' <summary>
    ''' Calls WinHelpByStr with HELP_QUIT for this window, asking that the help session for
    ''' "VBdeIE.hlp" be closed before exit.
    ''' </summary>
    Private Sub final_proc()
        Call WinHelpByStr(Me.Handle.ToInt32, "VBdeIE.hlp", HELP_QUIT, "")
    End Sub

    ''' <summary>
    ''' Toggles automatic tracking. The stop path only clears gs232b_sw and restores the buttons; it
    ''' sends no command to the rotator.
    ''' </summary>
    Public Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If gs232b_sw = 1 Then
            Command2.Text = "自動追尾開始"
            Command2.BackColor = System.Drawing.SystemColors.Control
            Command2.Enabled = False
            gs232b_sw = 0
            Command2.Enabled = True
            Command4.Enabled = True
            Label16.Text = ""
            Exit Sub
        End If
        ' Any error during start jumps to L0 while gs232b_sw is still 0, so Timer1_Tick sends
        ' nothing.
        On Error GoTo L0

        Command4.Enabled = False
        Command4.BackColor = System.Drawing.SystemColors.Control
        Command2.BackColor = System.Drawing.Color.Lime
        GS232B_INIT()
        ' From here on, every Timer1_Tick sends the selected target.
        gs232b_sw = 1
        Command2.Text = "自動追尾終了"

        Exit Sub
L0:
        MsgBox("ＣＯＭポート のオープンができませんでした。")

    End Sub

    ''' <summary>
    ''' Sends "0D" twice and then "43320D", all as hex text in the form dat2hex produces.
    ''' </summary>
    Private Sub GS232B_INIT()
        put_data = "0D"
        data_put(put_data, res)
        put_data = "0D"
        data_put(put_data, res)
        Command2.Enabled = False
        Command2.Enabled = True
        put_data = "43320D"
        data_put(put_data, res)

    End Sub

    ''' <summary>
    ''' Errors are ignored, so a port that is already closed does not stop the shutdown. The
    ''' WaitTimer(2) pause comes before the port is closed.
    ''' </summary>
    Private Sub gs232b_end()
        On Error Resume Next
        Label15.Text = "COM CLOSE"
        WaitTimer(2)
        MSComm1.PortOpen = False
        Label16.Text = ""
        Label15.Text = ""

    End Sub

    ''' <summary>
    ''' set_sw 99 makes Picture1_MouseDown ignore clicks. receive_proc uses the other set_sw values
    ''' to route replies.
    ''' </summary>
    Public Sub menu_kannkyou_settei_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles menu_kannkyou_settei.Click
        set_sw = 99
        Form2.Show()

    End Sub

    ''' <summary>
    ''' Only comEvReceive leads to processing. The other signal events are ignored, and error codes
    ''' are only reported in Label16.
    ''' </summary>
    Private Sub MSComm1_OnComm(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSComm1.OnComm
        'Error Handling

        Select Case MSComm1.CommEvent
            Case MSCommLib.OnCommConstants.comEvCD '5 Carrier detect (CD) signal state change.
            Case MSCommLib.OnCommConstants.comEvCTS '3 Clear To Send (CTS) signal state change.
            Case MSCommLib.OnCommConstants.comEvDSR '4 Data Set Ready (DSR) signal state change.
            Case MSCommLib.OnCommConstants.comEvRing '6 Ring signal detected.
            Case MSCommLib.OnCommConstants.comEvReceive '2 Received RThreshold # of chars.
                '
                receive_proc()
            Case MSCommLib.OnCommConstants.comEvSend '1 There are SThreshold number of characters in the transmit buffer.
            Case MSCommLib.OnCommConstants.comEvEOF '7 End of File (ETX) character received.
            Case 1001 'comtroubleBREAK 中断信号
                Label16.Text = "中断信号受信 通信エラー"
            Case 1004 'comtroubleFRAMING フレームエラー
                Label16.Text = "フレームエラー 通信エラー"
            Case 1006 'comtroubleOVERRUN オーバーランエラー
                Label16.Text = "オーバーランエラー 通信エラー"
            Case 1008 '    comtroubleBUFFEROVERRUN 受信バッファオーバー
                Label16.Text = "受信バッファオーバー 通信エラー"
            Case 1009 'comtroubleRXPARITY 受信パリティエラー
                Label16.Text = "受信パリティエラー 通信エラー"
            Case 1010 'comtroubleTXFULL 送信バッファフル
                Label16.Text = "送信バッファフル 通信エラー"
            Case 1011 'comtroubleDCB 取得エラー
                Label16.Text = "DCB取得エラー 通信エラー"
            Case Else
                Label16.Text = "未定義エラー発生 通信エラー"
        End Select

    End Sub

    ''' <summary>
    ''' Reads the whole receive buffer as bytes, turns it into a string and routes it by set_sw. A
    ''' value of 0 updates the main display and AZ/EL; values 1 to 6 fill calibration labels on
    ''' Form2. Any runtime error jumps to L_proc, and the data is dropped.
    ''' </summary>
    Private Sub receive_proc()
        On Error GoTo L_proc 'エラートラップ

        Dim my_com As Short
        Dim cntj As Short
        Dim my_buf As String
        Dim tmpdata() As Byte
        ReDim tmpdata(100)
        ' The short wait lets a full reply collect in the buffer before it is read. The count is
        ' taken before Input so that it matches the bytes returned.
        WaitTimer(0.1)

        ' InputLen 0 makes Input return everything in the buffer.
        MSComm1.InputLen = 0
        my_com = MSComm1.InBufferCount

        tmpdata = MSComm1.Input


        If my_com <= 0 Then Exit Sub

        my_buf = ""
        ' Each byte becomes one character through Chr.
        For cntj = 0 To my_com - 1
            my_buf = my_buf & Chr(tmpdata(cntj))
        Next cntj

        '計算値
        If InStr(my_buf, "AZ=") > 0 And set_sw = 0 Then
            Label16.Text = ""
            Label16.Text = Mid(my_buf, InStr(my_buf, "AZ="))
            AZ_EL_CHECK(my_buf)
            If manyuaru_sw = 1 Then
                manyuaru_end_check()
            End If
        End If

        'キャリブレーション用
        Form2.Label4.Text = ""
        If InStr(my_buf, "AZoffset") > 0 And (set_sw = 1 Or set_sw = 2) Then
            Form2.Label4.Text = Mid(my_buf, InStr(my_buf, "are you sure?"))
        End If

        'キャリブレーション用
        Form2.Label5.Text = ""
        If InStr(my_buf, "mode") > 0 And set_sw = 3 Then
            Form2.Label5.Text = Mid(my_buf, InStr(my_buf, "mode"))
        End If

        'キャリブレーション用
        If InStr(my_buf, "AZ=") > 0 And set_sw = 3 Then
            Form2.Label5.Text = Mid(my_buf, InStr(my_buf, "AZ="))
        End If

        'キャリブレーション用
        Form2.Label6.Text = ""
        If InStr(my_buf, "ELoffset") > 0 And (set_sw = 4 Or set_sw = 5) Then
            Form2.Label6.Text = Mid(my_buf, InStr(my_buf, "are you sure?"))
        End If

        'キャリブレーション用
        Form2.Label7.Text = ""
        If InStr(my_buf, "AZ=") > 0 And set_sw = 6 Then
            Form2.Label7.Text = Mid(my_buf, InStr(my_buf, "AZ="))
        End If

        Exit Sub

L_proc:

    End Sub

    ''' <summary>
    ''' Takes the text between "AZ=" and the next space, and between "EL=" and the next CR,
    ''' converting each to Double. Example: "AZ=123 EL=045" plus CR sets AZ to 123 and EL to 45.
    ''' </summary>
    Private Sub AZ_EL_CHECK(ByRef R_DATA As String)
        Dim datbuf As String
        If InStr(R_DATA, "AZ=") > 0 Then
            datbuf = Mid(R_DATA, InStr(R_DATA, "AZ=") + 3)
            AZ = Mid(datbuf, 1, InStr(datbuf, " ") - 1)
            datbuf = Mid(R_DATA, InStr(R_DATA, "EL=") + 3)
            EL = Mid(datbuf, 1, InStr(datbuf, vbCr) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Ends manual tracking once the reported position lies within h_gosa/v_gosa of the clicked
    ''' target. The bounds are Short, so AZ ± 2 is rounded. A lower bound at or below 0, or an upper
    ''' bound at or above 360, wraps around.
    ''' </summary>
    Private Sub manyuaru_end_check()
        Dim h_st As Short
        Dim h_ed As Short
        Dim v_st As Short
        Dim v_ed As Short

        h_st = AZ - h_gosa
        h_ed = AZ + h_gosa
        v_st = EL - v_gosa
        v_ed = EL + v_gosa
        If h_st <= 0 Then
            h_st = h_st + 360
        End If
        If h_ed >= 360 Then
            h_ed = h_ed - 360
        End If

        ' And binds tighter than Or. Without wrap: a target of 123.7 with AZ 122 gives bounds
        ' 120..124, and 123 passes both tests. With wrap: AZ 359 gives 357..1. A target of 0
        ' passes through the h_st > h_ed alternative of the first test and the plain second test.
        ' A target of 358 passes the plain first test and the alternative of the second.
        If h_st <= Int(sv_m_hkaku) And Int(sv_m_hkaku) <= 360 Or h_st > h_ed And Int(sv_m_hkaku) <= h_ed Then
            If h_ed >= Int(sv_m_hkaku) And Int(sv_m_hkaku) >= 0 Or h_st > h_ed And h_st <= Int(sv_m_hkaku) Then
                ' The target elevation is clamped at 0 before the v_st..v_ed check, the same way
                ' Command4 clamps what it sends.
                If v_st <= System.Math.Max(Int(sv_m_vkaku), 0) And System.Math.Max(Int(sv_m_vkaku), 0) <= v_ed Then
                    ' This only resets the flags and buttons; no command is sent to the rotator
                    ' here.
                    If manyuaru_sw = 1 Then
                        manyuaru_sw = 0
                        SV_MOUSE_PUSH = 0
                        Command4.BackColor = System.Drawing.SystemColors.Control
                        Command4.Text = "手動開始"
                        Command2.Enabled = True
                        Command4.Enabled = True
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub DDE_READ()
        On Error Resume Next

    End Sub

    ''' <summary>
    ''' Runs once per INI-configured interval. In automatic mode it sends a W command for the target
    ''' chosen by Option1 (Text3/Text4) or Option2 (Text14/Text15), then the fixed hex command. In
    ''' manual mode it sends only the fixed command. Each tick ends with a full map redraw, which
    ''' shows AZ/EL from the latest reply.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim senddat As String
        Dim senddat1 As String
        Dim senddat2 As String

        DDE_READ()
        If gs232b_sw = 1 Then
            If Option1.Checked = True Then
                ' Example: Text3 "87.9" and Text4 "-3.2" give "W087 000" plus CR. Int(-3.2) is -4,
                ' and negative values are sent as 000.
                senddat1 = VB6.Format(Int(Val(Text3.Text)), "000")
            Else
                senddat1 = VB6.Format(Int(Val(Text14.Text)), "000")
            End If
            If Option1.Checked = True Then
                If Int(Val(Text4.Text)) >= 0 Then
                    senddat2 = VB6.Format(Int(Val(Text4.Text)), "000")
                Else
                    senddat2 = "000"
                End If
            Else
                If Int(Val(Text15.Text)) >= 0 Then
                    senddat2 = VB6.Format(Int(Val(Text15.Text)), "000")
                Else
                    senddat2 = "000"
                End If

            End If
            senddat = "W" & senddat1 & " " & senddat2 & vbCr
            dat2hex(senddat, put_data)
            data_put(put_data, res)
            Label5.Text = senddat
            put_data = "43320D"
            data_put(put_data, res)
            Label7.Text = "C2"


        End If
        If manyuaru_sw = 1 Then
            put_data = "43320D"
            data_put(put_data, res)
            Label7.Text = "C2"
        End If
        reda_disp()

    End Sub

    ''' <summary>
    ''' Encodes the text as Shift_JIS bytes and writes two uppercase hex digits per byte into
    ''' hexdata. "W1" gives "5731". An empty string leaves hexdata empty, because UBound is -1 and
    ''' the loop does not run.
    ''' </summary>
    Private Sub dat2hex(ByRef tmp As String, ByRef hexdata As String)
        '送信データの10進文字列を16進数文字列に変換
        Dim DECdata() As Byte
        Dim y1 As Short
        Dim hexdat As String
        Dim enc As System.Text.Encoding

        hexdat = ""

        'Shift Jis で取得
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        DECdata = enc.GetBytes(tmp)

        hexdata = ""

        For y1 = 0 To UBound(DECdata)
            '10進数を16進数に変換
            byt2hex(DECdata(y1), hexdat)
            hexdata = hexdata & hexdat

        Next y1
    End Sub
    ''' <summary>
    ''' Splits the byte into its high and low nibbles and maps each to one hex digit, so the result
    ''' always has two characters. 13 gives "0D", 87 gives "57", and 200 gives 12 and 8, which is
    ''' "C8".
    ''' </summary>
    Public Sub byt2hex(ByRef tmpdec As Byte, ByRef tmphex As String)

        Dim buf As Integer
        Dim buf1 As Integer

        buf = Int(tmpdec / 16)
        buf1 = tmpdec Mod 16
        If buf < 10 Then
            tmphex = Trim(Str(buf))
        Else
            Select Case buf
                Case 10
                    tmphex = "A"
                Case 11
                    tmphex = "B"
                Case 12
                    tmphex = "C"
                Case 13
                    tmphex = "D"
                Case 14
                    tmphex = "E"
                Case 15
                    tmphex = "F"
            End Select
        End If
        If buf1 < 10 Then
            tmphex = tmphex & Trim(Str(buf1))
        Else
            Select Case buf1
                Case 10
                    tmphex = tmphex & "A"
                Case 11
                    tmphex = tmphex & "B"
                Case 12
                    tmphex = tmphex & "C"
                Case 13
                    tmphex = tmphex & "D"
                Case 14
                    tmphex = tmphex & "E"
                Case 15
                    tmphex = tmphex & "F"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Redraws the whole map: clears Picture1, draws a crosshair through the centre, and draws
    ''' three circles of radius R, 2R/3 and R/3, where R = Picture1.Width / 2. Under v_kakudo's
    ''' mapping these are the 0, 30 and 60 degree elevation rings. The overlays are drawn in order
    ''' afterwards, so the antenna pointer comes last and sits on top.
    ''' </summary>
    Private Sub reda_disp()
        Dim hosei_x As Double
        Dim x As Double
        Dim y As Double

        Dim g As System.Drawing.Graphics
        Dim buf_pen As System.Drawing.Pen

        Dim p1 As Single
        Dim p2 As Single
        Dim p3 As Single
        Dim p4 As Single
        Dim s3 As Single
        Dim s4 As Single
        g = AutoGraphics(Picture1)
        Picture1_Cls()

        buf_pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 255, 255))

        p1 = 0
        p2 = Picture1.Height / 2
        p3 = Picture1.Width
        p4 = Picture1.Height / 2
        g.DrawLine(buf_pen, p1, p2, p3, p4)
        p1 = Picture1.Width / 2
        p2 = 0
        p3 = Picture1.Width / 2
        p4 = Picture1.Height
        g.DrawLine(buf_pen, p1, p2, p3, p4)

        '同心円
        hosei_x = Picture1.Width / 2
        x = Picture1.Width / 2
        y = Picture1.Height / 2
        s3 = x - hosei_x
        s4 = y - hosei_x
        g.DrawEllipse(buf_pen, s3, s4, CSng(hosei_x * 2), CSng(hosei_x * 2))
        s3 = x - hosei_x * 2 / 3
        s4 = y - hosei_x * 2 / 3
        g.DrawEllipse(buf_pen, s3, s4, CSng(hosei_x * 2 / 3 * 2), CSng(hosei_x * 2 / 3 * 2))
        s3 = x - hosei_x / 3
        s4 = y - hosei_x / 3
        g.DrawEllipse(buf_pen, s3, s4, CSng(hosei_x / 3 * 2), CSng(hosei_x / 3 * 2))

        buf_pen.Dispose()
        g.Dispose()
        '手動追尾座標表示
        manyuaru_set()
        '衛星位置表示
        eisei_disp()
        '月位置表示
        moon_disp()
        'アンテナポインタ表示
        ANT_DISP()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Redraws the click marker while SV_MOUSE_PUSH is 1. reda_disp clears the picture first, so
    ''' the marker disappears on the first redraw after manual tracking ends.
    ''' </summary>
    Private Sub manyuaru_set()
        Dim myBrush As System.Drawing.SolidBrush
        Dim myBrush2 As System.Drawing.SolidBrush
        Dim s3 As Single
        Dim s4 As Single

        Dim g2 As System.Drawing.Graphics

        g2 = AutoGraphics(Picture1)

        If SV_MOUSE_PUSH = 1 Then
            myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 255))

            s3 = SV_MOUSE_X - 3.5
            s4 = SV_MOUSE_Y - 3.5
            g2.FillEllipse(myBrush, s3, s4, 7, 7)

            myBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 0))
            s3 = SV_MOUSE_X - 2.5
            s4 = SV_MOUSE_Y - 2.5
            g2.FillEllipse(myBrush2, s3, s4, 5, 5)

            myBrush.Dispose()
            myBrush2.Dispose()
        End If
        g2.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the antenna as a lime line from the centre to its reported AZ/EL, using the same polar
    ''' mapping as the other overlays: north up, azimuth increasing clockwise. Negative values are
    ''' clamped to 0, so the c_el &gt;= 0 branch always draws. Example with width 200: AZ 90 and EL
    ''' 45 give radius 50, sin 1 and cos 0, so the line ends 50 pixels right of the centre.
    ''' </summary>
    Private Sub ANT_DISP()
        Dim myBrush As System.Drawing.SolidBrush
        Dim myBrush2 As System.Drawing.SolidBrush
        Dim g2 As System.Drawing.Graphics

        Dim tmp As Double
        Dim tmp2 As Double
        Dim c_el As Double
        Dim c_az As Double
        Dim pi As Double
        Dim s_rad As Double
        Dim s_hankei As Double '半径
        Dim myPen As System.Drawing.Pen
        Dim p1 As Single
        Dim p2 As Single
        Dim p3 As Single
        Dim p4 As Single
        Dim s3 As Single
        Dim s4 As Single

        If EL < 0 Then
            c_el = 0
        Else
            c_el = EL
        End If

        If AZ < 0 Then
            c_az = 0
        Else
            c_az = AZ
        End If

        g2 = AutoGraphics(Picture1)

        pi = 4 * System.Math.Atan(1)

        s_hankei = Picture1.Width / 2 / 90 * (90 - c_el)

        s_rad = c_az * pi / 180
        tmp = (s_hankei * System.Math.Sin(s_rad))
        tmp2 = (s_hankei * System.Math.Cos(s_rad))
        If c_el >= 0 Then
            myPen = New System.Drawing.Pen(System.Drawing.Color.Lime)
            myPen.Width = 3
            p1 = Picture1.Width / 2
            p2 = Picture1.Height / 2
            p3 = Picture1.Width / 2 + tmp
            p4 = Picture1.Height / 2 - tmp2
            g2.DrawLine(myPen, p1, p2, p3, p4)

            myPen.Dispose()

            myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)

            s3 = Picture1.Width / 2 + tmp - 3.5
            s4 = Picture1.Height / 2 - tmp2 - 3.5
            g2.FillEllipse(myBrush, s3, s4, 7, 7)

            myBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.Red)
            s3 = Picture1.Width / 2 + tmp - 2.5
            s4 = Picture1.Height / 2 - tmp2 - 2.5
            g2.FillEllipse(myBrush2, s3, s4, 5, 5)

            myBrush.Dispose()
            myBrush2.Dispose()
        End If
        g2.Dispose()
    End Sub

    ''' <summary>
    ''' Plots the point given by Text3 (azimuth) and Text4 (elevation) with a green centre, but only
    ''' when the elevation is 0 or more. Elevation 0 lands on the outer circle, and 90 lands at the
    ''' centre.
    ''' </summary>
    Private Sub eisei_disp()
        '衛星位置表示
        Dim myBrush As System.Drawing.SolidBrush
        Dim myBrush2 As System.Drawing.SolidBrush
        Dim g2 As System.Drawing.Graphics
        Dim tmp As Double
        Dim tmp2 As Double
        Dim pi As Double
        Dim s_rad As Double
        Dim s_hankei As Double '--------半径
        Dim s3 As Single
        Dim s4 As Single

        g2 = AutoGraphics(Picture1)
        'ラジアン計算
        pi = 4 * System.Math.Atan(1)

        s_hankei = Picture1.Width / 2 / 90 * (90 - Val(Text4.Text))
        s_rad = Val(Text3.Text) * pi / 180
        tmp = (s_hankei * System.Math.Sin(s_rad))
        tmp2 = (s_hankei * System.Math.Cos(s_rad))
        If Val(Text4.Text) >= 0 Then
            myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)

            s3 = Picture1.Width / 2 + tmp - 3.5
            s4 = Picture1.Height / 2 - tmp2 - 3.5
            g2.FillEllipse(myBrush, s3, s4, 7, 7)

            myBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(0, 255, 0))
            s3 = Picture1.Width / 2 + tmp - 2.5
            s4 = Picture1.Height / 2 - tmp2 - 2.5
            g2.FillEllipse(myBrush2, s3, s4, 5, 5)

            myBrush.Dispose()
            myBrush2.Dispose()
        End If
        g2.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same mapping as eisei_disp, but for Text14 and Text15 and with a yellow centre.
    ''' Points below the horizon are not drawn.
    ''' </summary>
    Private Sub moon_disp()
        '月位置表示
        Dim myBrush As System.Drawing.SolidBrush
        Dim myBrush2 As System.Drawing.SolidBrush
        Dim g2 As System.Drawing.Graphics
        Dim tmp As Double
        Dim tmp2 As Double
        Dim pi As Double
        Dim s_rad As Double
        Dim s_hankei As Double '半径
        Dim s3 As Single
        Dim s4 As Single

        g2 = AutoGraphics(Picture1)
        'ラジアン計算
        pi = 4 * System.Math.Atan(1)

        s_hankei = Picture1.Width / 2 / 90 * (90 - Val(Text15.Text))
        s_rad = Val(Text14.Text) * pi / 180
        tmp = (s_hankei * System.Math.Sin(s_rad))
        tmp2 = (s_hankei * System.Math.Cos(s_rad))
        If Val(Text15.Text) >= 0 Then
            myBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)

            s3 = Picture1.Width / 2 + tmp - 3.5
            s4 = Picture1.Height / 2 - tmp2 - 3.5
            g2.FillEllipse(myBrush, s3, s4, 7, 7)

            myBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.Yellow)
            s3 = Picture1.Width / 2 + tmp - 2.5
            s4 = Picture1.Height / 2 - tmp2 - 2.5
            g2.FillEllipse(myBrush2, s3, s4, 5, 5)

            myBrush.Dispose()
            myBrush2.Dispose()
        End If
        g2.Dispose()
    End Sub


End Class
