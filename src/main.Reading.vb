' Drives a temperature reader form. On load it restores the language, limits, calibration and
' email settings, then opens the sensor port and checks the device before enabling Timer_sensor.
' Each sensor tick hands the read to threadRead on a worker thread, and threadFlag lets only one
' read run at a time; threadRead smooths the raw thermocouple and environment values into temp1000
' and tempEnvir. A later tick calibrates those values, converts units, updates the labels and the
' running max, min and average, and fires sound or program alarms against the limits. SaveData
' appends the shown label texts to an hourly CSV file, and small helpers convert between binary,
' decimal and hex strings.
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Threading

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the sensor port through InitSensor, which leaves its result in openPortName. A value
    ''' of -1 or 0 stops with a message and leaves reading off. Any other value is taken as the COM
    ''' number, so 3 shows "COM3" and locks the port box.
    ''' </summary>
    Public Sub OpenPort() ''串口选择
        Try
            '返回值小于0打开串口失败 = 0设备不存在 = 2波特率不支持 需要关闭设备 再重新开启 = 1 成功
            InitSensor(0, openPortName)
        Catch ex As Exception
            ' An exception is only shown; the code still checks openPortName afterwards, so
            ' whatever value it held decides the outcome.
            MessageBox.Show(ex.Message)
        End Try
        If openPortName = -1 Then
            MsgBox(indexHtValue(htShowText, "Open error"))
            cboCOM.Text = indexHtValue(htShowText, "Open error")
            rabRead.Checked = False
            rabStop.Checked = True
            Exit Sub
        ElseIf openPortName = 0 Then
            MsgBox(indexHtValue(htShowText, "Device error"))
            cboCOM.Text = indexHtValue(htShowText, "Device error")
            rabRead.Checked = False
            rabStop.Checked = True
            Exit Sub
        End If
        rabRead.Checked = True
        rabStop.Checked = False
        cboCOM.Text = "COM" & openPortName
        cboCOM.Enabled = False
    End Sub
    ''' <summary>
    ''' Finds the value by walking every entry and comparing keys with a late-bound =. It returns
    ''' the first match, or Nothing when the key is absent, which callers then concatenate or show
    ''' as empty text.
    ''' </summary>
    Public Shared Function indexHtValue(ByVal ht As Hashtable, ByVal key As String) As String ''查询词典的值 根据key
        Dim de As DictionaryEntry
        Dim h As IDictionaryEnumerator
        h = ht.GetEnumerator
        While h.MoveNext
            de = h.Current
            If de.Key = key Then
                Return de.Value
            End If
        End While
        Return Nothing
    End Function
    Public Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GroupBox4.Hide()
        Dim lastArr() As String
        If My.Settings.firstRunProgramer Then
            Dim f As New FormFirsSelectLanguage
            f.ShowDialog()
        End If
        ' The language must be read and htShowText loaded before any other step, since the column
        ' headers, port messages and device labels below all look up their text in it.
        Dim strDefaultLanguage As String = LanguageSwitch.ReadDefaultLanguage
        LanguageSwitch.getNames(Me, strDefaultLanguage)
        htShowText = LanguageSwitch.ReadShowTextResource(Me.Name, strDefaultLanguage)
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add("NO", indexHtValue(htShowText, "NO"))
        DataGridView1.Columns.Add("Time", indexHtValue(htShowText, "Time"))
        DataGridView1.Columns.Add("Environment", indexHtValue(htShowText, "Environment"))
        DataGridView1.Columns.Add("Thermocouple", indexHtValue(htShowText, "Thermocouple"))

        cboLanguage.DataSource = LanguageSwitch.GetLanguageList()
        cboLanguage.DisplayMember = "languageName"
        cboLanguage.ValueMember = "languageValue"
        ' The saved setting is used as a position in the language list, so it must stay within the
        ' list's length.
        cboLanguage.SelectedIndex = My.Settings.Language  '选择上次的语言

        Call InitTeeChart()

        timer_Email.Enabled = False
        CHic = "T"

        RB_alarm2.Checked = True
        ' OpenPort and CheckDevice both run before the saved settings are shown, so a failed port
        ' or device leaves Timer_sensor off and the radio buttons on Stop.
        Call OpenPort()

        NotifyIcon1.Visible = True
        NotifyIcon1.Text = "sensor-vendor.example"
        RecordTimeInterval = My.Settings.RecordSavedat
        Call CheckDevice()
        ' A device that fails the first check gets exactly one more try, and that result decides
        ' whether Timer_sensor runs.
        If Lab1000.Text = "ERRtype" Then
            Call CheckDevice()
        Else

        End If
        txtTherUpper.Text = My.Settings.TherUpper
        txtTherLower.Text = My.Settings.TherLower
        txtEnviUpper.Text = My.Settings.EnviUpper
        txtEnviLower.Text = My.Settings.EnviLower
        txtTWavPath.Text = My.Settings.soundTWavPath
        txtTExePath.Text = My.Settings.exeTPath
        txtEWavPath.Text = My.Settings.soundEWavPath
        txtEExePath.Text = My.Settings.exeEPath
        If My.Settings.TSoundAlarm Then
            chkTASound.Checked = True
        End If
        If My.Settings.TExeAlarm Then
            chkTAExe.Checked = True
        End If
        If My.Settings.ESoundAlarm Then
            chkEASound.Checked = True
        End If
        If My.Settings.EExeAlarm Then
            chkEAExe.Checked = True
        End If
        TB_couple.Text = My.Settings.errorT1000
        TB_err.Text = My.Settings.ErrorRepair

        txtTherOffset.Text = My.Settings.ThermometerOffset
        txtTherGain.Text = My.Settings.ThermometerGain
        txtEnviOffset.Text = My.Settings.EnvironmentOffset
        txtEnviGain.Text = My.Settings.EnvironmentGain

        If My.Settings.RecordFile Then
            rabRecordFile.Checked = True
            rabRecordStop.Checked = False
        Else
            rabRecordFile.Checked = False
            rabRecordStop.Checked = True
        End If
        Me.txtSaveDir.Text = My.Settings.SaveDir
        Me.txtOpenDir.Text = My.Settings.SaveDir
        NUD_read.Value = My.Settings.ReadingInterval
        nudRecord.Value = My.Settings.RecordingInterval
        ' The spin boxes hold seconds and timers take milliseconds, so a reading interval of 5
        ' gives 5000.
        Timer_sensor.Interval = NUD_read.Value * 1000
        TimerLogData.Interval = nudRecord.Value * 1000
        Dim emailArr(6) As String
        nudEmail.Value = My.Settings.SendMailTick

        ' The mail interval is in minutes, so 2 gives 2 * 60 * 1000 = 120000 ms.
        timer_Email.Interval = nudEmail.Value * 60 * 1000
        If My.Settings.SendEmailType = 0 Then
            rabSendserial.Checked = True
        Else
            rabSendAlarm.Checked = True
        End If

        ' EmailSetting keeps its fields joined by "^". A shorter saved text such as "host^me"
        ' fills only the first slots; the rest stay Nothing, which the text boxes show as empty.
        lastArr = My.Settings.EmailSetting.Split("^")
        For t = 0 To lastArr.Length - 1
            emailArr(t) = lastArr(t)
        Next
        Try
            TBhost.Text = emailArr(0)
            TBemail.Text = emailArr(1)
            TBname.Text = emailArr(2)
            TBpassword.Text = emailArr(3)
            TBreceiveEmail.Text = emailArr(4)
            txtprefix.Text = emailArr(5)
        Catch ex As Exception
            TBhost.Text = ""
            TBemail.Text = ""
            TBname.Text = ""
            TBpassword.Text = ""
            TBreceiveEmail.Text = ""
            txtprefix.Text = ""
        End Try

        If My.Settings.Temp_UnitCF = 0 Then
            rabUnitC.Checked = True
            rabUnitF.Checked = False
        Else
            rabUnitC.Checked = False
            rabUnitF.Checked = True
        End If
        ' Running at startup overrides the saved email choice and turns on automatic logging,
        ' sending and recording together.
        If My.Settings.RunStartUp Then
            rabLogAuto.Checked = True
            rabEmailSend.Checked = True
            rabRecordFile.Checked = True
        Else
            rabLogManual.Checked = True
            If My.Settings.EmailRun Then
                rabEmailSend.Checked = True
            Else
                rabEmailStop.Checked = True
            End If

        End If
        ' Set only after every control has been filled in, marking that loading is finished.
        isFormLoadOver = True

    End Sub
    Public Sub InitTeeChart()
        With TChart1
            .Legend.Visible = True
        End With
    End Sub
    ''' <summary>
    ''' Seeds max, min and average from the first calibrated reading, so later ticks compare against
    ''' a real value instead of zero. While the thermocouple is open, its labels show the bare
    ''' captions.
    ''' </summary>
    Public Sub MaxMinAverage_firstData()
        maxTEMP = tempEnvir
        minTEMP = tempEnvir
        avtemp = tempEnvir
        Lab_max.Text = indexHtValue(htShowText, "Max") & Format(maxTEMP, "0.00")
        Lab_min.Text = indexHtValue(htShowText, "Min") & Format(minTEMP, "0.00")
        Lab_AV.Text = indexHtValue(htShowText, "Avg") & Format(avtemp, "0.00")
        max1000 = temp1000
        min1000 = temp1000
        av1000 = temp1000
        ' An open thermocouple shows ERRtype instead of statistics.
        If openThermocouple Then
            Lab1000.Text = "ERRtype"
            Lab1000.BackColor = Color.Brown
            Lab1000max.Text = indexHtValue(htShowText, "Max")
            Lab1000min.Text = indexHtValue(htShowText, "Min")
            Lab1000ave.Text = indexHtValue(htShowText, "Avg")
        Else
            Lab1000min.Text = indexHtValue(htShowText, "Min") & Format(min1000, "0.00")
            Lab1000max.Text = indexHtValue(htShowText, "Max") & Format(max1000, "0.00")
            Lab1000ave.Text = indexHtValue(htShowText, "Avg") & Format(av1000, "0.00")
        End If
    End Sub
    Private Sub BtnToTray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
        NotifyIcon1.Visible = True
        NotifyIcon1.Text = "sensor-vendor.example"
    End Sub
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub MenuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Show()
    End Sub
    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Public Sub Delay(ByVal x As Integer)
        Dim z As Double
        For x = 0 To 90
            z = z
        Next x
    End Sub
    ''' <summary>
    ''' Reads the string from its leftmost digit, weighting each digit by 2 raised to the count of
    ''' digits still after it: "101" gives 1*4 + 0*2 + 1*1 = 5. An empty string counts as "0", and a
    ''' character CInt can't convert jumps to err_line and returns -1.
    ''' </summary>
    Function Bin2Dec(ByVal strBin As String) As Double ''二进制转十进制
        On Error GoTo err_line
        Dim I As Double, laDec As Double, N As Double
        laDec = 0
        If strBin = "" Then strBin = "0"
        N = Len(strBin)
        For I = 1 To N
            laDec = laDec + (CInt(Strings.Left(strBin, 1)) * (2 ^ (Len(strBin) - 1)))
            strBin = Strings.Right(strBin, Len(strBin) - 1)
        Next
        Bin2Dec = laDec
        Exit Function

err_line:
        Bin2Dec = -1
    End Function
    Function Dec2Bin(ByVal bDec As Double) As String ''十进制转成二级制
        On Error GoTo bug
        ' Only values up to 255 are turned into bits; larger ones give "-1".
        If bDec > 255 Then Dec2Bin = "-1" : Exit Function
        Dim strBin As String
        strBin = ""
        ' Builds the digits from the lowest bit up by prepending each remainder, so 5 gives 1,
        ' then 01, then 101. Zero or a negative value skips the loop.
        Do While bDec > 0
            strBin = bDec Mod 2 & strBin
            bDec = Fix(bDec / 2)
        Loop

        ' Pads to eight characters, so 5 becomes "00000101" and 0 becomes "00000000".
        If Len(strBin) < 9 Then
            Do While Len(strBin) < 8
                strBin = "0" + strBin
            Loop
        End If
        Dec2Bin = strBin
        Exit Function
bug:
        Dec2Bin = "0"
    End Function
    ''' <summary>
    ''' Gives two uppercase hex digits for a byte: 10 gives "0A" and 200 gives "C8".
    ''' </summary>
    Function Hex2bit(ByVal var As Byte) As String  ''十六进制 转换成 2 位 ''字符串
        If var < 16 Then
            Hex2bit = "0" + Hex(var)
        Else
            Hex2bit = Hex(var)
        End If
    End Function
    Function HexToBcd(ByVal str As String) As Double ''16进制 转10进制
        Dim Sum As Double
        Dim M As String
        Dim i As Integer
        Dim t As Integer
        str = Trim(str)
        t = Len(str)
        ' Walks from the rightmost character, raising 16 to its position: "1F" gives 15*1 + 1*16 =
        ' 31. A character outside 0-9 and A-F resets Sum to zero, and digits to its left are still
        ' added, so "1G" gives 16. An empty string gives 0.
        For i = 0 To t - 1
            M = Mid(str, t - i, 1)
            Select Case M ''十六进制 转十进制
                Case "a", "A" : Sum = Sum + 10 * 16 ^ i
                Case "b", "B" : Sum = Sum + 11 * 16 ^ i
                Case "c", "C" : Sum = Sum + 12 * 16 ^ i
                Case "d", "D" : Sum = Sum + 13 * 16 ^ i
                Case "e", "E" : Sum = Sum + 14 * 16 ^ i
                Case "f", "F" : Sum = Sum + 15 * 16 ^ i
                Case "0" To "9" : Sum = Sum + Val(M) * 16 ^ i
                Case Else : Sum = 0
            End Select
        Next
        HexToBcd = Sum
    End Function
    Public Sub CheckDevice()
        ' Only a reply of 91 to ReadValue(88) counts as the expected device. Any other reply marks
        ' the thermocouple label ERRtype and stops the sensor timer.
        Dim readDeviceV As Byte = ReadValue(88)
        If readDeviceV <> 91 Then
            Lab1000.Text = "ERRtype"
            Lab1000.BackColor = Color.Brown
            Timer_sensor.Enabled = False
            rabRead.Checked = False
            rabStop.Checked = True
        Else
            Lab1000.Text = indexHtValue(htShowText, "Waiting")
            Lab1000.BackColor = Color.Lime
            Timer_sensor.Enabled = True
            rabRead.Checked = True
            rabStop.Checked = False
        End If
    End Sub
    Public Sub GetSerialPortNames()
        For Each sp As String In My.Computer.Ports.SerialPortNames
        Next sp
    End Sub
    Public Function ReceiveSerialData() As String
        Dim MESS As String = ""
        ' Receive strings from a serial port.
        Using com1 As IO.Ports.SerialPort = My.Computer.Ports.OpenSerialPort("COM4")
            Dim returnStr As String
            Do
                returnStr = com1.ReadExisting
                If returnStr = "" Then
                    Exit Do
                Else
                    MESS = MESS & returnStr & vbNewLine
                End If
            Loop
        End Using
        Return MESS
    End Function
    Function COMname() As String
        Dim COMstring As String = ""
        Dim com_str As String
        Dim com_Ustring As String
        Dim com_n As Byte
        ' Tries COM1 to COM40 in turn. When several match, the last one wins, and an empty string
        ' means none did; each match also enables Timer_sensor.
        For com_n = 1 To 40
            ' Str puts a leading space before positive numbers, which Trim removes so the name
            ' reads "COM3".
            com_str = "COM" + Trim(Str(com_n)) + Trim(vbNullChar)
            ' The \\.\ prefix is the Windows device-namespace form of a port name.
            com_Ustring = "\\.\" + com_str
            If CH341PtNameIsCH341(com_Ustring) = True Then
                COMstring = com_str
                Timer_sensor.Enabled = True

            End If
        Next com_n

        Return COMstring
    End Function
    Private Sub Draw()
        Dim objGraphics As Graphics = Me.CreateGraphics()
        objGraphics.DrawLine(New Pen(Color.Blue), 10, 10, 100, 100)
        objGraphics.DrawLine(New Pen(Color.Red), 30, 30, 30, 30)
        objGraphics.DrawLine(New Pen(Color.Red), 3, 3, 3, 3)
        objGraphics.DrawEllipse(New Pen(Color.Red), 30, 30, 30, 30)
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Output mode creates TEMPer.bmp in the current directory, emptying it if it already
        ' exists, and the file is closed at once.
        FileOpen(1, "TEMPer.bmp", OpenMode.Output)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Stores the unit as 0 for Celsius and 1 for Fahrenheit; the sensor tick reads this setting
    ''' each time it calibrates.
    ''' </summary>
    Private Sub RB2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If rabUnitC.Checked = True Then
            My.Settings.Temp_UnitCF = 0
        End If
        If rabUnitF.Checked = True Then
            My.Settings.Temp_UnitCF = 1
        End If

    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Timer_sensor.Enabled = False
        Lab1000.Text = "stop"
    End Sub
    Public Sub SaveData()

        Dim defaultpath As String = My.Settings.SaveDir '路径
        Dim filepath As String
        Dim LogDateTime As String
        Dim logTime As DateTime = DateTime.Now()
        ' The name holds year, month, day and hour without padding. Each hour therefore starts a
        ' new file, and readings within one hour append to the same one.
        LogDateTime = logTime.Year & "Y" & logTime.Month & "M" & logTime.Day & "D" & logTime.Hour & "h"
        filepath = defaultpath + "\TH1000" + LogDateTime & ".csv"
        If My.Computer.FileSystem.DirectoryExists(defaultpath) = False Then
            My.Computer.FileSystem.CreateDirectory(defaultpath)
        End If
        Try
            ' The header is written only when the file is missing, so a deleted file gets one
            ' again on the next save.
            If IO.File.Exists(filepath) = False Then '防用户删除目录
                My.Computer.FileSystem.WriteAllText(filepath, "NO,       DateTime,      Thermocouple,  environment" & vbCrLf, True)
            End If
            ' Writes the label texts as shown, so each row carries the unit or ERRtype, with
            ' ListCurve as the row number. Any write error drops this row silently.
            My.Computer.FileSystem.WriteAllText(filepath, ListCurve & "    " & DateTime.Now() & "   " & Lab1000.Text & "      " & Lab75.Text & vbCrLf, True)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    Private Sub Timer_sensor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_sensor.Tick
        ' A last error above 1 stops reading and shows the device error once, since the timer is
        ' disabled before the message.
        If GetLastErr() > 1 Then
            Timer_sensor.Enabled = False
            rabStop.Checked = True
            MessageBox.Show(indexHtValue(htShowText, "Device error"))
            Exit Sub
        End If
        ' threadFlag lets only one read thread run at a time; threadRead sets it back to True when
        ' it finishes. The values handled below are whatever the last finished read left in
        ' temp1000 and tempEnvir.
        If threadFlag = True Then
            ' The thread is created only when no read is running. threadFlag is cleared before the
            ' thread starts, so the next tick can't start a second one.
            Dim readThread As Thread = New Thread(AddressOf threadRead)
            threadFlag = False
            If Read_flag = 0 Then
                Lab75.ForeColor = Color.Red
                Lab1000.ForeColor = Color.Red
            End If
            If Read_flag = 255 Then
                Lab75.ForeColor = Color.Blue
                Lab1000.ForeColor = Color.Blue
            End If
            ' The colours alternate between red and blue from one started read to the next, a
            ' visible sign that reads are still starting.
            Read_flag = Not (Read_flag)

            ' Calibration waits until threadRead has finished once. It changes the shared values
            ' in place, while threadRead keeps its own uncalibrated history in lastTemp and
            ' lastEnvir.
            If firstThreadRead = False Then
                ' Each value is (raw + offset) * gain + repair: raw 25, offset 1, gain 1.02 and
                ' repair 0.5 give 26 * 1.02 + 0.5 = 27.02.
                tempEnvir = (tempEnvir + My.Settings.EnvironmentOffset) * My.Settings.EnvironmentGain
                temp1000 = (temp1000 + (My.Settings.ThermometerOffset)) * My.Settings.ThermometerGain
                tempEnvir += My.Settings.ErrorRepair
                temp1000 += My.Settings.errorT1000
                If My.Settings.Temp_UnitCF = 1 Then '精度由一位变为两位即可 modify 0.1变为0.01
                    ' Fahrenheit is derived from the calibrated Celsius value: 27.02 gives 27.02 *
                    ' 9 / 5 + 32 = 80.636, shown as "80.64 F".
                    tempEnvir = (tempEnvir * 9 / 5) + 32
                    temp1000 = (temp1000 * 9 / 5) + 32

                    Lab75.Text = Format(tempEnvir, "##0.00") & " F"
                    Lab1000.Text = Format(temp1000, "##0.00") & " F"

                Else
                    Lab1000.Text = Format(temp1000, "##0.00") & " C"
                    Lab75.Text = Format(tempEnvir, "##0.00") & " C"

                End If
                firstReadValue = True
                NotifyIcon1.Text = Lab1000.Text
                If tempEnvir > maxTEMP Then
                    maxTEMP = tempEnvir
                    Lab_max.Text = indexHtValue(htShowText, "Max") & Format(maxTEMP, "0.00")
                End If
                If tempEnvir < minTEMP Then
                    minTEMP = tempEnvir
                    Lab_min.Text = indexHtValue(htShowText, "Min") & Format(minTEMP, "0.00")
                End If
                ' The average halves the gap to each new reading rather than keeping a true mean.
                ' An average of 20 and a reading of 22 give 21, so recent readings weigh most.
                avtemp = Format((avtemp + tempEnvir) / 2, "0.00")
                Lab_AV.Text = indexHtValue(htShowText, "Avg") & avtemp
                ' The raw reading decides, as calibration and smoothing change the 1023.75 mark.
                If openThermocouple Then
                    My.Settings.Lab1000 = False
                    Lab1000.Text = "ERRtype"
                    Lab1000.BackColor = Color.Brown
                    Lab1000max.Text = indexHtValue(htShowText, "Max")
                    Lab1000min.Text = indexHtValue(htShowText, "Min")
                    Lab1000ave.Text = indexHtValue(htShowText, "Avg")
                Else
                    My.Settings.Lab1000 = True
                    If temp1000 > max1000 Then
                        max1000 = temp1000
                        Lab1000max.Text = indexHtValue(htShowText, "Max") & Format(max1000, "0.00")
                    End If
                    If temp1000 < min1000 Then
                        min1000 = temp1000
                        Lab1000min.Text = indexHtValue(htShowText, "Min") & Format(min1000, "0.00")
                    End If
                    av1000 = Format((av1000 + temp1000) / 2, "0.00")
                    Lab1000ave.Text = indexHtValue(htShowText, "Avg") & av1000
                End If
            End If
            ' Runs after the calibration above on the same tick, so the seeded max, min and
            ' average are already in display units. The next read starts only after both, so it
            ' can't change the values they use.
            If firstData Then
                firstData = False
                Call MaxMinAverage_firstData()
            End If
            readThread.Start()

        End If

        ' Limits are checked on every tick, even when no new read started, so an alarm repeats
        ' each tick while the value stays outside. Val reads the leading number of the label, so
        ' "27.02 C" compares as 27.02.
        If Val(Lab1000.Text) > Val(txtTherUpper.Text) Or Val(Lab1000.Text) < Val(txtTherLower.Text) Then

            If chkTASound.Checked Then
                ' The sound plays on a background thread, so the tick returns at once and the
                ' thread doesn't keep the program running.
                Dim t As Thread = New Thread(AddressOf playMusic)
                t.IsBackground = True
                t.Start(txtTWavPath.Text)
            End If
            If chkTAExe.Checked Then
                Call executeFile(txtTExePath.Text)
            End If
        End If
        ' The environment limits work the same way on Lab75, with their own sound and program.
        If Val(Lab75.Text) > Val(txtEnviUpper.Text) Or Val(Lab75.Text) < Val(txtEnviLower.Text) Then

            If chkEASound.Checked Then
                Dim t As Thread = New Thread(AddressOf playMusicE)
                t.IsBackground = True
                t.Start(txtEWavPath.Text)
            End If
            If chkEAExe.Checked Then
                Call executeFile(txtEExePath.Text)
            End If
        End If
    End Sub
    Public Sub threadRead()
        ' Runs on the worker thread and fills temp1000 and tempEnvir with the new raw reading
        ' before smoothing.
        Call GetTH1000Too(temp1000, tempEnvir)
        ' After an open thermocouple the history holds its 1023.75 mark, so the next reading
        ' starts the smoothing anew.
        If openThermocouple Then lastTemp = temp1000
        openThermocouple = (temp1000 = 1023.75)
        ' The first read seeds the history with itself, so its smoothed value equals the raw one.
        If firstRead Then
            lastTemp = temp1000
            lastEnvir = tempEnvir
            firstRead = False
        End If
        ' Each output is the mean of the previous smoothed value and the new reading: 20 and 24
        ' give 22, which also becomes the new history.
        temp1000 = (lastTemp + temp1000) / 2
        tempEnvir = (lastEnvir + tempEnvir) / 2
        lastTemp = temp1000
        lastEnvir = tempEnvir
        ' firstData tells the next tick to seed max, min and average after it has calibrated this
        ' first reading.
        If firstThreadRead Then
            firstThreadRead = False
            firstData = True

        End If
        ' Set last, so the tick never uses values that this read is still changing.
        threadFlag = True
    End Sub
    ''' <summary>
    ''' Flips Read_flag on each tick, and stops Timer_sensor when the flag held 255 before the flip.
    ''' </summary>
    Private Sub Timer_read_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Read_flag = 255 Then
            Timer_sensor.Enabled = False
        End If

        Read_flag = Not (Read_flag)

    End Sub

    ''' <summary>
    ''' Resets the row counter that SaveData writes as NO, then clears the chart and restores its
    ''' legend.
    ''' </summary>
    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListCurve = 0
        TChart1.ClearChart()
        Call InitTeeChart()
    End Sub

End Class
