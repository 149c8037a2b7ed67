Imports System
Imports System.IO
Public Class clsLogWriter
    Private _LogWrt As StreamWriter
    Sub New(ByVal LogFile As String)
        Try
            ' Opens in append mode so earlier entries stay. If opening fails, _LogWrt stays
            ' Nothing and every later write is skipped inside its own Try.
            _LogWrt = New StreamWriter(LogFile, True)
            _LogWrt.Write(vbNewLine & "Log Entry : " & System.DateTime.Now.ToString() & vbNewLine)
        Catch ex As Exception
            ' do nothing

            ' In the case of file open error
        End Try
    End Sub
    ''' <summary>
    ''' The file line is written and flushed before the console line. If the file write fails, the
    ''' console gets nothing either.
    ''' </summary>
    Sub logData(ByVal logMessage As String)
        Try
            ' Write new data START

            _LogWrt.Write("{0} {1}", System.DateTime.Now.ToLongTimeString(), System.DateTime.Now.ToLongDateString())

            ' write the log message as a line and close the new line 
            ' write start
            _LogWrt.WriteLine("  :{0}", logMessage)
            ' write end
            _LogWrt.Flush()
            ' Write new data END
            Console.Write("{0} {1}", System.DateTime.Now.ToLongTimeString(), System.DateTime.Now.ToLongDateString())
            ' write the log message as a line and close the new line 	
            Console.WriteLine("  :{0}", logMessage)
        Catch ex As Exception
            ' do nothing	
        End Try
    End Sub
    Sub logDataEOL()
        Try
            ' Write new data START
            _LogWrt.WriteLine("EOL------------------ {0} {1} ------------------EOL", System.DateTime.Now.ToLongTimeString(), System.DateTime.Now.ToLongDateString())
            _LogWrt.Flush()
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
    ''' <summary>
    ''' After closing, _LogWrt is Nothing, so later logData calls write neither to the file nor to
    ''' the console.
    ''' </summary>
    Sub logClose()
        Try
            _LogWrt.Flush()
            _LogWrt.Close()
            _LogWrt.Dispose()
            _LogWrt = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
