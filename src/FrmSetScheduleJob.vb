' Lets the user edit a fixed table of scheduled jobs in G_ScheduleJob, with slots numbered from 1
' to GC_SCHEDULEJOBMAX. Choosing a slot copies its entry into the date, time and job fields. Set
' first checks the raw text with DoCheckInput, then DoGetScreen builds Loc_ScheduleJob and
' DoCheckInput2 checks its numbers. Only then is the entry written back, saved, read back and
' redrawn in the grid. A "*" in a year, month, day or hour field is stored as -1, which stands for
' any value.
Option Strict Off
Imports System.IO

Public Class FrmSetScheduleJob

    Private Const C_Me As String = "スケジュールジョブの設定"

    ''' <summary>
    ''' One-based slot number; combo index 0 maps to slot 1.
    ''' </summary>
    Private Loc_No As Integer
    ''' <summary>
    ''' Working entry built by DoGetScreen and checked by DoCheckInput2; it goes into G_ScheduleJob
    ''' only after both checks pass.
    ''' </summary>
    Private Loc_ScheduleJob As T_SCHEDULEJOB

    Public Const GC_SHUTDOWN As String = "SHUTDOWN"
    Public Const GC_REBOOT As String = "REBOOT"

    ''' <summary>
    ''' Set to 1 on Load and reset to 0 in FrmSetScheduleJob_CausesValidationChanged.
    ''' </summary>
    Private Loc_FirstTime As Integer

    ''' <summary>
    ''' Extension and filter passed to KSPShowOpenDialog when browsing for the job file.
    ''' </summary>
    Private Const C_FILEEXT As String = ".EXE"
    Private Const C_FILTER As String = "全て|*.*|EXEファイル(*.EXE)|*.EXE"

    ''' <summary>
    ''' Fills the slot combo with "01", "02" and so on, shows the current slot, loads the two
    ''' special jobs, then draws the grid and title.
    ''' </summary>
    Private Sub DoSetScreen()

        Dim Wk_Cnt As Integer
        '-----------------------------------
        'コンボ出力
        '-----------------------------------
        '-------
        'No出力
        '-------
        cmbNo.Items.Clear()
        For Wk_Cnt = 1 To GC_SCHEDULEJOBMAX
            cmbNo.Items.Add(Wk_Cnt.ToString("00"))
        Next Wk_Cnt

        ' Loc_No must be set before this call, because the combo index is the slot number minus
        ' one; with Loc_No = 1 this selects "01".
        cmbNo.SelectedIndex = Loc_No - 1

        DoDispJobInf(Loc_No)

        '------------
        'SPECIALマーク
        '-----------
        cmbJob.Items.Clear()
        cmbJob.Items.Add(GC_SHUTDOWN)
        cmbJob.Items.Add(GC_REBOOT)

        DoDispDataGridView()

        DoDispTitle()

    End Sub
    ''' <summary>
    ''' Copies the fields into Loc_ScheduleJob. Val reads only the leading number, so "12x" gives 12
    ''' and "ab" gives 0; the 0 is then caught by the range checks. The test for "*" does not trim,
    ''' so " *" goes to Val and gives 0. The minute has no "*" form, so a "*" there becomes 0 and
    ''' passes.
    ''' </summary>
    Private Sub DoGetScreen()

        Loc_No = cmbNo.SelectedIndex + 1

        Loc_ScheduleJob.intNo = Loc_No
        '-----------
        '実行時間
        '-----------
        If txtDateY.Text = "*" Then
            Loc_ScheduleJob.intYYYY = -1
        Else
            Loc_ScheduleJob.intYYYY = Val(txtDateY.Text.Trim)
        End If
        If txtDateM.Text = "*" Then
            Loc_ScheduleJob.intMM = -1
        Else
            Loc_ScheduleJob.intMM = Val(txtDateM.Text.Trim)
        End If
        If txtDateD.Text = "*" Then
            Loc_ScheduleJob.intDD = -1
        Else
            Loc_ScheduleJob.intDD = Val(txtDateD.Text.Trim)
        End If
        If txtTimeH.Text = "*" Then
            Loc_ScheduleJob.intHour = -1
        Else
            Loc_ScheduleJob.intHour = Val(txtTimeH.Text.Trim)
        End If
        Loc_ScheduleJob.intMinute = Val(txtTimeM.Text.Trim)

        Loc_ScheduleJob.strJob = cmbJob.Text

    End Sub
    ''' <summary>
    ''' Rebuilds one grid row per slot: column 0 is the slot number, column 1 is the date and time,
    ''' and column 2 is the job.
    ''' </summary>
    Private Sub DoDispDataGridView()

        Dim Wk_Row As Integer
        Dim Wk_Column As Integer
        Dim Wk_No As Integer
        Dim Wk_Date As String
        Dim Wk_Time As String

        DataGridView1.Rows.Clear()

        For Wk_No = 1 To GC_SCHEDULEJOBMAX

            DataGridView1.Rows.Add()
            Wk_Row = DataGridView1.Rows.Count - 1

            With G_ScheduleJob(Wk_No)
                Wk_Column = 0

                DataGridView1.Rows(Wk_Row).Cells(Wk_Column).Value = Wk_No.ToString("00")

                ' A slot with no number or no job counts as empty and gets blank date and job
                ' cells.
                If .intNo < 1 Or .strJob = "" Then
                    Wk_Column = Wk_Column + 1
                    DataGridView1.Rows(Wk_Row).Cells(Wk_Column).Value = ""
                    Wk_Column = Wk_Column + 1
                    DataGridView1.Rows(Wk_Row).Cells(Wk_Column).Value = ""
                Else
                    Wk_Date = DoMakeScheduleDate4Disp(.intYYYY, .intMM, .intDD)
                    Wk_Time = DoMakeScheduleTime4Disp(.intHour, .intMinute)

                    Wk_Column = Wk_Column + 1
                    DataGridView1.Rows(Wk_Row).Cells(Wk_Column).Value = Wk_Date & " " & Wk_Time
                    Wk_Column = Wk_Column + 1
                    DataGridView1.Rows(Wk_Row).Cells(Wk_Column).Value = .strJob

                End If
            End With
        Next

    End Sub
    Private Sub DoDispTitle()

        Me.Text = C_Me

    End Sub

    ''' <summary>
    ''' The slot comes from SelectedIndex, not from the typed text; text that matches no item gives
    ''' index -1, and DoDispJobInf ignores it.
    ''' </summary>
    Private Sub cmbNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNo.TextChanged

        Dim intNo As Integer

        intNo = cmbNo.SelectedIndex + 1

        DoDispJobInf(intNo)

    End Sub

    Private Sub cmbNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNo.SelectedIndexChanged
        ' Under Mono a drop-down list raises no TextChanged when another slot is chosen.
        DoDispJobInf(cmbNo.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Shows one slot in the edit fields. Slot 0, from SelectedIndex -1, and slots above the
    ''' maximum are ignored.
    ''' </summary>
    Private Sub DoDispJobInf(ByVal intJobNo As Integer)
        If intJobNo < 1 Or intJobNo > GC_SCHEDULEJOBMAX Then Exit Sub

        With G_ScheduleJob(intJobNo)
            '---------------
            '実行日時表示
            '---------------
            If .IsAnyDate Then
                txtDateY.Text = "*"
                txtDateM.Text = "*"
                txtDateD.Text = "*"
            Else
                txtDateY.Text = .intYYYY.ToString("0000")
                txtDateM.Text = .intMM.ToString("00")
                txtDateD.Text = .intDD.ToString("00")
            End If

            If .IsAnyHour Then
                txtTimeH.Text = "*"
            Else
                txtTimeH.Text = .intHour.ToString("00")
            End If
            ' A negative stored minute is set to 0 and shown as "00", because the minute has no
            ' "*" form.
            If .intMinute < 0 Then
                .intMinute = 0
                txtTimeM.Text = .intMinute.ToString("00")
            Else
                txtTimeM.Text = .intMinute.ToString("00")
            End If

            cmbJob.Text = .strJob

        End With

    End Sub

    ''' <summary>
    ''' Takes only the first dropped path, and only when that file exists; the path then goes
    ''' through KSPMakeFullpath_ForCheckInput.
    ''' </summary>
    Private Sub cmbJob_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cmbJob.DragDrop
        Dim files() As String
        '(2)ドロップされたファイル名を取得
        files = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        If System.IO.File.Exists(files(0).ToString) Then
            cmbJob.Text = KSPMakeFullpath_ForCheckInput(files(0).ToString)
        End If
    End Sub

    Private Sub cmbJob_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cmbJob.DragEnter
        ' The Copy effect is what allows the DragDrop handler to run for dropped files.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイルがドラッグされている場合
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル以外の時は受け付けない
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, clears the selected slot, saves that slot, and then redraws both the
    ''' fields and the grid.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click

        If MsgBox("削除しますか。", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then

            Loc_No = cmbNo.SelectedIndex + 1
            G_ScheduleJob(Loc_No).DoClear()

            DoSaveScheduleJobInf(Loc_No)

            DoDispJobInf(Loc_No)

            DoDispDataGridView()

        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' The order matters. DoCheckInput rejects empty fields before Val can turn them into 0.
    ''' DoGetScreen must run before DoCheckInput2, because DoCheckInput2 checks Loc_ScheduleJob.
    ''' </summary>
    Private Sub btnSET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSET.Click

        If DoCheckInput() < 0 Then Exit Sub

        DoGetScreen()
        If DoCheckInput2() < 0 Then Exit Sub

        ' The button stays disabled during the save and reload, so a second click cannot start
        ' another save.
        btnSET.Enabled = False

        G_ScheduleJob(Loc_No) = Loc_ScheduleJob

        DoSaveScheduleJobInf(Loc_No)
        ' Reading the table back after the save makes the grid show what was stored.
        DoReadScheduleJobInf()

        DoDispDataGridView()

        btnSET.Enabled = True

    End Sub

    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRef.Click

        Dim Wk_FullPathFile As String

        Wk_FullPathFile = DoOpenDialogFile()
        ' An empty result means the dialog was cancelled or the file was missing, and the job text
        ' is then left as it was.
        If Wk_FullPathFile <> "" Then cmbJob.Text = KSPMakeFullpath_ForCheckInput(Wk_FullPathFile)

    End Sub

    Private Sub FrmSetScheduleJob_CausesValidationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Loc_FirstTime = 0 Then Exit Sub
        Loc_FirstTime = 0

    End Sub

    Private Sub FrmSetScheduleJob_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Loc_No is set to 1 before DoSetScreen, because DoSetScreen selects the combo index from
        ' it.
        Loc_FirstTime = 1

        Call KSPCenterForm(Me)

        DoDEBUG_ScheduleJob()

        Loc_No = 1

        DoSetScreen()

    End Sub

    ''' <summary>
    ''' The hint label is visible only while the pointer is over the job combo.
    ''' </summary>
    Private Sub cmbJob_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbJob.MouseEnter
        lblHint.Visible = True
    End Sub

    Private Sub cmbJob_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbJob.MouseLeave
        lblHint.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the chosen full path, or "" when nothing was picked or the file does not exist.
    ''' </summary>
    Private Function DoOpenDialogFile() As String

        Dim Wk_Ans As Integer
        Dim Wk_Msg As String
        Dim Wk_SearchDir As String
        Dim Wk_BackupCurDir As String
        Dim Wk_SearchPattern As String
        Dim Wk_Filter As String
        Dim Wk_FileExt As String
        Dim Wk_FullPathFile As String

        DoOpenDialogFile = ""

        Wk_BackupCurDir = System.IO.Directory.GetCurrentDirectory
        Wk_SearchDir = KSPMyAppDir()

        Wk_SearchPattern = ""
        Wk_FileExt = C_FILEEXT
        Wk_Filter = C_FILTER

        Wk_FullPathFile = KSPShowOpenDialog(Wk_SearchDir, Wk_SearchPattern, Wk_FileExt, Wk_Filter)
        'OpenFileDialog等を使用することによって、カレントディレクトリが変更されてしまう場合がある。
        Environment.CurrentDirectory = Wk_BackupCurDir

        If Wk_FullPathFile.Length < 1 Then Exit Function

        Wk_Ans = KSPFileIsExist(Wk_FullPathFile)

        ' Any nonzero result from KSPFileIsExist is treated as a missing file.
        If Wk_Ans <> 0 Then
            Wk_Msg = "ファイルがありません。" & "(" & Wk_FullPathFile & ")"
            MsgBox(Wk_Msg, MsgBoxStyle.Critical, "実行モジュールを選択")
            Exit Function
        End If

        DoOpenDialogFile = Wk_FullPathFile

    End Function

    ''' <summary>
    ''' Returns -1 at the first empty field, in screen order, after showing the "not entered"
    ''' message and focusing that field; it returns 0 when all fields are filled.
    ''' </summary>
    Private Function DoCheckInput() As Integer

        DoCheckInput = -1

        If txtDateY.Text.Trim = "" Then
            DoInpErrMsg2()
            txtDateY.Focus()
            Exit Function
        End If
        If txtDateM.Text.Trim = "" Then
            DoInpErrMsg2()
            txtDateM.Focus()
            Exit Function
        End If
        If txtDateD.Text.Trim = "" Then
            DoInpErrMsg2()
            txtDateD.Focus()
            Exit Function
        End If
        If txtTimeH.Text.Trim = "" Then
            DoInpErrMsg2()
            txtTimeH.Focus()
            Exit Function
        End If
        If txtTimeM.Text.Trim = "" Then
            DoInpErrMsg2()
            txtTimeM.Focus()
            Exit Function
        End If

        ' The job text is rewritten by KSPMakeFullpath_ForCheckInput before the empty test, so a
        ' value that this call turns into "" counts as not entered.
        cmbJob.Text = KSPMakeFullpath_ForCheckInput(cmbJob.Text)
        If cmbJob.Text.Trim = "" Then
            DoInpErrMsg2()
            cmbJob.Focus()
            Exit Function
        End If

        DoCheckInput = 0

    End Function
    ''' <summary>
    ''' Range checks on Loc_ScheduleJob. It returns -1 after showing the "value is wrong" message
    ''' and focusing the bad field, and 0 when all values pass.
    ''' </summary>
    Private Function DoCheckInput2() As Integer

        DoCheckInput2 = -1

        If Loc_No < 1 Or Loc_No > GC_SCHEDULEJOBMAX Then
            DoInpErrMsg()
            cmbNo.Focus()
            Exit Function
        End If
        Loc_ScheduleJob.intNo = Loc_No

        ' Years under 2000 are rejected, except the -1 "any" marker.
        If Loc_ScheduleJob.intYYYY < 2000 And Loc_ScheduleJob.intYYYY <> -1 Then
            DoInpErrMsg()
            txtDateY.Focus()
            Exit Function
        End If
        ' Below each range only the -1 "any" marker is accepted.
        If Loc_ScheduleJob.intMM > 12 Or (Loc_ScheduleJob.intMM < 1 And Loc_ScheduleJob.intMM <> -1) Then
            DoInpErrMsg()
            txtDateM.Focus()
            Exit Function
        End If
        If Loc_ScheduleJob.intDD > 31 Or (Loc_ScheduleJob.intDD < 1 And Loc_ScheduleJob.intDD <> -1) Then
            DoInpErrMsg()
            txtDateD.Focus()
            Exit Function
        End If
        ' The hour accepts -1 through 23, where -1 stands for any hour, so -2 and 24 fail.
        If Loc_ScheduleJob.intHour > 23 Or Loc_ScheduleJob.intHour < -1 Then
            DoInpErrMsg()
            txtTimeH.Focus()
            Exit Function
        End If
        ' The minute has no wildcard and must be between 0 and 59.
        If Loc_ScheduleJob.intMinute > 59 Or Loc_ScheduleJob.intMinute < 0 Then
            DoInpErrMsg()
            txtTimeM.Focus()
            Exit Function
        End If

        ' The job path is normalized once more, and the result is what gets stored.
        Loc_ScheduleJob.strJob = KSPMakeFullpath_ForCheckInput(Loc_ScheduleJob.strJob)
        If Loc_ScheduleJob.strJob = "" Then
            DoInpErrMsg()
            cmbJob.Focus()
            Exit Function
        End If

        DoCheckInput2 = 0

    End Function

    Private Sub DoInpErrMsg()

        MsgBox("入力値が間違っています。", MsgBoxStyle.OkOnly, Me.Text)

    End Sub
    Private Sub DoInpErrMsg2()

        MsgBox("未入力です。", MsgBoxStyle.OkOnly, Me.Text)

    End Sub

End Class
