''' <summary>
''' 共通関数：プログラムフォルダ、ログ、INIファイル、パス、フォーム、ファイル選択。
''' INIファイルとログは ModMain.G_FileCodeType の文字コードで読み書きする。
''' </summary>
Module KSPBAS1

    ''' <summary>
    ''' Log level now in force. KSPWrite_Master_Log writes only messages at this level or below.
    ''' </summary>
    Public G_MyLOGLevelNow As Integer

    Private Loc_LogName As String = ""

    ''' <summary>
    ''' The folder of the running program, without a trailing separator.
    ''' </summary>
    Public Function KSPMyAppDir() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    End Function

    Public Sub KSPSetCurrentDirToMyAppDir()
        System.IO.Directory.SetCurrentDirectory(KSPMyAppDir())
    End Sub

    '***********************************************************
    'ログ
    '***********************************************************
    ''' <summary>
    ''' The log is written to the program folder's LOG folder as strMainName.log.
    ''' </summary>
    Public Sub KSPLoggingInit_WithMainName(ByVal strMainName As String)
        Loc_LogName = strMainName
        System.IO.Directory.CreateDirectory(KSPMyAppDir() & "\LOG")
    End Sub

    ''' <summary>
    ''' Appends "yyyy/MM/dd HH:mm:ss msg" when intLevel is not above G_MyLOGLevelNow.
    ''' </summary>
    Public Sub KSPWrite_Master_Log(ByVal intLevel As Integer, ByVal strMsg As String)
        If intLevel > G_MyLOGLevelNow Then Exit Sub

        System.IO.File.AppendAllText(KSPMyAppDir() & "\LOG\" & Loc_LogName & ".log", _
                                     DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss ") & strMsg & vbCrLf, KSPFileCode())
    End Sub

    '***********************************************************
    'INIファイル
    '***********************************************************
    Private Function KSPFileCode() As System.Text.Encoding
        Return System.Text.Encoding.GetEncoding(G_FileCodeType)
    End Function

    ''' <summary>
    ''' The name of a "[section]" line, or Nothing for any other line.
    ''' </summary>
    Private Function KSPIniSection(ByVal strLine As String) As String
        strLine = strLine.Trim
        If strLine.StartsWith("[") And strLine.EndsWith("]") Then Return strLine.Substring(1, strLine.Length - 2).Trim
        Return Nothing
    End Function

    ''' <summary>
    ''' True when the line is "key=value" for strKey; names are matched without regard to case.
    ''' </summary>
    Private Function KSPIniIsKey(ByVal strLine As String, ByVal strKey As String) As Boolean
        Dim p As Integer = strLine.IndexOf("=")
        If p < 0 Then Return False
        Return String.Compare(strLine.Substring(0, p).Trim, strKey, True) = 0
    End Function

    ''' <summary>
    ''' The trimmed value of strKey in strSection, or strDefault when the file, section or key is missing.
    ''' </summary>
    Public Function KSPDoGetIniString(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String, ByVal strFileName As String) As String
        Dim strSect As String = Nothing

        If Not System.IO.File.Exists(strFileName) Then Return strDefault

        For Each strLine As String In System.IO.File.ReadAllLines(strFileName, KSPFileCode())
            Dim strName As String = KSPIniSection(strLine)
            If strName IsNot Nothing Then
                strSect = strName
            ElseIf String.Compare(strSect, strSection, True) = 0 And KSPIniIsKey(strLine, strKey) Then
                Return strLine.Substring(strLine.IndexOf("=") + 1).Trim
            End If
        Next

        Return strDefault
    End Function

    ''' <summary>
    ''' Replaces the key's value in place, else adds the key after the last line of its section,
    ''' else appends the section. The file is created when missing; other lines are kept.
    ''' </summary>
    Public Sub KSPDoSetIniString(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String, ByVal strFileName As String)
        Dim lstLines As New List(Of String)
        Dim strSect As String = Nothing
        Dim intEnd As Integer = -1     'セクションの最終行の次
        Dim intKey As Integer = -1     'キーの行

        If System.IO.File.Exists(strFileName) Then lstLines.AddRange(System.IO.File.ReadAllLines(strFileName, KSPFileCode()))

        For i As Integer = 0 To lstLines.Count - 1
            Dim strName As String = KSPIniSection(lstLines(i))
            If strName IsNot Nothing Then
                strSect = strName
                If String.Compare(strSect, strSection, True) = 0 Then intEnd = i + 1
            ElseIf String.Compare(strSect, strSection, True) = 0 Then
                If KSPIniIsKey(lstLines(i), strKey) Then
                    intKey = i
                    Exit For
                End If
                If lstLines(i).Trim <> "" Then intEnd = i + 1
            End If
        Next

        If intKey >= 0 Then
            lstLines(intKey) = strKey & "=" & strValue
        ElseIf intEnd >= 0 Then
            lstLines.Insert(intEnd, strKey & "=" & strValue)
        Else
            lstLines.Add("[" & strSection & "]")
            lstLines.Add(strKey & "=" & strValue)
        End If

        System.IO.File.WriteAllLines(strFileName, lstLines, KSPFileCode())
    End Sub

    '***********************************************************
    '文字列・日付
    '***********************************************************
    ''' <summary>
    ''' The comma-separated field that starts at 1-based position p; p moves past the comma.
    ''' "" once p is past the end. "2026,12,15" gives "2026", "12", "15".
    ''' </summary>
    Public Function KspGetField(ByRef p As Integer, ByVal strText As String) As String
        Dim intComma As Integer

        If p > Len(strText) Then Return ""

        intComma = InStr(p, strText, ",")
        If intComma = 0 Then intComma = Len(strText) + 1

        KspGetField = Mid(strText, p, intComma - p)
        p = intComma + 1
    End Function

    ''' <summary>
    ''' Today as "yyyyMMdd".
    ''' </summary>
    Public Function KSPToday2() As String
        Return DateTime.Now.ToString("yyyyMMdd")
    End Function

    '***********************************************************
    'パス・ファイル
    '***********************************************************
    ''' <summary>
    ''' A rooted path, or a bare name with no folder part (SHUTDOWN, notepad.exe), comes back as it
    ''' is. A relative path with a folder part is joined to the program folder, e.g. ".\jobs\a.bat"
    ''' or "jobs\a.bat" becomes KSPMyAppDir() &amp; "\jobs\a.bat".
    ''' </summary>
    Public Function KSPMakeFullpath(ByVal strPath As String) As String
        If KSPIsFullPath(strPath) Then Return strPath
        If strPath.IndexOfAny(New Char() {"\"c, "/"c}) < 0 Then Return strPath

        If strPath.StartsWith(".\") Or strPath.StartsWith("./") Then strPath = strPath.Substring(2)
        Return KSPMyAppDir() & "\" & strPath
    End Function

    Public Function KSPIsFullPath(ByVal strPath As String) As Boolean
        Return System.IO.Path.IsPathRooted(strPath)
    End Function

    ''' <summary>
    ''' 0 when the file exists, -1 otherwise.
    ''' </summary>
    Public Function KSPFileIsExist(ByVal strPath As String) As Integer
        If System.IO.File.Exists(strPath) Then Return 0
        Return -1
    End Function

    ''' <summary>
    ''' Entered text with blanks and enclosing double quotes trimmed, then made full by
    ''' KSPMakeFullpath; "" for blank text.
    ''' </summary>
    Public Function KSPMakeFullpath_ForCheckInput(ByVal strText As String) As String
        strText = strText.Trim.Trim(""""c).Trim
        If strText = "" Then Return ""
        Return KSPMakeFullpath(strText)
    End Function

    '***********************************************************
    'フォーム・ダイアログ
    '***********************************************************
    ''' <summary>
    ''' Puts the form in the middle of the primary screen's working area.
    ''' </summary>
    Public Sub KSPCenterForm(ByVal frm As Form)
        Dim rcArea As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        frm.Location = New System.Drawing.Point(rcArea.Left + (rcArea.Width - frm.Width) \ 2, rcArea.Top + (rcArea.Height - frm.Height) \ 2)
    End Sub

    ''' <summary>
    ''' The chosen file's full path on OK, "" otherwise.
    ''' </summary>
    Public Function KSPShowOpenDialog(ByVal strDir As String, ByVal strPattern As String, ByVal strExt As String, ByVal strFilter As String) As String
        Using dlg As New OpenFileDialog
            dlg.InitialDirectory = strDir
            dlg.FileName = strPattern
            dlg.DefaultExt = strExt
            dlg.Filter = strFilter
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
        End Using
        Return ""
    End Function

End Module
