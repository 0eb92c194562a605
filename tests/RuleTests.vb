''' <summary>The rules that the jobs rest on, on a Form1 of their own or through the loaded program.</summary>
<Collection("Program")>
Public Class RuleTests
    Private ReadOnly rig As Rig

    Public Sub New(ByVal rig As Rig)
        Me.rig = rig
    End Sub

    ''' <summary>
    ''' A Form1 that is not loaded and whose timer is stopped, with the 180-px chart and the tolerance
    ''' of Form1_Load.
    ''' </summary>
    Private Function NewForm() As kgs232b2.Form1
        Return rig.Ui(Function()
                          Dim form As New kgs232b2.Form1()
                          form.Timer1.Enabled = False
                          form.Picture1.Size = New Drawing.Size(180, 180)
                          Rig.SetField(form, "stpoint_x", 90.0)
                          Rig.SetField(form, "stpoint_y", 90.0)
                          Rig.SetField(form, "h_gosa", 2.0)
                          Rig.SetField(form, "v_gosa", 2.0)
                          Return form
                      End Function)
    End Function

    ''' <summary>
    ''' With the chart centre at (90, 90), elevation is expected to be 90 minus the pixel distance
    ''' from the centre, e.g. (150, 30) is about 84.85 px away, giving about 5.147. Azimuth grows
    ''' clockwise from up, so straight up gives 360 rather than 0; the centre itself gives 270.
    ''' </summary>
    <Theory>
    <InlineData(150, 30, 45, 5.1471862576)>
    <InlineData(150, 150, 135, 5.1471862576)>
    <InlineData(30, 150, 225, 5.1471862576)>
    <InlineData(30, 30, 315, 5.1471862576)>
    <InlineData(180, 90, 90, 0)>
    <InlineData(90, 180, 180, 0)>
    <InlineData(0, 90, 270, 0)>
    <InlineData(90, 0, 360, 0)>
    <InlineData(90, 90, 270, 90)>
    <InlineData(120, 90, 90, 60)>
    Public Sub ChartPoint_GivesAzimuthAndElevation(ByVal x As Double, ByVal y As Double, ByVal az As Double, ByVal el As Double)
        Dim form As kgs232b2.Form1 = NewForm()
        ' Both angles are compared to six decimal places.
        Assert.Equal(az, CDbl(Rig.Invoke(form, "h_kakudo", x, y)), 6)
        Assert.Equal(el, CDbl(Rig.Invoke(form, "v_kakudo", x, y)), 6)
    End Sub

    <Fact>
    Public Sub Command_GoesOnTheWireAsItsBytes()
        Dim form As kgs232b2.Form1 = NewForm()
        ' Reflection writes the ByRef output back into args(1), so the array must be kept to read
        ' the result; each character becomes two uppercase hex digits.
        Dim args As Object() = {"W1" & vbCr, ""}
        Rig.Invoke(form, "dat2hex", args)
        Assert.Equal("57310D", args(1))
        Dim hex As String = ""
        form.byt2hex(200, hex)
        Assert.Equal("C8", hex)
        Dim value As Byte
        kgs232b2.HEXCNV("4D", value)
        Assert.Equal(77, CInt(value))
        ' A non-hex first digit is expected to give 15, the same as "0F".
        kgs232b2.HEXCNV("zF", value)
        Assert.Equal(15, CInt(value))

        ' Sent(mark) returns only what went out after this mark, so the check ignores traffic from
        ' earlier tests on the shared rig.
        Dim mark As Integer = rig.Mark()
        Dim res As String = ""
        ' Only the whole pair "4D" is expected to go out, as the byte "M"; the odd trailing "3" is
        ' not sent.
        rig.Ui(Sub() kgs232b2.data_put("4D3", res))
        Assert.Equal("0", res)
        rig.Mark()
        Assert.Equal("M", rig.Sent(mark))
        ' Ends the rotator's command, so that the next one is not taken as "M..."
        rig.Ui(Sub() kgs232b2.data_put("0D", res))
    End Sub

    <Fact>
    Public Sub RotatorReply_IsParsedIntoAzimuthAndElevation()
        Dim form As kgs232b2.Form1 = NewForm()
        ' Text before "AZ=" is skipped; a line with neither field leaves the stored values
        ' unchanged, and "AZ=" without "EL=" makes the method throw, which reflection wraps.
        Rig.Invoke(form, "AZ_EL_CHECK", "xAZ=123 EL=045" & vbCr)
        Assert.Equal(123.0, Rig.Field(form, "AZ"))
        Assert.Equal(45.0, Rig.Field(form, "EL"))
        Rig.Invoke(form, "AZ_EL_CHECK", "mode 360" & vbCr)
        Assert.Equal(123.0, Rig.Field(form, "AZ"))
        Assert.Throws(Of TargetInvocationException)(Sub() Rig.Invoke(form, "AZ_EL_CHECK", "AZ=123" & vbCr))
    End Sub

    ''' <summary>
    ''' Manual mode ends only when both azimuth and elevation are within 2 degrees of the target, 2
    ''' included; the azimuth gap is measured across 0/360, so 1 and 359 count as 2 apart.
    ''' </summary>
    <Theory>
    <InlineData(100, 101.4, 29.6, True)>
    <InlineData(100, 98, 32, True)>
    <InlineData(100, 103, 30, False)>
    <InlineData(100, 97, 30, False)>
    <InlineData(100, 100, 33, False)>
    <InlineData(100, 100, 27, False)>
    <InlineData(0, 0, 30, True)>
    <InlineData(1, 359, 30, True)>
    <InlineData(359, 1, 30, True)>
    <InlineData(0, 180, 30, False)>
    Public Sub ManualMode_EndsWithinTwoDegrees(ByVal az As Double, ByVal target_az As Double, ByVal target_el As Double, ByVal ends As Boolean)
        Dim form As kgs232b2.Form1 = NewForm()
        Rig.SetField(form, "manyuaru_sw", CShort(1))
        Rig.SetField(form, "AZ", az)
        Rig.SetField(form, "EL", 30.0)
        Rig.SetField(form, "sv_m_hkaku", target_az)
        Rig.SetField(form, "sv_m_vkaku", target_el)
        ' The check runs on the UI thread through the rig.
        rig.Ui(Sub() Rig.Invoke(form, "manyuaru_end_check"))
        Assert.Equal(If(ends, 0S, 1S), Rig.Field(form, "manyuaru_sw"))
    End Sub
End Class
