Imports System.IO
Imports System.Threading
Imports TH1000

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does on Xvfb: main on the device stand-in from stubs/, its
''' messages pumped, and the dialogs it opens answered.
''' </summary>
Friend Module Driver

    ''' <summary>The titles of the dialogs opened since the last NewProfile.</summary>
    Friend ReadOnly Dialogs As New List(Of String)
    ''' <summary>What an open dialog gets; by default its OK button is pressed.</summary>
    Friend Answer As Action(Of Form)
    Private watcher As Windows.Forms.Timer

    Friend ReadOnly Property Settings As Global.TH1000.My.MySettings
        Get
            Return Global.TH1000.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' A fresh profile on which the first-run dialog was seen: default settings, English, the
    ''' stand-in's COM3 and no device error, and the readings given as "thermocouple environment"
    ''' lines.
    ''' </summary>
    Friend Sub NewProfile(Optional ByVal readings As String = "25 21")
        For Each setting As Configuration.SettingsProperty In Settings.Properties
            Settings(setting.Name) = Convert.ChangeType(setting.DefaultValue, setting.PropertyType, Globalization.CultureInfo.InvariantCulture)
        Next
        Settings.firstRunProgramer = False
        Settings.SaveDir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Settings.Save()
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DefaultLanguage.txt"))
        Environment.SetEnvironmentVariable("TH1000_PORT", Nothing)
        Environment.SetEnvironmentVariable("TH1000_ERROR", Nothing)
        Dim readingsFile As String = Path.GetTempFileName()
        File.WriteAllText(readingsFile, readings)
        Environment.SetEnvironmentVariable("TH1000_READINGS", readingsFile)
        Dialogs.Clear()
        Answer = Sub(dialog) Click(dialog, "OK")
        If watcher IsNot Nothing Then watcher.Dispose()
        watcher = New Windows.Forms.Timer With {.Interval = 100}
        AddHandler watcher.Tick, AddressOf AnswerDialogs
        watcher.Start()
    End Sub

    ''' <summary>Opens main as the start does, its reading and record ticks made quick.</summary>
    Friend Function Open() As main
        Dim window As New main()
        window.Show()
        window.Timer_sensor.Interval = 100
        window.TimerLogData.Interval = 200
        Return window
    End Function

    ''' <summary>An answer that types the file's name into a file dialog and opens it.</summary>
    Friend Function OpenFile(ByVal file As String) As Action(Of Form)
        Return Sub(dialog)
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   Click(dialog, "Open")
               End Sub
    End Function

    Friend Sub Click(ByVal form As Form, ByVal text As String)
        form.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>Pumps messages until the condition holds, and fails if it doesn't in time.</summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.True(condition(), "not reached in " & seconds & " s")
    End Sub

    ''' <summary>Pumps messages for a while, for what must not happen.</summary>
    Friend Sub Pump(ByVal seconds As Double)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If form.Modal AndAlso form.Visible Then
                Dialogs.Add(form.Text)
                Answer(form)
                Return
            End If
        Next
    End Sub

End Module
