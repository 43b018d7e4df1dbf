' Starts external programs in several ways and stops running processes by name. DoExecProc1 to
' DoExecProc3 wait for the started program, either without limit, up to a timeout, or through
' Shell, while DoExecProc4 to DoExecProc6 return as soon as the program has started. DoExecProc4
' is the only one that catches a start failure and writes it to the log. DoStopProcess asks each
' matching process to close its main window, while DoKillProcess terminates them outright.
Option Strict Off
Option Explicit On 

Module ModProcess

    Public Sub DoExecProc1(ByVal sProcName As String)
        Dim p As System.Diagnostics.Process

        p = System.Diagnostics.Process.Start(sProcName)
        p.WaitForExit()

    End Sub
    Public Sub DoExecProc2(ByVal sProcName As String, ByVal intMSecWait As Integer)
        Dim p As System.Diagnostics.Process

        p = System.Diagnostics.Process.Start(sProcName)
        ' Waits at most intMSecWait milliseconds, and the program keeps running if it hasn't
        ' finished by then.
        p.WaitForExit(intMSecWait)

        If p.HasExited = True Then
        Else
        End If


    End Sub
    Public Sub DoExecProc3(ByVal sProcName As String, ByVal intMSecWait As Integer)
        ' Quoting the path lets names with spaces work; Shell starts the program minimised with
        ' focus and waits up to intMSecWait milliseconds.
        Shell("""" & sProcName & """", AppWinStyle.MinimizedFocus, True, intMSecWait)
    End Sub
    'sProcName ... Full path program name
    Public Sub DoExecProc4(ByVal sProcName As String)
        ' Does not wait for the program. A start failure, such as a missing job file, raises no
        ' error here but is written to the log.
        Try
            Dim psi As New System.Diagnostics.ProcessStartInfo()

            'ファイル名を指定する
            psi.FileName = sProcName

            'アプリケーションを実行する
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            KSPWrite_Master_Log(G_MyLOGLevelNow, "ERROR:EXECPROC:" & sProcName & ":" & ex.Message)
        End Try
    End Sub

    Public Sub DoExecProc5(ByVal sProcName As String, ByVal sArg As String)
        Dim psi As New System.Diagnostics.ProcessStartInfo()

        'ファイル名を指定する
        psi.FileName = sProcName
        ' The argument is wrapped in quotes so that a path with spaces reaches the program as one
        ' argument.
        psi.Arguments = """" & sArg & """" 'Ex. """c:\abc.xyz"""

        System.Diagnostics.Process.Start(psi)
    End Sub

    Public Sub DoExecProc6(ByVal sProcName As String, ByVal sArg As String)

        Dim p As New System.Diagnostics.Process

        p.StartInfo.FileName = sProcName
        p.StartInfo.Arguments = """" & sArg & """" 'Ex. """c:\abc.xyz"""

        p.Start()
    End Sub

    Public Sub DoStopProcess(ByVal sProcName As String)
        Dim ps As System.Diagnostics.Process()
        Dim p As System.Diagnostics.Process
        ' GetProcessesByName matches the process name without the ".exe" extension.
        ps = System.Diagnostics.Process.GetProcessesByName(sProcName)
        For Each p In ps
            ''プロセスのメインウィンドウを閉じる
            p.CloseMainWindow()
            ' Each process is waited on in turn for up to 10 seconds, so three matches can take up
            ' to 30 seconds.
            p.WaitForExit(10000)

            If p.HasExited = True Then
            Else
            End If

        Next

    End Sub

    Public Sub DoKillProcess(ByVal sProcName As String)
        Dim ps As System.Diagnostics.Process()
        Dim p As System.Diagnostics.Process
        ps = System.Diagnostics.Process.GetProcessesByName(sProcName)
        For Each p In ps
            ''プロセスを強制終了する（public void Kill()）
            p.Kill()
        Next

    End Sub


End Module
