''' <summary>
''' Shared helpers for date conversion, timed waits, window titles and file cleanup. Each public
''' function returns True on success and passes its result back through a ByRef parameter. On an
''' exception it returns False and puts a message naming itself and the caller in front of strError,
''' so the newest failure reads first. Callers check the return value and read strError themselves.
''' </summary>
Module mdlCommon
    Private Const MODULENAME As String = "mdlCommon"

    ''' <summary>
    ''' Read once when the module is first used, so a later change of working directory does not
    ''' show here; the trailing backslash lets callers append a file name directly.
    ''' </summary>
    Public strCurrentDirectory As String = System.IO.Directory.GetCurrentDirectory() & "\"
    Public strError As String = ""

    Public Function ConvertDateToSeconds(ByRef strCalledFrom As String, ByVal datDate As Date, ByRef dblSeconds As Double) As Boolean
        'the date's ticks counted in whole milliseconds, as seconds

        Try
            ' Integer division drops the sub-millisecond ticks before dividing: 12,345,678 ticks
            ' give 1234, then 1.234 seconds.
            dblSeconds = (datDate.Ticks \ TimeSpan.TicksPerMillisecond) / 1000
            Return True

        Catch ex As Exception
            strError = "mdlCommon.ConvertDateToSeconds called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function ConvertSecondsToDate(ByRef strCalledFrom As String, ByVal dblSeconds As Double, ByRef datDate As Date) As Boolean
        'the inverse of ConvertDateToSeconds, as a local time

        Try
            ' Rounding to whole milliseconds absorbs float error, so 1.234 gives 1234 ms and
            ' 12,340,000 ticks; the Kind is Local whatever the source's was, and an out-of-range
            ' value throws into the Catch.
            datDate = New Date(CLng(Math.Round(dblSeconds * 1000)) * TimeSpan.TicksPerMillisecond, DateTimeKind.Local)
            Return True

        Catch ex As Exception
            strError = "mdlCommon.ConvertSecondsToDate called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function ConvertDateToTimestamp(ByRef strCalledFrom As String, ByVal datDate As Date, ByRef strTimestamp As String) As Boolean
        'digits and a space only, so the timestamp can stand in a folder name

        Try
            ' HH is the 24-hour clock, so 14:05:09 becomes 140509.
            strTimestamp = Format(datDate, "yyyyMMdd HHmmss")
            Return True

        Catch ex As Exception
            strError = "mdlCommon.ConvertDateToTimestamp called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function Delay(ByRef strCalledFrom As String, ByVal dblSeconds As Double) As Boolean
        'wait while the windows go on painting

        Dim datEnd As DateTime

        Try
            ' Zero or a negative value ends at once without pumping messages.
            datEnd = Now.AddSeconds(dblSeconds)
            Do While Now < datEnd
                ' Pumping messages lets other handlers run during the wait; the 50 ms sleep stops
                ' the loop spinning, so the wait can overrun by about that much.
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            Loop
            Return True

        Catch ex As Exception
            strError = "mdlCommon.Delay called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function GetProcessWindowTitles(ByRef strCalledFrom As String, ByRef strTitles As String) As Boolean
        'the main window titles of the running processes, each followed by a tab

        Try
            strTitles = ""
            For Each prcProcess As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                ' Processes without a main window add an empty title, leaving runs of tabs.
                strTitles &= prcProcess.MainWindowTitle & vbTab
            Next
            Return True

        Catch ex As Exception
            strError = "mdlCommon.GetProcessWindowTitles called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function DeleteAllFiles(ByRef strCalledFrom As String, ByVal strFolder As String) As Boolean
        'delete the files of one folder, leaving its subfolders

        Try
            ' Only top-level files; a failure on one file stops the loop, keeps the deletions
            ' already made and returns False.
            For Each strFile As String In System.IO.Directory.GetFiles(strFolder)
                System.IO.File.Delete(strFile)
            Next
            Return True

        Catch ex As Exception
            strError = "mdlCommon.DeleteAllFiles called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function
End Module
