''' <summary>
''' Keeps up to five scheduled jobs in memory, loads and saves them in SCHEDULEJOB.INI in the
''' program folder, and runs a job when the date and time passed by the caller match it.
''' DoInitScheduleJob reads every slot and then clears jobs whose full path fails the file check.
''' DoScheduleJob_ByCheckTime then compares each valid slot with the given clock, records the run
''' time before starting the job, and so keeps fixed-hour or fixed-date jobs from repeating on the
''' same day. A "*" in a stored field becomes -1 in memory, and G_ScheduleJobCnt is recomputed after
''' every read or save and gates the time check.
''' </summary>
Module ModScheduleJob

    Private Const C_SCHEDULEJOB_INIFILE As String = "SCHEDULEJOB.INI"

    Public Const GC_SCHEDULEJOBMAX As Integer = 5
    ''' <summary>
    ''' After DoClear, the number and the hour and minute are -1 and the date fields are 0; -1 or an
    ''' out-of-range date part means any value. The done stamp is held as yyyyMMdd and HHmm text.
    ''' </summary>
    Public Structure T_SCHEDULEJOB

        Public intNo As Integer
        Public intYYYY As Integer
        Public intMM As Integer
        Public intDD As Integer
        Public intHour As Integer
        Public intMinute As Integer
        Public strJob As String
        Public strDoneDate As String
        Public strDoneTime As String

        Public Sub DoClear()
            intNo = -1
            intYYYY = 0
            intMM = 0
            intDD = 0
            intHour = -1
            intMinute = -1
            strJob = ""
            ' The all-zero stamp never equals a real day, so a cleared or newly saved slot counts
            ' as not yet run.
            strDoneDate = "00000000"
            strDoneTime = "0000"
        End Sub
        Public Function IsAnyDate() As Boolean
            ' The date is a wildcard if any part is out of range: year below 2000, or month or day
            ' below 1. For example "*,*,*" parses to -1, -1, -1.
            If Me.intYYYY < 2000 Or Me.intMM < 1 Or Me.intDD < 1 Then
                Return True
            End If
            Return False
        End Function
        Public Function IsAnyHour() As Boolean
            If Me.intHour < 0 Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' A slot needs a number of at least 1, a non-blank job and a minute of at least 0; a "*"
        ''' minute (-1) therefore disables the slot.
        ''' </summary>
        Public Function IsValidData() As Boolean
            If Me.intNo < 1 Then Return False
            If Me.strJob.Trim = "" Then Return False
            If Me.intMinute < 0 Then Return False

            Return True
        End Function

    End Structure

    Public Const GC_DATETIME_ANY As String = "*"

    ''' <summary>
    ''' The array holds indices 0 to 5, and the loops use 1 to 5, which match the sections
    ''' SCHEDULEJOB01 to SCHEDULEJOB05.
    ''' </summary>
    Public G_ScheduleJob(GC_SCHEDULEJOBMAX) As T_SCHEDULEJOB
    ''' <summary>
    ''' Number of valid slots; when it is 0, DoScheduleJob_ByCheckTime returns at once.
    ''' </summary>
    Public G_ScheduleJobCnt As Integer = 0
    Private sKeyDate As String = "DATE"
    Private sKeyTime As String = "TIME"
    Private sKeyJob As String = "JOB"
    Private sKeyDoneDate As String = "DONEDATE"
    Private sKeyDoneTime As String = "DONETIME"
    Public G_SchedProc(GC_SCHEDULEJOBMAX) As System.Diagnostics.Process

    Public Sub DoInitScheduleJob()

        DoReadScheduleJobInf()

        DoCheckJobOfSchedulerJob()

    End Sub

    Public Sub DoDEBUG_ScheduleJob()
        Dim x As Integer
        Dim y As Integer
        x = G_ScheduleJob(1).intHour
        y = G_ScheduleJob(1).intMinute
    End Sub

    Public Sub DoClearScheduleJobAll()
        For i As Integer = 1 To GC_SCHEDULEJOBMAX
            G_ScheduleJob(i).DoClear()
        Next
    End Sub

    Public Function DoRetNumScheduleJob() As Integer
        Dim intReturnCnt As Integer = 0
        For i As Integer = 1 To GC_SCHEDULEJOBMAX
            With G_ScheduleJob(i)
                If .IsValidData = False Then Continue For
                intReturnCnt += 1
            End With
        Next
        Return intReturnCnt
    End Function

    Public Sub DoCheckJobOfSchedulerJob()
        For i As Integer = 1 To GC_SCHEDULEJOBMAX
            With G_ScheduleJob(i)
                If .IsValidData = False Then Continue For
                ' The existence check runs only when KSPIsFullPath accepts the expanded path; any
                ' KSPFileIsExist result other than 0 clears the slot.
                .strJob = KSPMakeFullpath(.strJob)
                If KSPIsFullPath(.strJob) Then
                    If KSPFileIsExist(.strJob) = 0 Then
                        '何もしない
                    Else
                        .DoClear()
                    End If
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Jobs are matched against the clock values passed in, while the done-date guard compares
    ''' against KSPToday2().
    ''' </summary>
    Public Sub DoScheduleJob_ByCheckTime(ByVal intNowDateY As Integer, ByVal intNowDateM As Integer, ByVal intNowDateD As Integer, _
                                         ByVal intNowTimeH As Integer, ByVal intNowTimeM As Integer)

        Dim strMSG As String

        If G_ScheduleJobCnt < 1 Then Exit Sub

        For i As Integer = 1 To GC_SCHEDULEJOBMAX
            With G_ScheduleJob(i)
                If .IsValidData = False Then Continue For

                'DOneDate check
                Dim strDoneDateCompare As String = KSPToday2()
                If .IsAnyDate() = True Then
                Else
                    ' A fixed date must equal the given date exactly, and the slot is skipped if
                    ' it has already run today.
                    If intNowDateY <> .intYYYY Or intNowDateM <> .intMM Or intNowDateD <> .intDD Then Continue For
                    If .strDoneDate = strDoneDateCompare Then Continue For
                End If

                If .IsAnyHour() = True Then
                Else
                    ' With a fixed hour, the done-date guard lets a daily job run once per day.
                    ' With both date and hour as wildcards no guard applies, so "*,15" runs at
                    ' every hour's minute 15.
                    If intNowTimeH <> .intHour Then Continue For
                    If .strDoneDate = strDoneDateCompare Then Continue For
                End If

                If .intMinute = intNowTimeM Then

                    ' The save clears a fixed-date slot, so its job is kept here first.
                    Dim strJob As String = .strJob
                    ' The done stamp is saved before the job starts, so the record is stored
                    ' before control passes to the job.
                    DoSaveScheduleJobInf_AfterDone(i)

                    strMSG = "EVENT:SCHEDJOB:EXECJOB:" & strJob
                    KSPWrite_Master_Log(G_MyLOGLevelNow, strMSG)
                    DoExecScheduleJob(strJob)

                End If

            End With
        Next

    End Sub

    Private Sub DoExecScheduleJob(ByVal sJob As String)

        ' ToUpper makes the SHUTDOWN and REBOOT keywords case-insensitive; any other text is
        ' started through DoExecProc4, which logs a start failure instead of throwing.
        If sJob.ToUpper = "SHUTDOWN" Then
            DoShutdownForce()
            Exit Sub
        End If

        If sJob.ToUpper = "REBOOT" Then
            DoRebootForce()
            Exit Sub
        End If

        DoExecProc4(sJob)
    End Sub


    Public Sub DoReadScheduleJobInf()
        Dim sFileName As String
        Dim sSection As String
        Dim sYYYYMMDD As String
        Dim sHHMM As String

        sFileName = G_MyPath & "\" & C_SCHEDULEJOB_INIFILE

        ' Clearing first means keys missing from the INI leave cleared values rather than the
        ' previous contents.
        DoClearScheduleJobAll()

        For i As Integer = 1 To GC_SCHEDULEJOBMAX
            ' The slot number is set here and not read from the file, which is why IsValidData's
            ' first check passes for every loaded slot.
            G_ScheduleJob(i).intNo = i
            With G_ScheduleJob(i)
                sSection = "SCHEDULEJOB" & i.ToString("00")

                sYYYYMMDD = KSPDoGetIniString(sSection, sKeyDate, "", sFileName)
                ' The array element is passed ByRef, so the parsed fields are written into the
                ' slot itself.
                DoGetYYYYMMDD_fromStr(G_ScheduleJob(i), sYYYYMMDD)

                sHHMM = KSPDoGetIniString(sSection, sKeyTime, "", sFileName)
                DoGetHHMM_fromStr(G_ScheduleJob(i), sHHMM)

                .strJob = KSPDoGetIniString(sSection, sKeyJob, "", sFileName)
                .strDoneDate = KSPDoGetIniString(sSection, sKeyDoneDate, "", sFileName)
                .strDoneTime = KSPDoGetIniString(sSection, sKeyDoneTime, "", sFileName)

            End With
        Next
        G_ScheduleJobCnt = DoRetNumScheduleJob()
    End Sub

    ''' <summary>
    ''' Writes the date, time and job in the same format that the reader parses, and resets the done
    ''' stamp so that an edited job counts as never run.
    ''' </summary>
    Public Sub DoSaveScheduleJobInf(ByVal intJobNo As Integer)
        Dim sFileName As String
        Dim sSection As String
        Dim sYYYYMMDD As String
        Dim sHHMM As String

        sFileName = G_MyPath & "\" & C_SCHEDULEJOB_INIFILE
        sSection = "SCHEDULEJOB" & intJobNo.ToString("00")

        With G_ScheduleJob(intJobNo)

            sYYYYMMDD = DoMakeScheduleDate4Disp(.intYYYY, .intMM, .intDD)
            sHHMM = DoMakeScheduleTime4Disp(.intHour, .intMinute)

            KSPDoSetIniString(sSection, sKeyDate, sYYYYMMDD, sFileName)
            KSPDoSetIniString(sSection, sKeyTime, sHHMM, sFileName)
            KSPDoSetIniString(sSection, sKeyJob, .strJob, sFileName)

            '-- initial
            .strDoneDate = "00000000"
            KSPDoSetIniString(sSection, sKeyDoneDate, .strDoneDate, sFileName)
            .strDoneTime = "0000"
            KSPDoSetIniString(sSection, sKeyDoneTime, .strDoneTime, sFileName)

        End With

        G_ScheduleJobCnt = DoRetNumScheduleJob()

    End Sub


    Public Sub DoSaveScheduleJobInf_AfterDone(ByVal intJobNo As Integer)
        Dim sFileName As String
        Dim sSection As String

        sFileName = G_MyPath & "\" & C_SCHEDULEJOB_INIFILE
        sSection = "SCHEDULEJOB" & intJobNo.ToString("00")

        With G_ScheduleJob(intJobNo)

            Dim d As DateTime
            d = DateTime.Now
            ' Date and time come from a single Now reading: the first eight characters of
            ' yyyyMMddHHmm form the date and the last four the time.
            Dim sYMDHM As String = d.ToString("yyyyMMddHHmm")

            .strDoneDate = sYMDHM.Substring(0, 8)
            .strDoneTime = sYMDHM.Substring(8, 4)

            KSPDoSetIniString(sSection, sKeyDoneDate, .strDoneDate, sFileName)
            KSPDoSetIniString(sSection, sKeyDoneTime, .strDoneTime, sFileName)
            If .IsAnyDate() Then
            Else
                ' A fixed-date slot is cleared only in memory, while its DATE, TIME and JOB keys
                ' stay in the INI until the next read.
                .DoClear()
            End If

        End With

        G_ScheduleJobCnt = DoRetNumScheduleJob()

    End Sub

    ''' <summary>
    ''' Parses the comma-separated year, month and day that DoMakeScheduleDate4Disp writes; each
    ''' field goes through DoConvertAny2DateTime.
    ''' </summary>
    Public Sub DoGetYYYYMMDD_fromStr(ByRef tSchedJob As T_SCHEDULEJOB, ByVal sYMDSched As String)
        Dim p As Integer = 1
        tSchedJob.intYYYY = DoConvertAny2DateTime(KspGetField(p, sYMDSched))
        tSchedJob.intMM = DoConvertAny2DateTime(KspGetField(p, sYMDSched))
        tSchedJob.intDD = DoConvertAny2DateTime(KspGetField(p, sYMDSched))
    End Sub

    Public Sub DoGetHHMM_fromStr(ByRef tSchedJob As T_SCHEDULEJOB, ByVal sHMSched As String)
        Dim p As Integer = 1
        tSchedJob.intHour = DoConvertAny2DateTime(KspGetField(p, sHMSched))
        tSchedJob.intMinute = DoConvertAny2DateTime(KspGetField(p, sHMSched))
    End Sub

    Private Function DoConvertAny2DateTime(ByVal sDateTime As String) As Integer
        ' Only an exact "*" becomes -1; other text takes Val's leading number, so "abc" becomes 0.
        If sDateTime = GC_DATETIME_ANY Then Return -1

        Return Val(sDateTime)
    End Function

    Public Function DoMakeScheduleDate4Disp(ByVal intYYYY As Integer, ByVal intMM As Integer, ByVal intDD As Integer) As String
        Dim strDateTime4Disp As String

        ' A year below 2000 or a negative month or day is written as "*,*,*", which covers the 0
        ' values left by DoClear.
        If intYYYY < 2000 Or intMM < 0 Or intDD < 0 Then
            strDateTime4Disp = "*" & "," & "*" & "," & "*"
        Else
            strDateTime4Disp = intYYYY.ToString("0000") & "," & intMM.ToString("00") & "," & intDD.ToString("00")
        End If

        Return strDateTime4Disp
    End Function

    Public Function DoMakeScheduleTime4Disp(ByVal intHH As Integer, ByVal intMin As Integer) As String
        Dim strDateTime4Disp As String = ""

        ' A wildcard hour becomes "*": hour -1 with minute 5 gives "*,05".
        If intHH < 0 Then
            strDateTime4Disp = strDateTime4Disp & "*"
        Else
            strDateTime4Disp = strDateTime4Disp & intHH.ToString("00")
        End If

        If intMin < 0 Then
            strDateTime4Disp = strDateTime4Disp & "," & "0"
        Else
            strDateTime4Disp = strDateTime4Disp & "," & intMin.ToString("00")
        End If

        Return strDateTime4Disp
    End Function

End Module
