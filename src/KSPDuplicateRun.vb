''' <summary>
''' 2重起動のチェック。
''' </summary>
Module KSPDuplicateRun

    ''' <summary>
    ''' Stays open and locked for the life of the process; the lock goes with the process.
    ''' </summary>
    Private Loc_LockFile As System.IO.FileStream

    ''' <summary>
    ''' Returns -1 when another process of the same process name is already running, else 0.
    ''' The check is a lock on a file named after the process in the temporary folder, since
    ''' under Mono another process shows only the runtime's name (mono-sgen).
    ''' </summary>
    Public Function KSPCheckDuplicateRun() As Integer
        Dim strLockFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Process.GetCurrentProcess().ProcessName & ".lock")

        Try
            Loc_LockFile = New System.IO.FileStream(strLockFile, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)
            Loc_LockFile.Lock(0, 1)
        Catch ex As System.IO.IOException
            '2重起動
            Return -1
        End Try

        Return 0
    End Function

End Module
