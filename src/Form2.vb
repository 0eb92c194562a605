''' <summary>
''' Settings window for the controller's calibration. Each button sets set_sw and sends its
''' command; Form1.receive_proc shows the reply in the label that set_sw names. Closing the
''' window sets set_sw back to 0, so chart clicks and the position display work again.
''' </summary>
Friend Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub send_command(ByVal sw As Short, ByVal hex_data As String)
        set_sw = sw
        put_data = hex_data
        data_put(put_data, res)
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        send_command(1, "4F0D") 'O
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        send_command(2, "460D") 'F
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        send_command(3, "5033360D") 'P36
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        send_command(3, "5034350D") 'P45
    End Sub

    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        send_command(4, "4F320D") 'O2
    End Sub

    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        send_command(5, "46320D") 'F2
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        send_command(6, "43320D") 'C2
    End Sub

    Private Sub Form2_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        set_sw = 0
    End Sub
End Class
