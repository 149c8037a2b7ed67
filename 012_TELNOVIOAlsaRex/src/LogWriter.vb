' Appends timestamped messages to a text log file, flushing after every write, and echoes regular
' messages to the console; every method swallows its own exceptions.
Imports System.IO

Public Class LogWriter

    Private _LogWrt As StreamWriter

    Public Sub New(LogFile As String)
        Try
            ' True opens the file in append mode; if opening fails the writer stays Nothing, and
            ' each later call hits a NullReferenceException inside its Try and so does nothing.
            _LogWrt = New StreamWriter(LogFile, True)
            ' No line break follows, so the first logData entry continues on this header line.
            _LogWrt.Write(vbCrLf & "Log Entry : ")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub logData(logMessage As String)
        Try
            _LogWrt.Write("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString())
            _LogWrt.WriteLine("  :{0}", logMessage)
            _LogWrt.Flush()
            Console.Write("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString())
            Console.WriteLine("  :{0}", logMessage)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub logDataEOL()
        Try
            _LogWrt.WriteLine("EOL------------------ {0} {1} ------------------EOL", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString())
            _LogWrt.Flush()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub logClose()
        Try
            _LogWrt.Flush()
            _LogWrt.Close()
            _LogWrt.Dispose()
            _LogWrt = Nothing
        Catch ex As Exception
        End Try
    End Sub

End Class
