' Shared helpers for the forms: reading and writing INI settings through kernel32, playing WAV
' files, timed waits, hex conversion, sending hex text out of Form1's MSComm1 control, and
' clearing Form1's Picture1. data_put pauses first, then repeatedly hands the front two characters
' to HEXCNV and sends the resulting byte, reporting the outcome in res. Picture1_Cls relies on
' AutoGraphics to make sure the picture box has a bitmap before drawing on it. The public fields
' hold settings and results that other code reads and writes.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing     ' Systemモジュールを読み込む
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Module Module1
	'汎用

	Public hkiten As String

	Public gs232b_PORT As String
	Public gs232b_TIMER As String
	Public gs232b_SAT As String

	Public GS232B_TOP_LEFT As String
	Public Const INI_file As String = "kgs232b.ini"

	Private gobj_IE As Object

	Public set_sw As Short

	Public res As String
	Public put_data As String

	''汎用API
	Public Declare Function WinHelpByStr Lib "user32" Alias "WinHelpA" (ByVal hwnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As String) As Integer
	Public Const HELP_QUIT As Integer = &H2
	Public Const HELP_INDEX As Integer = &H3
	Public Const HELP_HELPONHELP As Integer = &H4
	Public Const HELP_CONTEXTPOPUP As Integer = &H8
	Public Const HELP_KEY As Integer = &H101&
	Public Const HELP_COMMAND As Integer = &H102&
	Public Const HELP_FINDER As Integer = &HB
	Public Const HELP_CONTENTS As Integer = &H3

	Private Declare Function sndPlaySound Lib "winmm" Alias "sndPlaySoundA" (ByVal lpszSoundName As String, ByVal uFlags As Integer) As Integer
	Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

	''' <summary>
	''' Reads into a 255-character buffer and keeps the text before the first null character; a
	''' missing key or section yields "ERROR".
	''' </summary>
	Public Function GetINIValue(ByRef KEY As String, ByRef Section As String, ByRef ININame As String) As String
		Dim buf As New VB6.FixedLengthString(255)
		Call GetPrivateProfileString(Section, KEY, "ERROR", buf.Value, 255, ININame)
		GetINIValue = Microsoft.VisualBasic.Left(buf.Value, InStr(1, buf.Value, vbNullChar) - 1)
	End Function

	Public Function SetINIValue(ByVal Value As String, ByRef KEY As String, ByRef Section As String, ByRef ININame As String) As Boolean
		Dim Ret As Integer
		Ret = WritePrivateProfileString(Section, KEY, Value, ININame)
		' The API returns zero on failure, so True means the value was written.
		SetINIValue = Ret <> 0
	End Function

	''ＷＡＶＥファイルの再生
	Public Sub WavePlay(ByRef FileName As String)
		' Flag 1 is SND_ASYNC, so the call returns while the sound keeps playing.
		Call sndPlaySound(FileName, 1)
	End Sub

	Public Function WaitTimer(ByRef sc As Single) As Double
		Dim StatTime As Double
		StatTime = Microsoft.VisualBasic.DateAndTime.Timer
		' Timer counts seconds since midnight; adding 86400 and taking Mod 86400 keeps the elapsed
		' time positive across midnight, e.g. start 86399.9, now 0.05 gives 0.15.
		Do Until (Microsoft.VisualBasic.DateAndTime.Timer - StatTime + 86400) Mod 86400 > sc
			' Pumping events keeps the forms responsive during the wait.
			System.Windows.Forms.Application.DoEvents()
		Loop
		WaitTimer = Microsoft.VisualBasic.DateAndTime.Timer
	End Function

	''' <summary>
	''' Same wait as WaitTimer but without DoEvents, so the user interface does not respond until it
	''' ends.
	''' </summary>
	Public Function WaitTimer1(ByRef sc As Single) As Double
		Dim StatTime As Double
		StatTime = Microsoft.VisualBasic.DateAndTime.Timer
		Do Until (Microsoft.VisualBasic.DateAndTime.Timer - StatTime + 86400) Mod 86400 > sc
		Loop
		WaitTimer1 = Microsoft.VisualBasic.DateAndTime.Timer
	End Function

	''' <summary>
	''' Builds a two-digit hex string from a decimal string, e.g. "171": 171/16 gives quotient 10
	''' ("A") and remainder 11 ("B"), so "AB".
	''' </summary>
	Public Sub dec2hex(ByRef tmpdec As String, ByRef tmphex As String)
		Dim tmpquotient As Short
		Dim tmpremain As Short
		tmpquotient = Int(Val(CStr(tmpdec / 16)))
		tmpremain = Val(tmpdec) Mod 16

		If tmpquotient < 10 Then
			tmphex = Trim(Str(tmpquotient))
		Else
			Select Case tmpquotient - 10
				Case 0 : tmphex = "A"
				Case 1 : tmphex = "B"
				Case 2 : tmphex = "C"
				Case 3 : tmphex = "D"
				Case 4 : tmphex = "E"
				Case 5 : tmphex = "F"
			End Select
		End If

		If tmpremain < 10 Then
			tmphex = tmphex & Trim(Str(tmpremain))
		Else
			Select Case tmpremain - 10
				Case 0 : tmphex = tmphex & "A"
				Case 1 : tmphex = tmphex & "B"
				Case 2 : tmphex = tmphex & "C"
				Case 3 : tmphex = tmphex & "D"
				Case 4 : tmphex = tmphex & "E"
				Case 5 : tmphex = tmphex & "F"
			End Select
		End If
	End Sub

	''' <summary>
	''' Turns the first two characters of IN_DATA into a byte, e.g. "3F" gives 3*16+15 = 63;
	''' characters other than 0-9 and uppercase A-F add nothing.
	''' </summary>
	Public Sub HEXCNV(ByRef IN_DATA As String, ByRef outdata As Byte)
		Dim CODE As String
		Dim ADDR As Short
		Dim hexValue As Byte

		CODE = Mid(IN_DATA, 1, 1)

		hexValue = 0
		If CODE >= "0" And CODE <= "9" Then
			' With Option Strict Off both strings are converted to numbers before subtracting.
			hexValue = (CODE - "0") * 16
		ElseIf CODE >= "A" And CODE <= "F" Then
			Select Case CODE
				Case "A" : ADDR = 10
				Case "B" : ADDR = 11
				Case "C" : ADDR = 12
				Case "D" : ADDR = 13
				Case "E" : ADDR = 14
				Case "F" : ADDR = 15
			End Select
			hexValue = ADDR * 16
		End If

		CODE = Mid(IN_DATA, 2, 1)
		If CODE >= "0" And CODE <= "9" Then
			hexValue = hexValue + (CODE - "0")
		ElseIf CODE >= "A" And CODE <= "F" Then
			Select Case CODE
				Case "A" : ADDR = 10
				Case "B" : ADDR = 11
				Case "C" : ADDR = 12
				Case "D" : ADDR = 13
				Case "E" : ADDR = 14
				Case "F" : ADDR = 15
			End Select
			hexValue = hexValue + ADDR
		End If
		outdata = hexValue
	End Sub


	''' <summary>
	''' The parameters hide the module fields of the same names, so only the caller's arguments are
	''' used.
	''' </summary>
	Public Sub data_put(ByRef put_data As String, ByRef res As String)
		'
		'文字列変換用
		'
		Dim max_dat As Integer
		Dim i As Short
		Dim save_dat As String

		WaitTimer1(0.1)

		'エラートラップセット
		On Error GoTo Rti_SET_ERR
		'切り出せる最大数を求める。
		save_dat = put_data
		' A trailing odd character is ignored, e.g. length 5 sends two bytes; an empty string
		' sends nothing and still reports "0".
		max_dat = Int(Len(save_dat) / 2)
		If max_dat <= 0 Then
			res = "0"
			Exit Sub
		End If
		For i = 0 To max_dat - 1
			'文字列をHEXコードに変換する。

			Dim hex_dat As Byte

			Call HEXCNV(save_dat, hex_dat)
			Dim SendByte As Byte()
			ReDim SendByte(0)
			SendByte(0) = hex_dat
			' Each byte goes out as its own one-element array before the front two characters are
			' dropped.
			My.Forms.Form1.MSComm1.Output = SendByte
			'次のポインタにする。
			save_dat = Mid(save_dat, 3)
		Next i
		res = "0"
		Exit Sub
Rti_SET_ERR:
		' Any runtime error during conversion or sending ends up here and reports "1".
		res = "1"

	End Sub


	Public Function AutoGraphics(ByVal picSource As PictureBox) As Graphics
		If picSource.Image Is Nothing Then
			' Creating a bitmap sized to the client area gives Graphics.FromImage an image to draw
			' on; the caller must dispose the returned Graphics.
			picSource.Image = New Bitmap(picSource.ClientRectangle.Width, picSource.ClientRectangle.Height)
		End If
		Return Graphics.FromImage(picSource.Image)
	End Function


	Public Sub Picture1_Cls()
		Dim g As Graphics


		g = AutoGraphics(My.Forms.Form1.Picture1)
		' Color.Empty has all ARGB components zero, so the picture is cleared to transparent.
		g.Clear(System.Drawing.Color.Empty)
		g.Dispose()

	End Sub

End Module
