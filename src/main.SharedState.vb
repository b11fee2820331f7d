Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Resources

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one value serves every instance of main and outlives any one form. Closing and
    ''' reopening the form within the same process does not reset it to 0.
    ''' </summary>
    Public Shared currDev As Integer = 0
    ''' <summary>
    ''' This default applies until other code assigns datadir. Being Shared, every instance of the
    ''' form reads the same path.
    ''' </summary>
    Public Shared datadir As String = "c:\TH1000"
    Public Shared SendMailTick As Integer = 0
    ''' <summary>
    ''' Long rather than Integer, so this count does not wrap at Integer's limit of 2,147,483,647.
    ''' </summary>
    Public Shared TotalSend_ok As Long = 0
    ''' <summary>
    ''' Kept apart from TotalSend_ok, so the two counts are tracked separately, and both start at 0
    ''' once per process.
    ''' </summary>
    Public Shared Totalsend_err As Long = 0

End Class
