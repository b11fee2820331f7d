Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Resources

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so all main forms see one copy; the counters start at zero and the data folder is a
    ''' fixed absolute path.
    ''' </summary>
    Public Shared currDev As Integer = 0
    Public Shared datadir As String = "c:\TH1000"
    Public Shared SendMailTick As Integer = 0
    Public Shared TotalSend_ok As Long = 0
    Public Shared Totalsend_err As Long = 0

End Class
