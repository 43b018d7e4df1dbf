<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program folder is the test's output folder, where the built JOBSCHEDULER.exe lies: each
''' test starts there with no SYSTEM.INI, SCHEDULEJOB.INI or log, after ModMain.Init as at start.
''' </summary>
Public Class JobSchedulerTests
    Implements IDisposable

    ''' <summary>
    ''' Taken once from KSPMyAppDir, which trims any trailing separator, so each path below is built
    ''' by adding "\" and a name.
    ''' </summary>
    Private ReadOnly AppDir As String = KSPMyAppDir()

    Public Sub New()
        ' xUnit makes a new instance for each test, so this clears what an earlier test or run
        ' left before Init reads the folder.
        Dispose()
        ModMain.Init("JOBSCHEDULER")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete raises no error for a file that does not exist, so the list can name files a
        ' given test never wrote.
        For Each strName As String In {"SYSTEM.INI", "SCHEDULEJOB.INI", "LOG\JOBSCHEDULER.log", "run.sh", "ran.txt"}
            File.Delete(AppDir & "\" & strName)
        Next
    End Sub

    Private Sub WriteFile(ByVal strName As String, ByVal ParamArray strLines() As String)
        File.WriteAllLines(AppDir & "\" & strName, strLines)
    End Sub

    ''' <summary>
    ''' Counts the log lines that end in " EVENT:SCHEDJOB:EXECJOB:" and the job; with no log the
    ''' count is 0. The log is cleared only between tests, so counts add up within one test.
    ''' </summary>
    Private Function Runs(ByVal strJob As String) As Integer
        Dim strLog As String = AppDir & "\LOG\JOBSCHEDULER.log"
        If Not File.Exists(strLog) Then Return 0
        Return File.ReadAllLines(strLog).Count(Function(s) s.EndsWith(" EVENT:SCHEDJOB:EXECJOB:" & strJob))
    End Function

    '----- one test a job -----

    <Fact>
    Public Sub Start_InitReadsSystemIni()
        WriteFile("SYSTEM.INI", "[SYSTEM]", "MAXLINE_LISTBOX=50")
        ' Set to 0 first, so the check for 5 below shows that Init set the level from its own
        ' reading.
        G_MyLOGLevelNow = 0

        ModMain.Init("JOBSCHEDULER")

        Assert.Equal(AppDir, G_MyPath)
        Assert.Equal(50, G_MaxLine_Listbox)
        Assert.Equal(5, G_MyLOGLevelNow)
        Assert.True(Directory.Exists(AppDir & "\LOG"))
    End Sub

    <Fact>
    Public Sub LoadAndList_MainFormListsTheValidJobs()
        ' Slot 02 names a file that does not exist, and the expected list has one job, so such a
        ' slot is left out.
        WriteFile("SCHEDULEJOB.INI", "[SCHEDULEJOB01]", "DATE=*,*,*", "TIME=*,30", "JOB=SHUTDOWN",
                  "[SCHEDULEJOB02]", "DATE=*,*,*", "TIME=08,00", "JOB=/nonexistent/job.sh")

        Using frm As New frmMain
            frm.Show()
            ' A count line, a blank line, then No, Date, Time and Job lines for each listed job.
            Assert.Equal({"登録ジョブ数＝1", "", "No=1", "Date=*,*,*", "Time=*,30", "Job=SHUTDOWN"},
                         frm.ListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub TimedRun_DueJobStartsItsProgramAndIsStamped()
        Dim strJob As String = Path.Combine(AppDir, "run.sh")
        File.WriteAllText(strJob, "#!/bin/sh" & vbLf & "echo ran > '" & Path.Combine(AppDir, "ran.txt") & "'" & vbLf)
        ' The script writes ran.txt when run; chmod and sh tie this test to a POSIX system.
        Process.Start("chmod", "+x """ & strJob & """").WaitForExit()
        WriteFile("SCHEDULEJOB.INI", "[SCHEDULEJOB01]", "DATE=*,*,*", "TIME=10,15", "JOB=" & strJob)
        DoInitScheduleJob()

        ' The time is passed in: 10:15 matches TIME=10,15, and DATE=*,*,* matches any date. The
        ' done stamps checked below still use today's date from KSPToday2, not 2026-12-15.
        DoScheduleJob_ByCheckTime(2026, 12, 15, 10, 15)

        Dim strIni As String = G_MyPath & "\SCHEDULEJOB.INI"
        Assert.Equal(KSPToday2(), KSPDoGetIniString("SCHEDULEJOB01", "DONEDATE", "", strIni))
        Assert.Matches("^\d{4}$", KSPDoGetIniString("SCHEDULEJOB01", "DONETIME", "", strIni))
        Assert.Equal(1, Runs(strJob))
        ' The job runs in its own process, so this waits up to 100 times 100 ms, about 10 seconds,
        ' for ran.txt.
        For i As Integer = 1 To 100
            If File.Exists(Path.Combine(AppDir, "ran.txt")) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(Path.Combine(AppDir, "ran.txt")))
    End Sub

    <Fact>
    Public Sub Shutdown_DueJobGoesThroughExitWindowsEx()
        ' "*" as the hour makes the job due at minute 15 of any hour.
        WriteFile("SCHEDULEJOB.INI", "[SCHEDULEJOB01]", "DATE=*,*,*", "TIME=*,15", "JOB=SHUTDOWN")
        DoInitScheduleJob()

        DoScheduleJob_ByCheckTime(2026, 12, 15, 10, 15)

        Assert.Equal(KSPToday2(), G_ScheduleJob(1).strDoneDate)
        Assert.Equal(1, Runs("SHUTDOWN"))
    End Sub

    <Fact>
    Public Sub SettingsDialog_ShowsTheChosenSlotAndTheGrid()
        WriteFile("SCHEDULEJOB.INI", "[SCHEDULEJOB01]", "DATE=2026,12,24", "TIME=08,05", "JOB=REBOOT",
                  "[SCHEDULEJOB02]", "DATE=*,*,*", "TIME=*,30", "JOB=SHUTDOWN")
        DoInitScheduleJob()

        Using frm As New FrmSetScheduleJob
            frm.Show()
            ' KSPCenterForm adds the working area's Left, so this equality holds only when that
            ' Left is 0.
            Assert.Equal((Screen.PrimaryScreen.WorkingArea.Width - frm.Width) \ 2, frm.Left)
            Assert.Equal({"01", "2026", "12", "24", "08", "05", "REBOOT"},
                         {frm.cmbNo.Text, frm.txtDateY.Text, frm.txtDateM.Text, frm.txtDateD.Text, frm.txtTimeH.Text, frm.txtTimeM.Text, frm.cmbJob.Text})
            Assert.Equal({"SHUTDOWN", "REBOOT"}, frm.cmbJob.Items.Cast(Of String)())
            ' One row for each slot; rows with no job show "" in the job column.
            Assert.Equal(5, frm.DataGridView1.Rows.Count)
            Assert.Equal("2026,12,24 08,05", frm.DataGridView1.Rows(0).Cells(1).Value)
            Assert.Equal("SHUTDOWN", frm.DataGridView1.Rows(1).Cells(2).Value)
            Assert.Equal("", frm.DataGridView1.Rows(2).Cells(2).Value)

            ' Picking the second entry loads slot 02 into the fields.
            frm.cmbNo.SelectedIndex = 1
            Assert.Equal({"*", "*", "*", "*", "30", "SHUTDOWN"},
                         {frm.txtDateY.Text, frm.txtDateM.Text, frm.txtDateD.Text, frm.txtTimeH.Text, frm.txtTimeM.Text, frm.cmbJob.Text})
        End Using
    End Sub

    <Fact>
    Public Sub Register_SavesTheSlotToTheIniFile()
        ' No SCHEDULEJOB.INI exists here, so every slot starts empty.
        DoInitScheduleJob()

        Using frm As New FrmSetScheduleJob
            frm.Show()
            frm.cmbNo.SelectedIndex = 2
            frm.txtDateY.Text = "2027"
            frm.txtDateM.Text = "1"
            frm.txtDateD.Text = "9"
            frm.txtTimeH.Text = "*"
            frm.txtTimeM.Text = "30"
            ' The blanks around the job name do not reach the grid or the file.
            frm.cmbJob.Text = " SHUTDOWN "
            frm.btnSET.PerformClick()
            Assert.Equal("SHUTDOWN", frm.DataGridView1.Rows(2).Cells(2).Value)
        End Using

        ' Month "1" and day "9" are saved as "01" and "09", and the done stamps are written as
        ' zeros.
        Assert.Equal({"[SCHEDULEJOB03]", "DATE=2027,01,09", "TIME=*,30", "JOB=SHUTDOWN", "DONEDATE=00000000", "DONETIME=0000"},
                     File.ReadAllLines(AppDir & "\SCHEDULEJOB.INI"))
        ' Only the one saved slot counts as a job.
        Assert.Equal(1, G_ScheduleJobCnt)
    End Sub

    <Fact>
    Public Sub SingleRun_SecondStartEndsAtOnce()
        ' Starts the built program under mono; UseShellExecute False lets mono be started directly
        ' with the path as its argument.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDir, "JOBSCHEDULER.exe") & """") With {.UseShellExecute = False}
        Dim pFirst As Process = Process.Start(psi)
        Try
            ' The wait gives the first instance time to take its lock file before the second
            ' starts.
            Threading.Thread.Sleep(8000)
            Dim pSecond As Process = Process.Start(psi)
            Assert.True(pSecond.WaitForExit(30000))
            Assert.False(pFirst.HasExited)
        Finally
            ' The first instance is killed even when an assertion fails, so no process outlives
            ' the test.
            If Not pFirst.HasExited Then pFirst.Kill()
        End Try
    End Sub

    '----- the rules the jobs rest on -----

    <Fact>
    Public Sub Rules_WhichJobIsDue()
        ' job1 has any date and any hour, job2 a fixed date and hour, job3 any date with a fixed
        ' hour, and job4 another date.
        WriteFile("SCHEDULEJOB.INI",
                  "[SCHEDULEJOB01]", "DATE=*,*,*", "TIME=*,30", "JOB=job1",
                  "[SCHEDULEJOB02]", "DATE=2026,12,15", "TIME=10,30", "JOB=job2",
                  "[SCHEDULEJOB03]", "DATE=*,*,*", "TIME=11,30", "JOB=job3",
                  "[SCHEDULEJOB04]", "DATE=2026,12,16", "TIME=*,30", "JOB=job4")
        DoReadScheduleJobInf()

        ' another minute: nothing
        DoScheduleJob_ByCheckTime(2026, 12, 15, 10, 29)
        Assert.Equal({0, 0, 0, 0}, {Runs("job1"), Runs("job2"), Runs("job3"), Runs("job4")})

        ' any date and hour, and the fixed date at its hour; not another hour or another date
        DoScheduleJob_ByCheckTime(2026, 12, 15, 10, 30)
        Assert.Equal({1, 1, 0, 0}, {Runs("job1"), Runs("job2"), Runs("job3"), Runs("job4")})
        ' the fixed-date job is cleared in memory; the file keeps it with its done stamp
        Assert.False(G_ScheduleJob(2).IsValidData())
        Dim strIni As String = G_MyPath & "\SCHEDULEJOB.INI"
        Assert.Equal({"2026,12,15", "job2", KSPToday2()},
                     {KSPDoGetIniString("SCHEDULEJOB02", "DATE", "", strIni), KSPDoGetIniString("SCHEDULEJOB02", "JOB", "", strIni), KSPDoGetIniString("SCHEDULEJOB02", "DONEDATE", "", strIni)})

        ' a fixed hour runs once a day; any hour has no done check
        DoScheduleJob_ByCheckTime(2026, 12, 15, 11, 30)
        ' The second call at the same minute runs job1 again (2 to 3) but not job3, which is
        ' already done today.
        DoScheduleJob_ByCheckTime(2026, 12, 15, 11, 30)
        Assert.Equal({3, 1}, {Runs("job1"), Runs("job3")})

        ' read again, the fixed-date job done today does not run again
        DoReadScheduleJobInf()
        ' After reading again, job2 stays at 1 because its DONEDATE is today; job1 reaches 4.
        DoScheduleJob_ByCheckTime(2026, 12, 15, 10, 30)
        Assert.Equal({4, 1}, {Runs("job1"), Runs("job2")})
    End Sub

    <Fact>
    Public Sub Rules_DateAndTimeTextToFieldsAndBack()
        Dim p As Integer = 1
        ' Trace on "2026,12,15": p goes 1, 6, 9, then 12; since 12 is past length 10, the fourth
        ' call gives "".
        Assert.Equal({"2026", "12", "15", ""},
                     {KspGetField(p, "2026,12,15"), KspGetField(p, "2026,12,15"), KspGetField(p, "2026,12,15"), KspGetField(p, "2026,12,15")})

        Dim t As New T_SCHEDULEJOB
        ' A one-digit month and a two-digit day both parse; the display pads them to "03" and
        ' "07".
        DoGetYYYYMMDD_fromStr(t, "2026,3,07")
        Assert.False(t.IsAnyDate())
        Assert.Equal("2026,03,07", DoMakeScheduleDate4Disp(t.intYYYY, t.intMM, t.intDD))
        DoGetYYYYMMDD_fromStr(t, "*,*,*")
        ' "*" is stored as -1 in each field, and -1 is shown again as "*".
        Assert.Equal({-1, -1, -1}, {t.intYYYY, t.intMM, t.intDD})
        Assert.Equal("*,*,*", DoMakeScheduleDate4Disp(t.intYYYY, t.intMM, t.intDD))
        DoGetYYYYMMDD_fromStr(t, "")
        Assert.True(t.IsAnyDate())

        DoGetHHMM_fromStr(t, "*,5")
        Assert.True(t.IsAnyHour())
        Assert.Equal("*,05", DoMakeScheduleTime4Disp(t.intHour, t.intMinute))
        DoGetHHMM_fromStr(t, "8,*")
        ' A "*" minute makes the slot invalid; the display then shows the minute as "0", unpadded.
        Assert.False(t.IsValidData())
        Assert.Equal("08,0", DoMakeScheduleTime4Disp(t.intHour, t.intMinute))
    End Sub

    <Fact>
    Public Sub Rules_IniGetAndSet()
        Dim strIni As String = AppDir & "\SCHEDULEJOB.INI"
        Assert.Equal("none", KSPDoGetIniString("Alpha", "Key1", "none", strIni))
        KSPDoSetIniString("Alpha", "Key1", "new", strIni)
        ' A missing file gives the default; setting a key creates the file with just the section
        ' and key.
        Assert.Equal({"[Alpha]", "Key1=new"}, File.ReadAllLines(strIni))

        ' A line before any section, blanks around key and value, and a blank line that ends
        ' [Alpha].
        WriteFile("SCHEDULEJOB.INI", "; note", "[Alpha]", " Key1 = one ", "", "[Beta]", "Key2=b")
        ' Section and key match without regard to case, and the value comes back trimmed.
        Assert.Equal("one", KSPDoGetIniString("ALPHA", "key1", "none", strIni))
        Assert.Equal("none", KSPDoGetIniString("Alpha", "Key2", "none", strIni))
        Assert.Equal("none", KSPDoGetIniString("Gamma", "Key1", "none", strIni))

        ' Replacing writes "Key1=uno" with no blanks; Key2 goes after the last non-blank line of
        ' [Alpha], so before the blank line; [Gamma] is appended at the end.
        KSPDoSetIniString("alpha", "Key1", "uno", strIni)
        KSPDoSetIniString("Alpha", "Key2", "dos", strIni)
        KSPDoSetIniString("Gamma", "Key3", "ジョブ", strIni)
        ' Read as Shift_JIS, so the Japanese value holds only when G_FileCodeType gives that
        ' encoding.
        Assert.Equal({"; note", "[Alpha]", "Key1=uno", "Key2=dos", "", "[Beta]", "Key2=b", "[Gamma]", "Key3=ジョブ"},
                     File.ReadAllLines(strIni, System.Text.Encoding.GetEncoding("shift_jis")))
    End Sub

    <Fact>
    Public Sub Rules_JobPathsAreMadeFull()
        Assert.Equal("SHUTDOWN", KSPMakeFullpath("SHUTDOWN"))
        Assert.Equal(AppDir & "\jobs\a.bat", KSPMakeFullpath("jobs\a.bat"))
        Assert.Equal(AppDir & "\jobs\a.bat", KSPMakeFullpath(".\jobs\a.bat"))
        Assert.Equal("/tmp/a.sh", KSPMakeFullpath("/tmp/a.sh"))
        ' Blanks and the enclosing double quotes are trimmed first; a rooted path then comes back
        ' as it is.
        Assert.Equal("/tmp/a.sh", KSPMakeFullpath_ForCheckInput("  ""/tmp/a.sh"" "))
        Assert.Equal("", KSPMakeFullpath_ForCheckInput("  "))
    End Sub

End Class
