Module mdlAccess
    Private Const MODULENAME As String = "mdlAccess"

    Public MSG_ABORT = "ABORT: Please call Northwind Systems for installation help"
    Dim PGMMONITOR = strCurrentDirectory & "Tracker Monitor.exe"
    Dim PGMPROCESSOR = strCurrentDirectory & "Tracker Processor.exe"
    Dim PGMUPLOAD = strCurrentDirectory & "Tracker Upload.exe"
    Dim PGMEDITOR = strCurrentDirectory & "Tracker Editor.exe"
    Dim PGMSUMMARY = strCurrentDirectory & "Tracker Summary.exe"

    Public Function FileCheck(ByRef strCalledFrom As String) As Boolean
        'basically we count on the main programs to exist, else we cannot succeed with the installation

        Try
            If System.IO.File.Exists(PGMMONITOR) And System.IO.File.Exists(PGMPROCESSOR) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            strError = "mdlAccess.FileCheck called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function CreationDateTimeCheck(ByRef strCalledFrom As String) As Boolean
        'determine if the monitor date delta to processor equals 123.456 sec

        Dim dblMonitorSeconds As Double, dblProcessorSeconds As Double
        Dim datMonitorCreationDate As DateTime, datProcessorCreationDate As DateTime, datUploadCreationDate As DateTime

        Try
            datMonitorCreationDate = System.IO.File.GetCreationTime(PGMMONITOR)
            datProcessorCreationDate = System.IO.File.GetCreationTime(PGMPROCESSOR)
            datUploadCreationDate = System.IO.File.GetCreationTime(PGMUPLOAD)

            ConvertDateToSeconds("mdlAccess.CreationDateTimeCheck", datMonitorCreationDate, dblMonitorSeconds)
            ConvertDateToSeconds("mdlAccess.CreationDateTimeCheck", datProcessorCreationDate, dblProcessorSeconds)

            If Math.Round(dblProcessorSeconds - dblMonitorSeconds, 3) <> 123.456 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            strError = "mdlAccess.CreationDateTimeCheck called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function

    Public Function GenerateCode(ByRef strCalledFrom As String) As String
        'combine the parts of the current date and time, then multiply the result by 236. This code will be used by tech support
        'to generate a key for the user
        Dim dateCurrent As Date, dblCurrent As Double

        Try
            dateCurrent = Format(Now, "yyyy/MM/dd HH:mm:ss")
            dblCurrent = (dateCurrent.Year * dateCurrent.Second)
            dblCurrent += (dateCurrent.Month * dateCurrent.Minute)
            dblCurrent += (dateCurrent.Day * dateCurrent.Hour)
            dblCurrent = dblCurrent * 236
            Return dblCurrent.ToString

        Catch ex As Exception
            strError = "mdlAccess.GenerateCode called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return Nothing
        End Try

    End Function
    Public Function GenerateKey(ByRef strCalledFrom As String, ByVal strCode As String) As String
        'to generate the key take the code value and divide it by 236, then add up several multiples of it with constant offsets

        Dim dblCodeValue As Double = 0, strKeyValue As String = ""

        Try
            dblCodeValue = strCode / 236
            strKeyValue = (dblCodeValue * 3) + 53 + (dblCodeValue * 4 + 54) + (dblCodeValue * 1 + 81) + (dblCodeValue * 3 + 83) + (dblCodeValue * 5 + 85)

            Return strKeyValue

        Catch ex As Exception
            strError = "mdlAccess.GenerateKey called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return Nothing
        End Try

    End Function
    Public Function SyncCreationTimes(ByRef strCalledFrom As String) As Boolean
        'sync the processor creation time to 123.456 secs after the monitor creation time. we need to do this such that
        'the program keeps track of the number of times it is reinstall (= file date modified: now-date created)

        Dim dblSeconds As Double
        Dim datLastCreated As DateTime, datNew As DateTime

        Try
            datLastCreated = System.IO.File.GetCreationTime(PGMMONITOR)
            ConvertDateToSeconds("mdlAccess.SyncCreationTimes", datLastCreated, dblSeconds)
            dblSeconds = Math.Round(dblSeconds + 123.456, 3)
            ConvertSecondsToDate("mdlAccess.SyncCreationTimes", dblSeconds, datNew)
            System.IO.File.SetCreationTime(PGMPROCESSOR, datNew)
            Return True

        Catch ex As Exception
            strError = "mdlAccess.SyncCreationTimes called from " & strCalledFrom & ": " & vbNewLine & ex.Message & vbNewLine & strError
            Return False
        End Try

    End Function
End Module
