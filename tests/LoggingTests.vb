Imports System.IO
Imports Microsoft.Win32

''' <summary>Logging, showing data, the settings and the startup mode.</summary>
Public Class LoggingTests

    ''' <summary>
    ''' RecordFile is set before Open so that main starts with recording already on.
    ''' </summary>
    <Fact>
    Public Sub RecordTickLogsToGridCurveAndCsv()
        NewProfile("25 21")
        Settings.RecordFile = True
        Using window = Open()
            ' Series 0 holds the environment reading and series 1 the thermocouple reading. The
            ' test waits until both the grid row and the thermocouple point exist.
            WaitFor(Function() window.DataGridView1.Rows(0).Cells(0).Value IsNot Nothing AndAlso window.TChart1.Series(1).Points.Count > 0)
            Dim row = window.DataGridView1.Rows(0)
            Assert.Equal({"NO", "Time", "Environment", "Thermocouple"}, window.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
            Assert.Equal("21.00 C", row.Cells("Environment").Value)
            Assert.Equal("25.00 C", row.Cells("Thermocouple").Value)
            Assert.Equal(21, window.TChart1.Series(0).Points(0).Y)
            Assert.Equal(25, window.TChart1.Series(1).Points(0).Y)
            ' NewProfile gives a new random SaveDir, so Single proves exactly one CSV file was
            ' written into it.
            Dim csv = File.ReadAllLines(Directory.GetFiles(Settings.SaveDir, "TH1000*.csv").Single())
            Assert.StartsWith("NO,", csv(0))
            Assert.Contains(csv, Function(line) line.Contains("25.00 C") AndAlso line.Contains("21.00 C"))
        End Using
    End Sub

    <Fact>
    Public Sub StoppedRecordingWritesNoFile()
        NewProfile()
        Using window = Open()
            WaitFor(Function() window.DataGridView1.Rows(0).Cells(0).Value IsNot Nothing)
            ' Recording is off by default, so the SaveDir folder is never created.
            Assert.False(Directory.Exists(Settings.SaveDir))
        End Using
    End Sub

    <Fact>
    Public Sub BrowseShowsTheChosenCsvFile()
        NewProfile()
        Dim csv As String = Path.GetTempFileName()
        File.WriteAllText(csv, "NO,  DateTime" & vbLf & "1  25.00 C")
        Answer = OpenFile(csv)
        Using window = Open()
            window.TabControl1.SelectedTab = window.tabShowData
            ' The open-file dialog is modal. Driver's timer answers it inside the dialog's message
            ' loop, so once PerformClick returns, the file's text is already loaded.
            window.btnBrowse.PerformClick()
            Assert.Equal("NO,  DateTime" & vbLf & "1  25.00 C", window.RBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSettingsShowAtTheNextStart()
        NewProfile()
        ' The trailing "/" is removed so the expected text is the same string that was handed to
        ' the folder browser.
        Dim folder As String = Path.GetTempPath().TrimEnd("/"c)
        Answer = Sub(dialog)
                     ' The path is set on main's FolderBrowserDialog1 before OK is pressed.
                     ' OpenForms(0) is main, because it was the first form opened.
                     If dialog.Text = "Browse For Folder" Then DirectCast(Application.OpenForms(0), TH1000.main).FolderBrowserDialog1.SelectedPath = folder
                     Click(dialog, "OK")
                 End Sub
        Using window = Open()
            window.TabControl1.SelectedTab = window.tabSetting
            window.txtTherUpper.Text = "300"
            window.txtTherLower.Text = "-10"
            window.txtEnviUpper.Text = "40"
            window.txtEnviLower.Text = "5"
            window.TB_couple.Text = "0.3"
            window.TB_err.Text = "-0.2"
            window.rabUnitF.Checked = True
            window.NUD_read.Value = 2
            window.nudRecord.Value = 7
            window.btnSaveDir.PerformClick()
            window.rabRecordFile.Checked = True
            window.txtTherOffset.Text = "1.5"
            window.txtTherGain.Text = "1.02"
            window.txtEnviOffset.Text = "-1"
            window.txtEnviGain.Text = "0.98"
            window.btnOK.PerformClick()
            ' Two dialogs are expected: the folder browser and the one shown by OK.
            Assert.Equal(2, Dialogs.Count)
            ' The record interval is in seconds: 7 becomes 7000 ms.
            Assert.Equal(7000, window.TimerLogData.Interval)
        End Using
        ' After Reload, a new window shows only what was saved, so every value checked below must
        ' have been stored.
        Settings.Reload()
        Using window = Open()
            Assert.Equal({"300", "-10", "40", "5", "0.3", "-0.2", folder, "1.5", "1.02", "-1", "0.98"},
                         {window.txtTherUpper.Text, window.txtTherLower.Text, window.txtEnviUpper.Text, window.txtEnviLower.Text,
                          window.TB_couple.Text, window.TB_err.Text, window.txtSaveDir.Text, window.txtTherOffset.Text,
                          window.txtTherGain.Text, window.txtEnviOffset.Text, window.txtEnviGain.Text})
            Assert.True(window.rabUnitF.Checked)
            Assert.Equal(2D, window.NUD_read.Value)
            Assert.Equal(7D, window.nudRecord.Value)
            Assert.True(window.rabRecordFile.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub StartupModeWritesTheRunValueAndSwitchesLogging()
        NewProfile()
        ' CreateSubKey opens the Run key, or creates it on a fresh registry.
        Dim run = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Using window = Open()
            window.rabLogAuto.Checked = True
            Assert.Equal(Application.ExecutablePath, run.GetValue("TH1000"))
            Assert.True(window.rabEmailSend.Checked AndAlso window.rabRecordFile.Checked AndAlso window.timer_Email.Enabled)
            Assert.True(Settings.RunStartUp)
            window.rabLogManual.Checked = True
            ' Manual mode removes the value again and stops both mailing and recording.
            Assert.Null(run.GetValue("TH1000"))
            Assert.True(window.rabEmailStop.Checked AndAlso window.rabRecordStop.Checked AndAlso Not window.timer_Email.Enabled)
        End Using
        Settings.Reload()
        ' The switch back to manual mode is stored, so after Reload the setting reads False.
        Assert.False(Settings.RunStartUp)
    End Sub

End Class
