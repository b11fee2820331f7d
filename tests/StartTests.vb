Imports TH1000

''' <summary>The start, the first run's language and switching language.</summary>
Public Class StartTests

    ''' <summary>
    ''' The app starts through My.Application.Run, which blocks until main closes. The Tick handler
    ''' runs on the message loop that Run starts. It waits for main to be visible, switches to
    ''' Fahrenheit and clicks Exit, so exiting must save the setting.
    ''' </summary>
    <Fact>
    Public Sub StartsMainThroughMyApplicationAndSavesOnExit()
        NewProfile()
        Settings.Save()
        Dim application = Global.TH1000.My.MyProject.Application
        Dim shown As Form = Nothing
        Dim user As New Timer With {.Interval = 200}
        AddHandler user.Tick, Sub()
                                  Dim window = TryCast(application.ApplicationContext.MainForm, main)
                                  If window Is Nothing OrElse Not window.Visible Then Return
                                  ' The timer is stopped first so that Exit is clicked only once.
                                  user.Stop()
                                  shown = window
                                  window.rabUnitF.Checked = True
                                  window.btnExit.PerformClick()
                              End Sub
        user.Start()
        application.Run(New String() {})
        Assert.IsType(Of main)(shown)
        Assert.True(shown.IsDisposed)
        Settings.Reload()
        ' A stored Temp_UnitCF of 1 means Fahrenheit was saved on exit.
        Assert.Equal(1, Settings.Temp_UnitCF)
    End Sub

    <Fact>
    Public Sub FirstRunAsksTheLanguageThatMainThenShows()
        NewProfile()
        ' With the first-run flag set, main shows the language chooser as a modal dialog. The
        ' answer picks the second language and confirms.
        Settings.firstRunProgramer = True
        Answer = Sub(dialog)
                     Dim chooser = DirectCast(dialog, FormFirsSelectLanguage)
                     chooser.cboLanguageList.SelectedIndex = 1
                     chooser.btnLanguageOk.PerformClick()
                 End Sub
        Using window = Open()
            Assert.Equal({"Please select a language"}, Dialogs)
            Assert.Equal("USB 热电偶 V3.6.1", window.Text)
            Assert.Equal("简体中文", window.cboLanguage.Text)
            Assert.True(window.Enabled)
        End Using
        Settings.Reload()
        ' The flag is cleared once a language is chosen. So the second Open shows no chooser, and
        ' Dialogs still holds only one title.
        Assert.False(Settings.firstRunProgramer)
        Using window = Open()
            Assert.Equal("USB 热电偶 V3.6.1", window.Text)
            Assert.Equal("退出", window.btnExit.Text)
            Assert.Equal(1, window.cboLanguage.SelectedIndex)
        End Using
        Assert.Single(Dialogs)
    End Sub

    <Fact>
    Public Sub SwitchingLanguageRelabelsTheWindow()
        NewProfile()
        Using window = Open()
            ' The test waits for the max label to show a value, so the check below proves that
            ' relabeling keeps the value and changes only the caption.
            WaitFor(Function() window.Lab1000max.Text = "Max Temp:25.00")
            window.TabControl1.SelectedTab = window.tabSetting
            window.cboLanguage.SelectedIndex = 1
            Assert.Equal("USB 热电偶 V3.6.1", window.Text)
            Assert.Equal("设置", window.tabSetting.Text)
            Assert.Equal("上限", window.lblTUpper.Text)
            Assert.Equal({"序号", "时间", "环境", "热电偶"}, window.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal("最高温度:25.00", window.Lab1000max.Text)
            ' Index 0 switches back to English, and every label is restored.
            window.cboLanguage.SelectedIndex = 0
            Assert.Equal("USB thermocouple V3.6.1", window.Text)
            Assert.Equal("Upper Limit", window.lblTUpper.Text)
            Assert.Equal({"No.", "Time", "Environment", "Thermocouple"}, window.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal("Max Temp:25.00", window.Lab1000max.Text)
        End Using
    End Sub

End Class
