' Runs a minute-by-minute job scheduler window. On load it stops a second instance, initialises
' ModMain and ModScheduleJob and lists the registered jobs. The first Activated event minimizes
' the form if jobs exist and starts tmrSystem. When a tick sees a new clock minute, it stores the
' date and time in the Loc_ fields and writes a marker into txtEventSystem. The TextChanged
' handler then passes those fields to ModScheduleJob.DoScheduleJob_ByCheckTime.
Option Explicit On 
Option Strict On

Imports System.Threading


Public Class frmMain
   
#Region "I.Main Body"

#Region "○Windows API宣言"

#End Region

#Region "○定数定義"
    '*****************************************
    '*定数定義
    '*****************************************
    Private Loc_FirstTime As Long

    Private Loc_SystemCnt As Long
    Private Loc_sHH As String           '文字 時
    Private Loc_sMI As String           '文字 分
    Private Loc_YYYY As Integer         '整数 年(4桁)
    Private Loc_MM As Integer           '整数 月(MM)
    Private Loc_DD As Integer           '整数 日(DD)
    Private Loc_HH As Integer           '整数 時(HH)
    Private Loc_MI As Integer           '整数 分(MI)
    ''' <summary>
    ''' Starts at -1, which no minute from 0 to 59 can equal, so the first timer tick always
    ''' dispatches a check.
    ''' </summary>
    Private Loc_FormerMinute As Integer = -1   'Integer

    Private Const C_SYSTEMTIMERINTERVAL As Integer = 10000     '１０秒
    Private Const C_SYSTEMINTERVAL As Integer = 6      'システムタイマー周期＊１０秒で１分


    ''' <summary>
    ''' Marker text meaning a job check is pending; any other text in txtEventSystem is cleared
    ''' without running jobs.
    ''' </summary>
    Private Const C_EVENT As String = "##EVENT##"

#End Region

#Region "○変数定義"
    Private Loc_NumJob As Integer = 0
#End Region

#Region "○フォームイベント"
    Private Sub DoInitScreen()
        DoDispScheduleInf()
    End Sub

    Private Sub DoDispScheduleInf()
        Dim sMsg As String
        ' 登録されているジョブの出力

        '○配列要素から取得する場合は　ModScheduleJob.G_ScheduleJob(1).sTime　のように使う 


        Call DoDispNumJob()
        If Loc_NumJob < 1 Then Exit Sub

        Dim ii As Integer
        ' Schedule Dataを表示

        For ii = 1 To ModScheduleJob.GC_SCHEDULEJOBMAX
            With ModScheduleJob.G_ScheduleJob(ii)
                ' Slots run from 1 to GC_SCHEDULEJOBMAX and invalid ones are skipped, so the
                ' numbers shown are slot indexes and can have gaps.
                If .IsValidData() = False Then

                Else
                    Call DoDisp1("")
                    sMsg = "No=" & ii.ToString
                    Call DoDisp1(sMsg)

                    sMsg = "Date=" & ModScheduleJob.DoMakeScheduleDate4Disp(.intYYYY, .intMM, .intDD)
                    Call DoDisp1(sMsg)

                    sMsg = "Time=" & ModScheduleJob.DoMakeScheduleTime4Disp(.intHour, .intMinute)
                    Call DoDisp1(sMsg)

                    sMsg = "Job=" & .strJob
                    Call DoDisp1(sMsg)
                End If
            End With
        Next ii
    End Sub


    Private Sub DoDispNumJob()
        Dim sMsg As String

        Loc_NumJob = ModScheduleJob.DoRetNumScheduleJob()
        sMsg = "登録ジョブ数＝" & Loc_NumJob.ToString
        Call DoDisp1(sMsg)
    End Sub


    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Loc_FirstTime is 1 only from Load until the first Activated event; later activations
        ' return here, so the timer starts and the form minimizes just once.
        If Loc_FirstTime = 0 Then
            Exit Sub
        Else
            Loc_FirstTime = 0
        End If

        '２回目のActivateの時の処理

        If Loc_NumJob > 0 Then
            Me.WindowState = FormWindowState.Minimized
        End If

        ' Timer 開始
        tmrSystem.Interval = C_SYSTEMTIMERINTERVAL
        tmrSystem.Enabled = True
    End Sub

    '***********************************************************
    'フォーム　Load時
    '**********************************************************
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim iRet As Integer

        Me.Top = 0
        Me.Left = 0


        Loc_FirstTime = 1
        Loc_SystemCnt = 0

        '***********************************
        'すでに実行されていないか、Checkする
        '***********************************
        iRet = KSPDuplicateRun.KSPCheckDuplicateRun
        ' A negative result ends the whole process immediately with End, before any
        ' initialisation.
        If iRet < 0 Then
            '2重起動の場合
            End
        End If

        '******************************************
        'カレントディレクトリを、Application.Pathにする
        '******************************************
        Call KSPBAS1.KSPSetCurrentDirToMyAppDir()

        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True

        '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
        'ModMainの初期化関数を実行
        '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
        Call ModMain.Init("JOBSCHEDULER")

        ' Job data is initialised before DoInitScreen because the screen reads
        ' ModScheduleJob.G_ScheduleJob.
        Call ModScheduleJob.DoInitScheduleJob()

        Call DoInitScreen()

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        tmrSystem.Enabled = False


        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        Call subScheduleJobSet()

        ' After the modal dialog closes, only the job count line is refreshed, not the full job
        ' list.
        Call DoDispNumJob()
    End Sub
    Private Sub tmrSystem_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSystem.Tick

        Dim Loc_Date As System.DateTime

        Loc_Date = System.DateTime.Now()

        Loc_sMI = Loc_Date.ToString("mm")     '分
        Loc_MI = CType(Val(Loc_sMI), Integer)

        ' The timer fires every 10 seconds but jobs are checked once per minute: with ticks at
        ' 10:05:03, 10:05:13 and 10:06:03, only the first and third get past this test.
        If Loc_FormerMinute = Loc_MI Then
            Exit Sub
        Else
            Loc_FormerMinute = Loc_MI
        End If

        ' Fields are refreshed and the marker written only while no event is pending, that is,
        ' while the box is empty.
        If txtEventSystem.Text = "" Then
            Dim sMyDate As String
            ' Fixed-width format gives the offsets used below: year 0-3, month 4-5, day 6-7, hour
            ' 8-9; for example HH "09" becomes Loc_HH 9.
            sMyDate = Loc_Date.ToString("yyyyMMddHHmm")

            '文字   時
            Loc_sHH = sMyDate.Substring(8, 2)

            Me.Text = Loc_sHH & ":" & Loc_sMI

            '整数  年，月，日,  時
            Loc_YYYY = CType(Val(sMyDate.Substring(0, 4)), Integer)

            Loc_MM = CType(Val(sMyDate.Substring(4, 2)), Integer)

            Loc_DD = CType(Val(sMyDate.Substring(6, 2)), Integer)

            Loc_HH = CType(Val(sMyDate.Substring(8, 2)), Integer)

            'イベント処理に入る
            Me.txtEventSystem.Text = C_EVENT
        End If

    End Sub

    Private Sub txtEventSystem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventSystem.TextChanged
        ' Clearing the box at the end raises this event again; that nested call sees an empty
        ' string and leaves at once, so jobs run only for the marker.
        If Me.txtEventSystem.Text <> C_EVENT Then
            Me.txtEventSystem.Text = ""
            Exit Sub
        End If

        ' TimerがENTERした時の処理を行う

        ModScheduleJob.DoScheduleJob_ByCheckTime(Loc_YYYY, Loc_MM, Loc_DD, Loc_HH, Loc_MI)

        Me.txtEventSystem.Text = ""
    End Sub

    Private Sub subScheduleJobSet()
        Dim frmObj As New FrmSetScheduleJob

        frmObj.ShowDialog()
        ' A form shown with ShowDialog is not disposed when closed, so it is released here.
        frmObj.Dispose()

    End Sub

    '***********************************************************************************************
    'メッセージを表示させる
    '          引数　　String　  sMsg・・・・・表示するメッセージ
    '          戻り値　なし
    '**********************************************************************************************
    Public Sub DoDisp1(ByVal sMsg As String)
        ' Listboxの行数が多い場合は、クリアする
        If ListBox1.Items.Count > ModMain.G_MaxLine_Listbox Then ListBox1.Items.Clear()

        ' Selecting the newest line scrolls the list to it; once the count exceeds
        ' ModMain.G_MaxLine_Listbox, the whole list is cleared before adding.
        ListBox1.Items.Add(sMsg)
        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
    End Sub
    Public Sub DoDisp1WithTime(ByVal sMsg As String)
        Dim Loc_Date As System.DateTime
        ' Listboxの行数が多い場合は、クリアする
        If ListBox1.Items.Count > ModMain.G_MaxLine_Listbox Then ListBox1.Items.Clear()

        Loc_Date = System.DateTime.Now()

        ' Same as DoDisp1 but with the current local time in yyyy/MM/dd HH:mm:ss form before the
        ' message.
        ListBox1.Items.Add(Loc_Date.ToString("yyyy/MM/dd HH:mm:ss ") & sMsg)
        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
    End Sub

#End Region

#End Region


End Class
