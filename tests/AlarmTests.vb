Imports System.IO

''' <summary>The alarms.</summary>
Public Class AlarmTests

    ''' <summary>
    ''' Readings give thermocouple then environment: 25 is above the upper limit 20 in case one, 5
    ''' is under the lower limit 10 in case two, and both stay inside in case three, so neither
    ''' alarm may fire.
    ''' </summary>
    <Theory>
    <InlineData("25 21", "-10", "20", "-10", "50", True, False)>
    <InlineData("25 5", "-10", "100", "10", "50", False, True)>
    <InlineData("25 21", "-10", "100", "-10", "50", False, False)>
    Public Sub ReadingOutsideItsLimitsSoundsAndStartsItsProgram(ByVal readings As String, ByVal therLower As String, ByVal therUpper As String,
                                                                ByVal enviLower As String, ByVal enviUpper As String,
                                                                ByVal thermocoupleAlarm As Boolean, ByVal environmentAlarm As Boolean)
        NewProfile(readings)
        ' A fresh random folder per case, so no wav path, log line or .ran file from another case
        ' can satisfy the assertions.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim log = Path.Combine(folder, "sound.log")
        ' The assertions expect each played wav's full path as a line of the file this variable
        ' names.
        Environment.SetEnvironmentVariable("TH1000_SOUND_LOG", log)
        Settings.TherLower = therLower : Settings.TherUpper = therUpper
        Settings.EnviLower = enviLower : Settings.EnviUpper = enviUpper
        Settings.TSoundAlarm = True : Settings.TExeAlarm = True : Settings.ESoundAlarm = True : Settings.EExeAlarm = True
        Settings.soundTWavPath = Alarm(folder, "t.wav") : Settings.exeTPath = Alarm(folder, "t.sh")
        Settings.soundEWavPath = Alarm(folder, "e.wav") : Settings.exeEPath = Alarm(folder, "e.sh")
        Using window = Open()
            ' 25.00 on the max label shows the reading reached the window; the log and .ran files
            ' are checked only after it is closed.
            WaitFor(Function() window.Lab1000max.Text = "Max Temp:25.00")
            Pump(1)
        End Using
        ' With no sound played the log may never be made, so a missing file counts as an empty
        ' list and every Contains is false.
        Dim played = If(File.Exists(log), File.ReadAllLines(log), {})
        Assert.Equal(thermocoupleAlarm, played.Contains(Path.Combine(folder, "t.wav")))
        Assert.Equal(thermocoupleAlarm, File.Exists(Path.Combine(folder, "t.sh.ran")))
        Assert.Equal(environmentAlarm, played.Contains(Path.Combine(folder, "e.wav")))
        Assert.Equal(environmentAlarm, File.Exists(Path.Combine(folder, "e.sh.ran")))
    End Sub

    <Fact>
    Public Sub NamesStoredRelativeAreFoundBesideTheProgramFromAnyFolder()
        NewProfile("25 21")
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("TH1000_SOUND_LOG", log)
        Dim folder = Application.StartupPath
        ' A .ran left from an earlier run would let the wait below pass at once.
        File.Delete(Path.Combine(folder, "alarm.sh.ran"))
        Settings.TherUpper = "20" : Settings.TSoundAlarm = True : Settings.TExeAlarm = True
        ' Only file names are stored, and the working folder moves to the temp folder, so finding
        ' them needs the startup folder, not the current one.
        Settings.soundTWavPath = Path.GetFileName(Alarm(folder, "alarm.wav"))
        Settings.exeTPath = Path.GetFileName(Alarm(folder, "alarm.sh"))
        Dim current = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Using window = Open()
                WaitFor(Function() File.Exists(Path.Combine(folder, "alarm.sh.ran")) AndAlso File.ReadAllLines(log).Contains(Path.Combine(folder, "alarm.wav")))
            End Using
        Finally
            ' Restored even if the window fails, since the working folder is process-wide.
            Environment.CurrentDirectory = current
            ' The startup folder is the test host's: leave nothing there.
            For Each name In {"alarm.wav", "alarm.sh", "alarm.sh.ran"}
                File.Delete(Path.Combine(folder, name))
            Next
        End Try
    End Sub

    ''' <summary>A wav file, or a program that leaves name.ran when it runs.</summary>
    Private Function Alarm(ByVal folder As String, ByVal name As String) As String
        Dim file = Path.Combine(folder, name)
        ' The same shell script is written for wav names too; only their path is checked, never
        ' their content.
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "touch '" & file & ".ran'" & vbLf)
        ' Needs a chmod program, so these tests assume a Unix-like host; WaitForExit keeps the
        ' file from being run before it is executable.
        Process.Start("chmod", "+x " & file).WaitForExit()
        Return file
    End Function

    <Fact>
    Public Sub CheckBoxesEnableTheirPathsAndButtonsPickFiles()
        NewProfile()
        Dim wav = Path.GetTempFileName()
        Answer = OpenFile(wav)
        Using window = Open()
            window.TabControl1.SelectedTab = window.tabSetting
            ' Each triple is one alarm's check box, its path box and its browse button.
            For Each boxes In {(window.chkTASound, window.txtTWavPath, window.btnTWavBro), (window.chkTAExe, window.txtTExePath, window.btnTExeBro),
                               (window.chkEASound, window.txtEWavPath, window.btnEWavBro), (window.chkEAExe, window.txtEExePath, window.btnEExeBro)}
                boxes.Item1.Checked = True
                Assert.True(boxes.Item2.Enabled AndAlso boxes.Item3.Enabled)
                boxes.Item3.PerformClick()
                Assert.Equal(wav, boxes.Item2.Text)
                boxes.Item1.Checked = False
                Assert.False(boxes.Item2.Enabled OrElse boxes.Item3.Enabled)
            Next
        End Using
        ' Reload rereads stored settings, so the assertion checks the picked paths were saved, and
        ' that unchecking the boxes did not clear them.
        Settings.Reload()
        Assert.Equal({wav, wav, wav, wav}, {Settings.soundTWavPath, Settings.exeTPath, Settings.soundEWavPath, Settings.exeEPath})
    End Sub

End Class
