' Powers off or restarts Windows from the running program. AdjustToken opens the current process's
' access token, looks up the shutdown privilege's identifier, enables it and then closes the
' token. Each ExitWindowsEx routine calls AdjustToken first, so the privilege is on before the
' request is made. DoShutdown3 instead starts shutdown.exe with the -s switch.
Option Explicit On 
Option Strict On

Imports System.Runtime.InteropServices
Module ModShutdown
    '使い方
    '①「プロジェクト名」を右クリック
    '　 →「追加」「クラスの追加」
    '　 ⇒「クラス追加プロジェクトアイテム」ウインドウが表示。
    '②「マイテンプレート」の「プロジェクトテンプレート」のみを選択。
    '　 名前を入力して「追加」をクリック。
    '　 ⇒「モジュールファイル」が追加される。


    '----------------------------------------------
    'パソコン シャットダウン　シャットダウン　電源オフ
    'VBでWindowsパソコンをシャットダウンする方法です。
    Public Enum ExitWindows As Integer
        EWX_LOGOFF = &H0
        EWX_SHUTDOWN = &H1
        EWX_REBOOT = &H2
        EWX_POWEROFF = &H8
        EWX_RESTARTAPPS = &H40
        ''' <summary>
        ''' EWX_FORCE is not a shutdown type by itself; the Force routines Or it with POWEROFF or
        ''' REBOOT so applications are closed without waiting for them.
        ''' </summary>
        EWX_FORCE = &H4
        EWX_FORCEIFHUNG = &H10
    End Enum
    ''' <summary>
    ''' Pack 1 with the LUID held as one 64-bit Long gives fields at offsets 0, 4 and 12, a
    ''' single-entry privilege block that AdjustTokenPrivileges reads through NewState.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Private Structure TOKEN_PRIVILEGES
        Public PrivilegeCount As Integer
        Public Luid As Long
        Public Attributes As Integer
    End Structure
    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
     Private Function LookupPrivilegeValue( _
      ByVal lpSystemName As String, _
      ByVal lpName As String, _
      ByRef lpLuid As Long) _
     As Boolean
    End Function
    <DllImport("advapi32.dll", SetLastError:=True)> _
     Private Function AdjustTokenPrivileges( _
      ByVal TokenHandle As IntPtr, _
      ByVal DisableAllPrivileges As Boolean, _
      ByRef NewState As TOKEN_PRIVILEGES, _
      ByVal BufferLength As Integer, _
      ByVal PreviousState As IntPtr, _
      ByVal ReturnLength As IntPtr) _
     As Boolean
    End Function
    <DllImport("user32.dll", SetLastError:=True)> _
    Public Function ExitWindowsEx( _
     ByVal uFlags As ExitWindows, _
     ByVal dwReason As Integer) _
    As Boolean
    End Function
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Private Function GetCurrentProcess() _
     As IntPtr
            '「GetCurrentProcess」は疑似ハンドルを返すだけなので、閉じる必要はない。
    End Function
    <DllImport("advapi32.dll", SetLastError:=True)> _
     Private Function OpenProcessToken( _
      ByVal ProcessHandle As IntPtr, _
      ByVal DesiredAccess As Integer, _
      ByRef TokenHandle As IntPtr) _
     As Boolean
    End Function
    <DllImport("kernel32.dll", SetLastError:=True)> _
      Private Function CloseHandle( _
       ByVal hHandle As IntPtr) _
      As Boolean
    End Function

    ''' <summary>
    ''' Only the token handle opened here is closed before returning; the enabled privilege stays on
    ''' the process token for the ExitWindowsEx call that follows.
    ''' </summary>
    Public Sub AdjustToken()
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Exit Sub
        End If

        Dim Token As IntPtr
        OpenProcessToken(GetCurrentProcess(), &H28, Token)

        Dim tp As New TOKEN_PRIVILEGES()
        tp.Attributes = &H2
        tp.PrivilegeCount = 1I
        ' Nothing as the system name means the local machine; the identifier is written straight
        ' into tp.Luid before the adjust call reads tp.
        LookupPrivilegeValue(Nothing, "SeShutdownPrivilege", tp.Luid)

        ' False changes only the privileges listed in tp; a zero buffer length is allowed because
        ' no previous state is requested.
        AdjustTokenPrivileges(Token, False, tp, 0I, IntPtr.Zero, IntPtr.Zero)

        CloseHandle(Token)
    End Sub

    Public Sub DoShutdown()
        Call AdjustToken()
        ExitWindowsEx(ExitWindows.EWX_POWEROFF, 0I)

    End Sub
    Public Sub DoShutdownForce()
        Call AdjustToken()
        ExitWindowsEx(ExitWindows.EWX_FORCE Or ExitWindows.EWX_POWEROFF, 0I)

    End Sub
    Public Sub DoRebootForce()
        Call AdjustToken()
        ExitWindowsEx(ExitWindows.EWX_FORCE Or ExitWindows.EWX_REBOOT, 0I)

    End Sub
    '★
    'Syutdown方法は複数ある
    '参考）https://www.activexperts.com/admin/scripts/procmgmt/#Reboot

    Public Sub DoShutdown3()
        'Syutdown方法は複数ある
        '参考）https://www.activexperts.com/admin/scripts/procmgmt/#Reboot
        Dim p As System.Diagnostics.Process

        Dim p2 As New System.Diagnostics.ProcessStartInfo()
        'shutdown.exeのある場所を指定
        p2.FileName = "shutdown.exe"
        'コマンドライン引数を指定
        p2.Arguments = "-s"
        '直接コマンドラインウィンドウ窓を開かないようにする
        p2.CreateNoWindow = True
        'ProcessStartInfoオブジェクトを指定して、Processを開始する
        p = System.Diagnostics.Process.Start(p2)
        ' Dispose releases only this program's Process object; the started shutdown.exe keeps
        ' running.
        p.Dispose()

    End Sub
End Module
