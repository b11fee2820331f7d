' Handles the logging, settings, e-mail and alarm parts of the main form, plus a sound player on
' winmm.dll and a module with shared statistics and native sensor declarations. A logging timer
' appends the current label readings to the grid, the chart and optionally a file, while an e-mail
' timer builds a report and sends it on background threads. Settings live in My.Settings and are
' written by the save buttons, several change handlers and the form's closing. Most change
' handlers do nothing until isFormLoadOver is set, so loading values into the controls does not
' write them back. All user-facing text is looked up in htShowText.
Imports System.Timers
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Media
Imports System.Text
Imports System.Net.Mail

Partial Public Class main
    Inherits System.Windows.Forms.Form

    Delegate Sub SetTextCallback(ByVal [text] As String)



    ''' <summary>
    ''' 记录温度
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TimerLogData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLogData.Tick

        ' Rows go to the grid and chart only while reading is on and firstReadValue is set; the
        ' file branch below runs on its own radio, independently of this one.
        If (Me.rabRead.Checked And firstReadValue) Then
            ListCurve = ListCurve + 1
            With Me.DataGridView1.Rows
                ' Columns follow the order set in cboLanguage_SelectedIndexChanged: number, time,
                ' environment (Lab75), thermocouple (Lab1000).
                .Add(ListCurve, Date.Now, Lab75.Text, Lab1000.Text)
            End With
            ' Scrolling to and selecting the last row keeps the newest reading in view.
            Me.DataGridView1.FirstDisplayedScrollingRowIndex = Me.DataGridView1.Rows.Count - 1
            Me.DataGridView1.Rows(Me.DataGridView1.Rows.Count - 1).Selected = True
            ' Each point uses the running ListCurve as X and the current long time as its label;
            ' Val turns non-numeric label text into a number without throwing.
            Me.TChart1.Series(0).AddXY(ListCurve, Val(Lab75.Text), Microsoft.VisualBasic.FormatDateTime(Now(), DateFormat.LongTime), 1)
            If My.Settings.Lab1000 Then
                Me.TChart1.Series(1).AddXY(ListCurve, Val(Lab1000.Text), Microsoft.VisualBasic.FormatDateTime(Now(), DateFormat.LongTime), 1)
            End If
        End If

        If Me.rabRecordFile.Checked Then
            SaveData()
        End If

        ' Once ListNo passes 32000 the grid is emptied and ListNo restarts at 1.
        If ListNo > 32000 Then
            ListNo = 1
            DataGridView1.Rows.Clear()
        End If
    End Sub

    Private Sub rabRead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rabRead.CheckedChanged
        ' The sensor timer runs exactly while the read radio is checked.
        Timer_sensor.Enabled = Me.rabRead.Checked
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fd As New OpenFileDialog '' 'openFileDialog1实例
        fd.InitialDirectory = Me.txtOpenDir.Text
        fd.Filter = "RichTextBox files (*.csv)|*.csv" '设置要选择的文件的类型
        fd.FilterIndex = 1 '设置默认文件类型显示顺序
        fd.ShowDialog() '显示对话框 

        ' No FileName is preset, so an empty name means the dialog was cancelled.
        If fd.FileName <> "" Then '选择了文件 

            'read the file into the richtextbox 

            RBox.LoadFile(fd.FileName, System.Windows.Forms.RichTextBoxStreamType.PlainText)

        End If
    End Sub

   

    Private Sub cbCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The guard keeps the load-time selection from changing currDev.
        If Me.isFormLoadOver Then
            currDev = cboCOM.SelectedIndex
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click '保存设置修改
        ' Any exception ends the method silently: Save and the success message are skipped, though
        ' values already assigned stay in My.Settings until a later Save, such as the one at form
        ' closing.
        Try
            My.Settings.errorT1000 = Me.TB_couple.Text
            My.Settings.ErrorRepair = Me.TB_err.Text
            My.Settings.TherUpper = Me.txtTherUpper.Text
            My.Settings.TherLower = Me.txtTherLower.Text
            My.Settings.EnviUpper = Me.txtEnviUpper.Text
            My.Settings.EnviLower = Me.txtEnviLower.Text

            ' 0 stands for Celsius and 1 for Fahrenheit, the same mapping as rabUnitC/rabUnitF.
            If Me.rabUnitC.Checked Then
                My.Settings.Temp_UnitCF = 0
            End If
            If Me.rabUnitF.Checked Then
                My.Settings.Temp_UnitCF = 1
            End If

            '读写数目间隔
            If isFormLoadOver Then
                My.Settings.ReadingInterval = NUD_read.Value
                My.Settings.RecordingInterval = nudRecord.Value
                ' Both spinners are in seconds, so a value of 5 gives a 5000 ms interval.
                Me.TimerLogData.Interval = nudRecord.Value * 1000
                Me.Timer_sensor.Interval = NUD_read.Value * 1000
            End If

            My.Settings.SaveDir = txtSaveDir.Text
            My.Settings.RecordFile = Me.rabRecordFile.Checked

            Me.txtOpenDir.Text = txtSaveDir.Text

            My.Settings.ThermometerOffset = Me.txtTherOffset.Text
            My.Settings.ThermometerGain = Me.txtTherGain.Text
            My.Settings.EnvironmentOffset = Me.txtEnviOffset.Text

            My.Settings.EnvironmentGain = Me.txtEnviGain.Text

            My.Settings.Save()

            MessageBox.Show(indexHtValue(htShowText, "savesuccess"))

        Catch ex As Exception

        End Try


    End Sub

    Private Sub timer_Email_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Email.Tick
        Dim MBody As String

        ' The labels come from the language table. With the English keys, a body reads like
        ' "TH1000:Thermocouple:120.5 Environment:24.8  Time:...".
        MBody = "TH1000:" & indexHtValue(htShowText, "Thermocouple") & ":" & Lab1000.Text & " " & indexHtValue(htShowText, "Environment") & ":" & Lab75.Text
        ' This gives one line with both readings and the send time, used unchanged by either
        ' sending mode.
        MBody = MBody & "  " & indexHtValue(htShowText, "Time") & ":" & Date.Now
        ' Serial mode sends on every tick; alarm mode sends only when a reading is at or past a
        ' bound.
        If Me.rabSendserial.Checked Then

            Dim EmailThreadSerial As Thread
            EmailThreadSerial = New Thread(AddressOf sendEmail)
            EmailThreadSerial.IsBackground = True
            ' Each mail gets its own background thread, so a slow SMTP server never blocks the UI
            ' and a pending send does not keep the process alive at exit.
            EmailThreadSerial.Start(MBody)
        ElseIf Me.rabSendAlarm.Checked Then
            ' When the thermocouple label shows "ERRtype", only the environment bounds are tested.
            If Lab1000.Text = "ERRtype" Then
                If Val(Lab75.Text) <= Val(txtEnviLower.Text) Or Val(Lab75.Text) >= Val(txtEnviUpper.Text) Then
                    Dim EmailThreadAlarm As Thread
                    EmailThreadAlarm = New Thread(AddressOf sendEmail)
                    EmailThreadAlarm.IsBackground = True
                    EmailThreadAlarm.Start(MBody)
                End If
            Else
                ' Bounds are inclusive: with txtTherLower 0 and txtTherUpper 100, a reading of
                ' exactly 100 sends a mail.
                If Val(Lab1000.Text) <= Val(Me.txtTherLower.Text) Or Val(Lab1000.Text) >= Val(Me.txtTherUpper.Text) Or Val(Lab75.Text) <= Val(Me.txtEnviLower.Text) Or Val(Lab75.Text) >= Val(Me.txtEnviUpper.Text) Then
                    Dim EmailThreadAlarm As Thread
                    EmailThreadAlarm = New Thread(AddressOf sendEmail)
                    EmailThreadAlarm.IsBackground = True
                    EmailThreadAlarm.Start(MBody)

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' sendEmail runs on a worker thread, so the label update is re-posted to the UI thread. Invoke
    ''' waits until the UI thread has run it.
    ''' </summary>
    Private Sub SetText(ByVal [text] As String)
        If Me.labSendRatio.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {[text]})

        Else
            Me.labSendRatio.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Builds a mail from the SMTP text boxes and the given body, sends it and reports the running
    ''' success/total count on labSendRatio.
    ''' </summary>
    Private Sub sendEmail(ByVal Mbody As String)
        '发送邮件
        Try
            Dim smtp As New SmtpClient()
            smtp.Host = Me.TBhost.Text
            smtp.UseDefaultCredentials = False
            smtp.Credentials = New Net.NetworkCredential(Me.TBname.Text, Me.TBpassword.Text)
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            Dim mail As New MailMessage(Me.TBemail.Text, Me.TBreceiveEmail.Text)
            mail.Subject = Me.txtprefix.Text
            mail.Body = Mbody
            mail.BodyEncoding = Encoding.UTF8
            mail.IsBodyHtml = True
            smtp.Send(mail)
            ' Several sends can run at once, so both counters are changed only through
            ' Interlocked.
            Interlocked.Increment(TotalSend_ok)
        Catch ex As Exception

            Interlocked.Increment(Totalsend_err)
        End Try
        ' In VB + binds tighter than &, so the sum is added first: with 3 sent and 1 failed the
        ' label reads "3 <success text>/4 <total text>".
        SetText(TotalSend_ok & " " & indexHtValue(htShowText, "success") & "/" & TotalSend_ok + Totalsend_err & " " & indexHtValue(htShowText, "total"))

    End Sub

    
    Private Sub rabEmailSend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rabEmailSend.CheckedChanged
        If rabEmailSend.Checked Then
            ' The e-mail timer runs exactly while the send radio is checked.
            timer_Email.Enabled = True
        Else
            timer_Email.Enabled = False
        End If
    End Sub

    Private Sub btnSaveSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSetting.Click
        '保存Email设置
        My.Settings.EmailSetting = TBhost.Text & "^" & TBemail.Text & "^" & TBname.Text & "^" & TBpassword.Text & "^" & TBreceiveEmail.Text & "^" & Me.txtprefix.Text
        ' 1 selects alarm mode and 0 serial mode; if neither radio is checked the stored type
        ' stays as it was.
        If rabSendAlarm.Checked Then
            My.Settings.SendEmailType = 1
        ElseIf rabSendserial.Checked Then
            My.Settings.SendEmailType = 0
        End If

        My.Settings.SendMailTick = nudEmail.Value
        My.Settings.EmailRun = rabEmailSend.Checked
        My.Settings.Save()
        MessageBox.Show(indexHtValue(htShowText, "savesuccess"))
    End Sub

    Private Sub nudEmail_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudEmail.ValueChanged
        If isFormLoadOver Then
            ' Minutes to milliseconds, as in main_Load. The value is saved at once, unlike the
            ' recording interval.
            timer_Email.Interval = nudEmail.Value * 60 * 1000
            My.Settings.SendMailTick = Me.nudEmail.Value
            My.Settings.Save()
        End If

    End Sub

    Private Sub NUD_record_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Saves the recording interval and applies it in seconds, so 10 becomes 10000 ms.
        If isFormLoadOver Then
            My.Settings.RecordingInterval = nudRecord.Value
            TimerLogData.Interval = nudRecord.Value * 1000
            My.Settings.Save()
        End If

    End Sub

    Private Sub btnSaveDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDir.Click
        ' Presetting SelectedPath means a cancelled dialog still returns it, so the text box then
        ' keeps its old folder.
        FolderBrowserDialog1.SelectedPath = txtSaveDir.Text
        FolderBrowserDialog1.ShowDialog()
        If FolderBrowserDialog1.SelectedPath <> "" Then '选择了文件 
            txtSaveDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub cboLanguage_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
        If Me.isFormLoadOver Then
            ' The new language is stored before the controls are renamed and htShowText is
            ' reloaded; the columns and labels below read htShowText, so they must come after the
            ' reload.
            LanguageSwitch.WriteDefaultLanguage(Me.cboLanguage.SelectedValue)
            My.Settings.Language = Me.cboLanguage.SelectedIndex
            LanguageSwitch.getNames(Me, Me.cboLanguage.SelectedValue)
            Me.htShowText = LanguageSwitch.ReadShowTextResource(Me.Name, Me.cboLanguage.SelectedValue)

            ' Columns are rebuilt so their headers use the new language; names and order match the
            ' rows added in TimerLogData_Tick.
            DataGridView1.Columns.Clear()
            DataGridView1.Columns.Add("NO", indexHtValue(htShowText, "NO"))
            DataGridView1.Columns.Add("Time", indexHtValue(htShowText, "Time"))
            DataGridView1.Columns.Add("Environment", indexHtValue(htShowText, "Environment"))
            DataGridView1.Columns.Add("Thermocouple", indexHtValue(htShowText, "Thermocouple"))
            ' The statistics labels are rebuilt with two decimals, so a maxTEMP of 23.456 shows as
            ' the "Max" text followed by 23.46.
            Me.Lab_max.Text = indexHtValue(htShowText, "Max") & Format(maxTEMP, "0.00")
            Me.Lab_min.Text = indexHtValue(htShowText, "Min") & Format(minTEMP, "0.00")
            Me.Lab_AV.Text = indexHtValue(htShowText, "Avg") & Format(avtemp, "0.00")
            Me.Lab1000max.Text = indexHtValue(htShowText, "Max") & Format(max1000, "0.00")
            Me.Lab1000min.Text = indexHtValue(htShowText, "Min") & Format(min1000, "0.00")
            Me.Lab1000ave.Text = indexHtValue(htShowText, "Avg") & Format(av1000, "0.00")

        End If

    End Sub

    Private Sub nudRecord_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudRecord.ValueChanged
        If isFormLoadOver Then
            ' The interval is applied but not saved here; btnOK_Click stores it.
            TimerLogData.Interval = nudRecord.Value * 1000
        End If
    End Sub

    Private Sub rabLogAuto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rabLogAuto.CheckedChanged
        If isFormLoadOver Then
            My.Settings.RunStartUp = rabLogAuto.Checked
            ' The setting is saved even when the registry change fails, because runStartupKey
            ' swallows every error.
            runStartupKey(Me.rabLogAuto.Checked)

            My.Settings.Save()
            ' Checking these radios raises their own CheckedChanged handlers, so checking
            ' rabEmailSend enables timer_Email.
            If rabLogAuto.Checked Then
                rabEmailSend.Checked = True
                rabRecordFile.Checked = True
            Else
                Me.rabEmailStop.Checked = True
                Me.rabRecordStop.Checked = True
            End If

        End If
    End Sub


    ''' <summary>
    ''' Adds or removes the "TH1000" value under the machine-wide Run key, which starts the
    ''' executable at Windows logon.
    ''' </summary>
    Sub runStartupKey(ByVal addOrDel As Boolean)
        ' Writing under HKEY_LOCAL_MACHINE needs administrator rights, and DeleteValue throws when
        ' the value is absent; both failures end silently in the empty Catch.
        Try
            Dim myReg As RegistryKey
            myReg = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If addOrDel Then
                myReg.SetValue("TH1000", Application.ExecutablePath)
            Else
                myReg.DeleteValue("TH1000")
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only the radio that becomes checked writes the unit; 0 is Celsius.
    ''' </summary>
    Private Sub rabUnitC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rabUnitC.CheckedChanged
        If rabUnitC.Checked Then
            My.Settings.Temp_UnitCF = 0
        End If
    End Sub

    Private Sub rabUnitF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rabUnitF.CheckedChanged
        If rabUnitF.Checked Then
            My.Settings.Temp_UnitCF = 1
        End If
    End Sub

    ''' <summary>
    ''' This and the next three handlers mirror a checkbox into its alarm setting and enable or
    ''' disable its path box and browse button; the setting is saved only by a later Save.
    ''' </summary>
    Private Sub chkTASound_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTASound.CheckedChanged
        If chkTASound.Checked Then
            My.Settings.TSoundAlarm = True
            Me.txtTWavPath.Enabled = True
            Me.btnTWavBro.Enabled = True
        Else
            My.Settings.TSoundAlarm = False
            Me.txtTWavPath.Enabled = False
            Me.btnTWavBro.Enabled = False
        End If
    End Sub

    Private Sub chkTAExe_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTAExe.CheckedChanged
        If chkTAExe.Checked Then
            My.Settings.TExeAlarm = True
            Me.txtTExePath.Enabled = True
            Me.btnTExeBro.Enabled = True
        Else
            My.Settings.TExeAlarm = False
            Me.txtTExePath.Enabled = False
            Me.btnTExeBro.Enabled = False
        End If
    End Sub

    Private Sub chkEASound_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEASound.CheckedChanged
        If chkEASound.Checked Then
            My.Settings.ESoundAlarm = True
            Me.txtEWavPath.Enabled = True
            Me.btnEWavBro.Enabled = True
        Else
            My.Settings.ESoundAlarm = False
            Me.txtEWavPath.Enabled = False
            Me.btnEWavBro.Enabled = False
        End If
    End Sub

    Private Sub chkEAExe_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEAExe.CheckedChanged
        If chkEAExe.Checked Then
            My.Settings.EExeAlarm = True
            Me.txtEExePath.Enabled = True
            Me.btnEExeBro.Enabled = True
        Else
            My.Settings.EExeAlarm = False
            Me.txtEExePath.Enabled = False
            Me.btnEExeBro.Enabled = False
        End If
    End Sub

    Public Sub PlaySound(ByVal soundFile As String)

        ' Path.Combine returns soundFile unchanged when it is absolute, so both stored relative
        ' names and full paths are accepted, whatever the current folder.
        soundFile = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, soundFile)
        ' A missing file is skipped without an error, so a wrong stored path just plays nothing.
        If System.IO.File.Exists(soundFile) = True Then
            ' The native call has no asynchronous flag, so it plays synchronously and returns only
            ' after the sound ends.
            Call New PlaySound().PlaySound(soundFile)
        End If


    End Sub

    Public Sub playMusic(ByVal soundFile As String)
        PlaySound(soundFile)
    End Sub

    Public Sub playMusicE(ByVal soundFile As String)
        PlaySound(soundFile)
    End Sub

    Public Sub executeFile(ByVal filePath As String)
        ' Stored paths are relative to the startup folder, as for the sound files.
        filePath = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, filePath)
        If System.IO.File.Exists(filePath) = True Then
            ' Quotes keep a path with spaces as one command; Shell returns at once without waiting
            ' for the program.
            Shell("""" & filePath & """", AppWinStyle.MinimizedFocus)
        End If
    End Sub

    Private Sub btnTWavBro_Click(sender As System.Object, e As System.EventArgs) Handles btnTWavBro.Click
        Dim fd As New OpenFileDialog '' 'openFileDialog1实例

        With fd
            ' The wave paths are stored relative, so the startup folder is put back in front to
            ' preselect the current file.
            .FileName = System.Windows.Forms.Application.StartupPath + "\" + txtTWavPath.Text
            .Filter = "wave files|*.wav" '设置要选择的文件的类型
        End With
        fd.ShowDialog() '显示对话框 

        ' FileName was preset, so a cancelled dialog still passes this check and stores the preset
        ' path again.
        If fd.FileName <> "" Then '选择了文件 

            ' Removing the startup folder prefix stores a relative name: "<startup>\sounds\a.wav"
            ' becomes "sounds\a.wav". Files outside that folder stay absolute, which Path.Combine
            ' in PlaySound accepts.
            Me.txtTWavPath.Text = fd.FileName.Replace(System.Windows.Forms.Application.StartupPath + "\", "")
            My.Settings.soundTWavPath = Me.txtTWavPath.Text
            My.Settings.Save()

        End If
    End Sub

    Private Sub btnTExeBro_Click(sender As System.Object, e As System.EventArgs) Handles btnTExeBro.Click
        Dim fd As New OpenFileDialog '' 'openFileDialog1实例

        With fd
            ' Unlike the wave dialogs, the stored exe path is preset unchanged, without the
            ' startup folder.
            .FileName = txtTExePath.Text
            .Filter = "exe files|*.exe" '设置要选择的文件的类型
        End With
        fd.ShowDialog() '显示对话框 

        If fd.FileName <> "" Then '选择了文件 

            Me.txtTExePath.Text = fd.FileName.Replace(System.Windows.Forms.Application.StartupPath + "\", "")
            My.Settings.exeTPath = Me.txtTExePath.Text
            My.Settings.Save()

        End If
    End Sub

    Private Sub btnEWavBro_Click(sender As System.Object, e As System.EventArgs) Handles btnEWavBro.Click
        Dim fd As New OpenFileDialog '' 'openFileDialog1实例

        With fd
            .FileName = System.Windows.Forms.Application.StartupPath + "\" + txtEWavPath.Text
            .Filter = "wave files|*.wav" '设置要选择的文件的类型
        End With
        fd.ShowDialog() '显示对话框 

        If fd.FileName <> "" Then '选择了文件 

            Me.txtEWavPath.Text = fd.FileName.Replace(System.Windows.Forms.Application.StartupPath + "\", "")
            My.Settings.soundEWavPath = Me.txtEWavPath.Text
            My.Settings.Save()

        End If
    End Sub

    Private Sub btnEExeBro_Click(sender As System.Object, e As System.EventArgs) Handles btnEExeBro.Click
        Dim fd As New OpenFileDialog '' 'openFileDialog1实例

        With fd
            .FileName = txtEExePath.Text
            .Filter = "exe files|*.exe" '设置要选择的文件的类型
        End With
        fd.ShowDialog() '显示对话框 

        If fd.FileName <> "" Then '选择了文件 

            Me.txtEExePath.Text = fd.FileName.Replace(System.Windows.Forms.Application.StartupPath + "\", "")
            My.Settings.exeEPath = Me.txtEExePath.Text
            My.Settings.Save()

        End If
    End Sub

    Private Sub main_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings changed by handlers that do not save, such as the alarm checkboxes and unit
        ' radios, reach disk here.
        My.Settings.Save()
    End Sub

End Class

''' <summary>
''' Plays a wave file through winmm.dll's PlaySound, skipping files that do not exist.
''' </summary>
Public Class PlaySound

    ''' <summary>
    ''' The native function shares its name with the public Sub, and VB tells them apart by their
    ''' parameter lists.
    ''' </summary>
    Private Declare Auto Function PlaySound Lib "winmm.dll" (ByVal lpszSoundName As String, _
                        ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32

    Private Const SND_FILENAME As Int32 = &H20000   ' 播放声音文件
    Private Const SND_ALIAS As Int32 = &H10000      ' 播放Windows注册表中设置的声音

    ''' <summary>
    ''' SND_SYNC is zero, so leaving out an async flag already means synchronous playback.
    ''' </summary>
    Private Const SND_SYNC As Int32 = &H0&         ' 同步播放声音


    Public Sub PlaySound(ByVal fileName As String)

        If System.IO.File.Exists(fileName) Then
            ' 播放文件声音，如“我的文档\报警.wav”

            PlaySound(fileName, 0, SND_FILENAME)
        Else
            Console.WriteLine("file " & fileName & "is not exists")
        End If


    End Sub



End Class


Module Sensor

    ''' <summary>
    ''' These statistics feed the Max/Min/Avg labels rebuilt in cboLanguage_SelectedIndexChanged.
    ''' </summary>
    Public avtemp As Decimal, maxTEMP As Decimal, minTEMP As Decimal  '总平均值,最大值,最小值
    Public av1000 As Decimal, max1000 As Decimal, min1000 As Decimal  '总平均值,最大值,最小值
    Public temp1000 As Decimal
    Public TEMPmax As Long, TEMPmin As Long, TEMPaverage As Long  '最大值，最小值，平均值

    Public deviceName As String
    Public Read_flag As Byte
    Public ch341sername As String
    Public Const WM_KEYUP As Short = &H101S
    Public Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
    ''' <summary>
    ''' &amp;H80000000 overflows a positive Integer, so this literal is the negative value with only
    ''' the top bit set.
    ''' </summary>
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const FILE_SHARE_READ As Short = &H1S
    Public Const FILE_SHARE_WRITE As Short = &H2S
    Public Const OPEN_EXISTING As Short = &H3S
    Public Const INVALID_HANDLE_VALUE As Short = -1S

    ' The sensor's library and the CH341 port driver.
    Public Declare Function InitSensor Lib "TH1000Sensor.dll" (ByVal reserved As Integer, ByRef portNumber As Integer) As Integer
    Public Declare Function GetLastErr Lib "TH1000Sensor.dll" () As Integer
    Public Declare Function ReadValue Lib "TH1000Sensor.dll" (ByVal address As Integer) As Byte
    ''' <summary>
    ''' This returns nothing itself; both readings come back through the ByRef parameters.
    ''' </summary>
    Public Declare Sub GetTH1000Too Lib "TH1000Sensor.dll" (ByRef thermocouple As Double, ByRef environment As Double)
    Public Declare Function CH341PtNameIsCH341 Lib "CH341PT.dll" (ByVal portName As String) As Boolean


End Module
