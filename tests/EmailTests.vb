Imports System.Net.Sockets
Imports System.Text
Imports TH1000

''' <summary>E-mail, received by Python's own SMTP debugging server on this machine.</summary>
Public Class EmailTests

    ''' <summary>
    ''' Each phase below reads the mail that Python's smtpd DebuggingServer prints to standard
    ''' output, and checks the app's shared send counters. In report mode a mail goes out on every
    ''' tick. In alarm mode nothing is sent while both readings are inside their limits, and a mail
    ''' is sent once the thermocouple reading equals the upper limit. With an empty recipient the
    ''' send fails and the error counter rises.
    ''' </summary>
    <Fact>
    Public Sub MailsReportAlwaysAndAlarmOnlyAtOrOutsideTheLimits()
        ' The process's output thread appends to this buffer while the test thread reads it
        ' through Mail, so both sides lock it.
        Dim received As New StringBuilder
        ' The -u flag turns off Python's output buffering, so each printed line reaches the
        ' handler as soon as the server writes it.
        Using server = Process.Start(New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:25") With {
                                     .UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler server.OutputDataReceived, Sub(sender, e)
                                                       SyncLock received
                                                           received.AppendLine(e.Data)
                                                       End SyncLock
                                                   End Sub
            ' Asynchronous reading must begin after the handler is attached, or no
            ' OutputDataReceived events are raised.
            server.BeginOutputReadLine()
            ' Startup takes a moment, so connections are retried until one succeeds or WaitFor's
            ' default 10 s runs out.
            WaitFor(Function() Listening())
            Try
                NewProfile("25 21")
                Using window = Open()
                    WaitFor(Function() window.Lab1000.Text = "25.00 C")
                    window.TabControl1.SelectedTab = window.tabEmail
                    window.TBhost.Text = "127.0.0.1"
                    window.TBemail.Text = "th1000@example.com"
                    window.TBreceiveEmail.Text = "lab@example.com"
                    window.txtprefix.Text = "Lab 4"
                    ' Limits of 0 to 100 and 0 to 50 keep the readings of 25 and 21 inside, so
                    ' alarm mode must stay quiet.
                    window.txtTherLower.Text = "0" : window.txtTherUpper.Text = "100"
                    window.txtEnviLower.Text = "0" : window.txtEnviUpper.Text = "50"
                    window.rabEmailSend.Checked = True
                    ' A 300 ms interval keeps the test short, since the interval is otherwise set
                    ' in minutes.
                    window.timer_Email.Interval = 300
                    Dim sent = main.TotalSend_ok
                    ' The counter can rise before the server has printed the message, so the test
                    ' also waits for the prefix to appear in the output.
                    WaitFor(Function() main.TotalSend_ok > sent AndAlso Mail(received).Contains("Lab 4"))
                    Assert.StartsWith("TH1000:Thermocouple:25.00 C Environment:21.00 C  Time:", Bodies(Mail(received)).Last())
                    Assert.Contains("b'To: lab@example.com'", Mail(received))

                    window.rabSendAlarm.Checked = True
                    ' A send already started in report mode may still finish here, so the baseline
                    ' is taken only after this pause.
                    Pump(0.5)
                    sent = main.TotalSend_ok
                    Pump(1)
                    Assert.Equal(sent, main.TotalSend_ok)
                    ' With the limit at 25, the reading of 25.00 sits exactly on it, which must
                    ' raise an alarm mail.
                    window.txtTherUpper.Text = "25"
                    WaitFor(Function() main.TotalSend_ok > sent)

                    window.TBreceiveEmail.Text = ""
                    Dim failed = main.Totalsend_err
                    ' For example, 3 sent and 1 failed must show "3 success/4 total".
                    WaitFor(Function() main.Totalsend_err > failed AndAlso
                                window.labSendRatio.Text = main.TotalSend_ok & " success/" & main.TotalSend_ok + main.Totalsend_err & " total")
                End Using
            Finally
                ' The server is killed in Finally so it does not keep holding port 25 when an
                ' assertion fails.
                server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresTheMailSettingsAndTheIntervalIsInMinutes()
        NewProfile()
        Using window = Open()
            window.TabControl1.SelectedTab = window.tabEmail
            window.TBhost.Text = "smtp.example.com"
            window.TBemail.Text = "th1000@example.com"
            window.TBname.Text = "th1000"
            window.TBpassword.Text = "secret"
            window.TBreceiveEmail.Text = "lab@example.com"
            window.txtprefix.Text = "Lab 4"
            window.rabSendAlarm.Checked = True
            ' 5 minutes gives 5 × 60 × 1000 = 300000 ms.
            window.nudEmail.Value = 5
            Assert.Equal(5 * 60 * 1000, window.timer_Email.Interval)
            window.rabEmailSend.Checked = True
            window.btnSaveSetting.PerformClick()
            ' Saving shows exactly one dialog, which Driver answers with OK.
            Assert.Single(Dialogs)
        End Using
        Settings.Reload()
        ' The six mail fields are stored as one string joined with "^", in this order: host,
        ' sender, user name, password, recipient, prefix.
        Assert.Equal("smtp.example.com^th1000@example.com^th1000^secret^lab@example.com^Lab 4", Settings.EmailSetting)
        ' With alarm mode chosen, the stored send type is 1.
        Assert.Equal({1, 5}, {Settings.SendEmailType, Settings.SendMailTick})
        Assert.True(Settings.EmailRun)
        Using window = Open()
            Assert.Equal("lab@example.com", window.TBreceiveEmail.Text)
            Assert.True(window.rabSendAlarm.Checked AndAlso window.rabEmailSend.Checked)
            Assert.Equal(5 * 60 * 1000, window.timer_Email.Interval)
        End Using
    End Sub

    Private Function Listening() As Boolean
        Try
            ' Opening and closing a connection is enough to show the server accepts. A refused
            ' connection throws SocketException, which returns False so WaitFor retries.
            Using client As New TcpClient("127.0.0.1", 25)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>The bodies of the mails received, which the server prints base64-encoded.</summary>
    Private Function Bodies(ByVal received As String) As List(Of String)
        ' Each printed message starts after a "MESSAGE FOLLOWS" marker, so Skip(1) drops the text
        ' before the first one.
        Dim result As New List(Of String)
        For Each message In received.Split({"MESSAGE FOLLOWS"}, StringSplitOptions.None).Skip(1)
            Dim lines = message.Split(ControlChars.Lf).Select(Function(line) line.Trim()).ToList()
            ' The empty line b'' separates the headers from the body, and the body runs through
            ' the following b'…' lines. If b'' is missing, IndexOf gives -1 and the body is taken
            ' from the first line.
            Dim body = lines.Skip(lines.IndexOf("b''") + 1).TakeWhile(Function(line) line.StartsWith("b'"))
            ' Substring(2, Length - 3) strips the b' prefix and the closing quote, so "b'abc'"
            ' becomes "abc". The joined pieces are then decoded from base64.
            result.Add(Encoding.UTF8.GetString(Convert.FromBase64String(String.Concat(body.Select(Function(line) line.Substring(2, line.Length - 3))))))
        Next
        Return result
    End Function

    Private Function Mail(ByVal received As StringBuilder) As String
        SyncLock received
            Return received.ToString()
        End SyncLock
    End Function

End Class
