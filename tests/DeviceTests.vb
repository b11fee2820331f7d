Imports System.IO

''' <summary>Connecting, checking the device and reading it.</summary>
Public Class DeviceTests

    <Fact>
    Public Sub ConnectShowsThePortTheLibraryReports()
        NewProfile()
        ' The test expects the port set here to show as COM4, with the box locked and no dialog
        ' raised.
        Environment.SetEnvironmentVariable("TH1000_PORT", "4")
        Using window = Open()
            Assert.Equal("COM4", window.cboCOM.Text, ignoreCase:=True)
            Assert.False(window.cboCOM.Enabled)
            Assert.Empty(Dialogs)
        End Using
    End Sub

    ''' <summary>
    ''' 0 and -1 give the two failure texts; either way a dialog appears and Stop is selected.
    ''' </summary>
    <Theory>
    <InlineData("0", "Device error")>
    <InlineData("-1", "Open error")>
    Public Sub ConnectFailureIsShownAndStopsReading(ByVal port As String, ByVal message As String)
        NewProfile()
        Environment.SetEnvironmentVariable("TH1000_PORT", port)
        Using window = Open()
            Assert.Equal(message, window.cboCOM.Text)
            Assert.NotEmpty(Dialogs)
            Assert.True(window.rabStop.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceCheckWaitsForAPresentDeviceAndStopsOtherwise()
        NewProfile()
        Using window = Open()
            Assert.Equal("Waiting", window.Lab1000.Text)
            Assert.True(window.Timer_sensor.Enabled)
        End Using
        NewProfile()
        ' Port 0 is the device-error case above; here it must show ERRtype and leave the sensor
        ' timer off.
        Environment.SetEnvironmentVariable("TH1000_PORT", "0")
        Using window = Open()
            Assert.Equal("ERRtype", window.Lab1000.Text)
            Assert.False(window.Timer_sensor.Enabled)
            Assert.True(window.rabStop.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingIsCalibratedWithStatistics()
        ' One reading, so max, min and average all equal it; 26.82 fits (25 + 1) × 1.02 + 0.3 and
        ' 40.50 fits (21 − 1) × 2 + 0.5.
        NewProfile("25 21")
        Settings.ThermometerOffset = 1
        Settings.ThermometerGain = 1.02
        Settings.errorT1000 = 0.3
        Settings.EnvironmentOffset = -1
        Settings.EnvironmentGain = 2
        Settings.ErrorRepair = 0.5
        Using window = Open()
            WaitFor(Function() window.Lab1000max.Text = "Max Temp:26.82")
            Assert.Equal("26.82 C", window.Lab1000.Text)
            Assert.Equal("Min Temp:26.82", window.Lab1000min.Text)
            Assert.Equal("Avg Temp:26.82", window.Lab1000ave.Text)
            Assert.Equal("40.50 C", window.Lab75.Text)
            Assert.Equal("Max Temp:40.50", window.Lab_max.Text)
            Assert.Equal("Min Temp:40.50", window.Lab_min.Text)
            Assert.Equal("Avg Temp:40.50", window.Lab_AV.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingInFahrenheit()
        NewProfile("25 21")
        ' 1 selects Fahrenheit: 25 C gives 25 × 9 / 5 + 32 = 77 and 21 C gives 69.8.
        Settings.Temp_UnitCF = 1
        Using window = Open()
            WaitFor(Function() window.Lab1000.Text = "77.00 F" AndAlso window.Lab1000max.Text = "Max Temp:77.00")
            Assert.Equal("69.80 F", window.Lab75.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingsAreSmoothedAndFollowedByMaxMinAverage()
        NewProfile("20 10" & vbLf & "24 14" & vbLf & "10 30")
        Using window = Open()
            ' Raw 20, 24, 10, 10... smooth to 20, 22, 16, 13, 11.5; the average halves each time.
            WaitFor(Function() window.Lab1000.Text = "11.50 C")
            ' Max 22 is the largest smoothed value, not the raw 24.
            Assert.Equal("Max Temp:22.00", window.Lab1000max.Text)
            Assert.Equal("Min Temp:11.50", window.Lab1000min.Text)
            ' Running average 20, 21, 18.5, 15.75, 13.625, shown rounded to 13.63.
            Assert.Equal("Avg Temp:13.63", window.Lab1000ave.Text)
            ' 10, 14, 30, 30... smooth to 10, 12, 21, 25.5, 27.75.
            Assert.Equal("27.75 C", window.Lab75.Text)
            Assert.Equal("Max Temp:27.75", window.Lab_max.Text)
            Assert.Equal("Min Temp:10.00", window.Lab_min.Text)
            ' Here 10, 11, 16, 20.75, 24.25; the minimum 10 is the first smoothed value.
            Assert.Equal("Avg Temp:24.25", window.Lab_AV.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenThermocoupleShowsErrTypeWhateverTheCalibration()
        NewProfile("1023.75 21")
        ' An offset that would move a calibrated value off the open mark, so ERRtype must come
        ' from the raw reading.
        Settings.ThermometerOffset = 1
        Using window = Open()
            WaitFor(Function() window.Lab75.Text = "21.00 C")
            Pump(0.5)
            Assert.Equal("ERRtype", window.Lab1000.Text)
            ' No statistics are taken from an open reading, so the max label has no number.
            Assert.Equal("Max Temp:", window.Lab1000max.Text)
            ' Reconnected, the first reading is not smoothed with the open mark.
            File.AppendAllText(Environment.GetEnvironmentVariable("TH1000_READINGS"), vbLf & "25 21")
            WaitFor(Function() window.Lab1000.Text <> "ERRtype")
            ' 26 is 25 plus the offset 1, not a blend with the open reading.
            Assert.Equal("26.00 C", window.Lab1000.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceErrorStopsReading()
        NewProfile()
        Using window = Open()
            ' Set after the window opened, so the error arrives mid-reading; the wait needs both
            ' Stop selected and a dialog shown.
            Environment.SetEnvironmentVariable("TH1000_ERROR", "2")
            WaitFor(Function() window.rabStop.Checked AndAlso Dialogs.Count > 0)
            Assert.False(window.Timer_sensor.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StopAndReadSwitchReading()
        NewProfile()
        Using window = Open()
            ' The sensor timer follows the two radio buttons both ways.
            window.rabStop.Checked = True
            Assert.False(window.Timer_sensor.Enabled)
            window.rabRead.Checked = True
            Assert.True(window.Timer_sensor.Enabled)
        End Using
    End Sub

End Class
