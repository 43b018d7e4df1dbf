' Holds application-wide settings as module globals, loads them from SYSTEM.INI in the program
' folder, and provides shared helpers for showing and placing forms, filtering typed characters
' and building the previous month's last date. Init must run before anything that reads the INI,
' because it sets G_MyPath, which InitDefault and InitMainColor join to the file name. Each
' setting starts at the value declared here, and that value is passed as the INI default, so a
' missing key leaves it unchanged. The modal helpers dispose the form after it closes, while the
' modeless ones leave it alive. The character filters return the character to accept it, or
' Nothing to reject it.
Option Strict Off
Option Explicit On 

Imports System.Math


Module ModMain
#Region "設定項目"
    ''' <summary>
    ''' Application folder set by Init, and the base for every INI path and the relative WAV path
    ''' below; it stays empty until Init runs.
    ''' </summary>
    Public G_MyPath As String
    Public Const GC_MAXLINE_LISTBOX As Integer = 1000
    Public Const GC_MAX_QUEUE As Integer = 1024
    Public Const GC_MAX_QUEUE_UDP As Integer = 4
    ''' <summary>
    ''' Taken from MAXLINE_LISTBOX and then clamped by InitDefault to the range 10 to 5000.
    ''' </summary>
    Public G_MaxLine_Listbox As Integer = GC_MAXLINE_LISTBOX
    Public G_WinMaximizeFlag As Integer = 0
#End Region

#Region "V_MainFRM Class"
    Public Const GC_SYSTEMTIMERINTERVAL As Integer = 1000
    Public Const GC_MEASYSTEMTIMERINTERVAL As Integer = 1000
    Public Const GC_MEAINTERVALCNT_DEFAULT As Integer = 10
    ''' <summary>
    ''' Overridden by the OneTimeInterval key with no range check, so zero or negative values pass
    ''' through.
    ''' </summary>
    Public G_OneTimeTimerInterval As Integer = GC_SYSTEMTIMERINTERVAL
    Public G_TANKDATA_ParentFolder As String = "\\fileserver.example\TANKDATA\"
#End Region

#Region "V_MainFRM Class"
    Public G_TANKDATA_BackupParentFolder As String = "D:\TANKDATA\"
#End Region

    ''' <summary>
    ''' テストモード
    ''' </summary>
    ''' <remarks></remarks>
    Public Const GC_SIMTIMERINTERVAL As Integer = 1000
    Public Const GC_START_MSG As String = "Start."
    Public Const GC_END_MSG As String = "End."
    Public Const GC_END_URGENT_MSG As String = "Emergency End."
    Public Const GC_PROGRAM_TITLE As String = "地下タンク管理システム"
    ''' <summary>
    ''' システムの INIファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Public GC_INIFILE As String = "SYSTEM.INI"
#Region "V_MainFRM Class"
    ''' <summary>
    ''' Any nonzero value makes the positioning helpers set the form's TopMost, and zero clears it.
    ''' </summary>
    Public G_TopMost As Integer = 0
    Public G_PosX_Adjust As Integer = 0
    Public G_PosY_Adjust As Integer = 0
    Public G_Preview As Integer = 1
    Public G_Debug As Integer = 0
    Public G_Debug2 As Integer = 0
    ''' <summary>
    ''' Loaded from INTERVAL in MEASURE, where values below 2 fall back to 10.
    ''' </summary>
    Public G_MeaDataIntervalCnt As Integer = GC_MEAINTERVALCNT_DEFAULT
#End Region
    Public G_Mainte_YearSelect As Integer = 0
    Public G_IF_SelectYear As Integer = 0
#Region "V_TestFRM Class"
    Public G_SimulationSend As Integer = 0
    Public G_SimulationMode As Integer = 0
    ''' <summary>
    ''' A variable despite the GC_ prefix, initialised from the measurement default of 10 and used
    ''' as the simulation interval's fallback.
    ''' </summary>
    Public GC_SIMULINTERVALCNT_DEFAULT As Integer = GC_MEAINTERVALCNT_DEFAULT
    Public G_SimulDataInterval As Integer = GC_SIMULINTERVALCNT_DEFAULT
    Public G_SIMALARM_PATTERNNo As Integer = 0
    Public G_SIMUDATA_PATTERNNo As Integer = 0
    Public G_SIM_PatternAutoCntUp As Boolean = False
#End Region

    ''' <summary>
    ''' 0;画面サイズ大 1:画面サイズ小
    ''' </summary>
    ''' <remarks></remarks>
    Public G_MYSCREENTYPE As Integer = 1
    Public G_CHDispSelectForm As Integer = 0
    Public G_FileCodeType As String = "shift-jis"
    Public G_PopUp_WavFile As String = ""


    ''' <summary>
    ''' G_MyPath is assigned first because InitDefault builds the SYSTEM.INI path from it.
    ''' </summary>
    Public Sub Init(ByVal strLogName As String)
        ''初期処理

        G_MyPath = KSPMyAppDir()

        'ログの初期化
        KSPLoggingInit_WithMainName(strLogName)

        '環境変数の初期化
        InitDefault()

    End Sub

    ''' <summary>
    ''' Val reads the leading number of each string, so non-numeric text gives 0, and Option Strict
    ''' Off lets the Double become an Integer implicitly.
    ''' </summary>
    Private Sub InitDefault()

        Dim strINIFILE As String = G_MyPath & "\" & GC_INIFILE
        Dim strSection As String

        strSection = "SYSTEM"
        G_MyLOGLevelNow = Val(KSPDoGetIniString(strSection, "LogLevel", "5", strINIFILE))
        G_WinMaximizeFlag = Val(KSPDoGetIniString(strSection, "DISPMAX", "1", strINIFILE))
        G_MaxLine_Listbox = Val(KSPDoGetIniString(strSection, "MAXLINE_LISTBOX", GC_MAXLINE_LISTBOX.ToString, strINIFILE))
        ' The lower bound reuses the measurement default constant (10): for example 3 becomes 10
        ' and 8000 becomes 5000.
        If G_MaxLine_Listbox < GC_MEAINTERVALCNT_DEFAULT Then G_MaxLine_Listbox = GC_MEAINTERVALCNT_DEFAULT
        If G_MaxLine_Listbox > 5000 Then G_MaxLine_Listbox = 5000
        G_OneTimeTimerInterval = Val(KSPDoGetIniString(strSection, "OneTimeInterval", G_OneTimeTimerInterval.ToString, strINIFILE))

        strSection = "SCREEN"
        G_MYSCREENTYPE = Val(KSPDoGetIniString(strSection, "SCREEN", G_MYSCREENTYPE.ToString, strINIFILE))
        G_CHDispSelectForm = Val(KSPDoGetIniString(strSection, "CHDISPSELECT", G_CHDispSelectForm.ToString, strINIFILE))

        strSection = "MAINTE"
        G_Mainte_YearSelect = Val(KSPDoGetIniString(strSection, "YEARSELECT", G_Mainte_YearSelect.ToString, strINIFILE))

        strSection = "MEASURE"
        ' The folder strings are taken as written, with no check for a trailing backslash.
        G_TANKDATA_ParentFolder = KSPDoGetIniString(strSection, "PARENTFOLDER", G_TANKDATA_ParentFolder, strINIFILE)
        G_TANKDATA_BackupParentFolder = KSPDoGetIniString(strSection, "BACKUPPARENTFOLDER", G_TANKDATA_BackupParentFolder, strINIFILE)

        G_MeaDataIntervalCnt = Val(KSPDoGetIniString(strSection, "INTERVAL", G_MeaDataIntervalCnt.ToString, strINIFILE))
        ' An INI value of 0 or 1, including text that Val turns into 0, is replaced with 10 rather
        ' than with 2.
        If G_MeaDataIntervalCnt < 2 Then G_MeaDataIntervalCnt = GC_MEAINTERVALCNT_DEFAULT

        strSection = "POPUPSCREEN"
        G_PopUp_WavFile = KSPDoGetIniString(strSection, "WAVFILE", G_PopUp_WavFile, strINIFILE)
        ' A name counts as absolute when its second character is a colon: "C:\a.wav" is kept,
        ' while "alarm.wav" becomes G_MyPath\alarm.wav. Names of four characters or fewer are left
        ' unchanged, which also keeps Substring in range.
        If G_PopUp_WavFile.Length > 4 Then
            If G_PopUp_WavFile.Substring(1, 1) <> ":" Then
                G_PopUp_WavFile = G_MyPath & "\" & G_PopUp_WavFile
            End If
        End If

        strSection = "SIMULATION"
        G_SimulationMode = Val(KSPDoGetIniString(strSection, "MODE", G_SimulationMode.ToString, strINIFILE))
        G_SimulDataInterval = Val(KSPDoGetIniString(strSection, "INTERVAL", G_SimulDataInterval.ToString, strINIFILE))
        ' The same fallback as the measurement interval: values below 2 become 10.
        If G_SimulDataInterval < 2 Then G_SimulDataInterval = GC_SIMULINTERVALCNT_DEFAULT
        G_SIMALARM_PATTERNNo = Val(KSPDoGetIniString(strSection, "SIMPATTERN", G_SIMALARM_PATTERNNo.ToString, strINIFILE))
        G_SIMUDATA_PATTERNNo = Val(KSPDoGetIniString(strSection, "SIMDATAPATTERN", G_SIMUDATA_PATTERNNo.ToString, strINIFILE))

        G_SimulationSend = Val(KSPDoGetIniString(strSection, "SEND", G_SimulationSend.ToString, strINIFILE))

        strSection = "DEBUG"
        G_Debug = Val(KSPDoGetIniString(strSection, "DEBUG", G_Debug.ToString, strINIFILE))
        G_Debug2 = Val(KSPDoGetIniString(strSection, "DEBUG2", G_Debug2.ToString, strINIFILE))

    End Sub

    ''' <summary>
    ''' Callers pass their current colours ByRef, and each component uses the current value as its
    ''' default. FromArgb with three arguments gives an opaque colour and throws ArgumentException
    ''' if any value read lies outside 0 to 255.
    ''' </summary>
    Public Sub InitMainColor(ByRef colBACKFRM As System.Drawing.Color, ByRef colBACKMAINPANEL As System.Drawing.Color)
        Dim r, g, b As Integer
        Dim strINIFILE As String = G_MyPath & "\" & GC_INIFILE
        Dim strSection As String

        strSection = "COLOR"
        r = Val(KSPDoGetIniString(strSection, "FORMBACK_R", colBACKFRM.R.ToString, strINIFILE))
        g = Val(KSPDoGetIniString(strSection, "FORMBACK_G", colBACKFRM.G.ToString, strINIFILE))
        b = Val(KSPDoGetIniString(strSection, "FORMBACK_B", colBACKFRM.B.ToString, strINIFILE))
        colBACKFRM = System.Drawing.Color.FromArgb(r, g, b)

        r = Val(KSPDoGetIniString(strSection, "MAINPANELBACK_R", colBACKMAINPANEL.R.ToString, strINIFILE))
        g = Val(KSPDoGetIniString(strSection, "MAINPANELBACK_G", colBACKMAINPANEL.G.ToString, strINIFILE))
        b = Val(KSPDoGetIniString(strSection, "MAINPANELBACK_B", colBACKMAINPANEL.B.ToString, strINIFILE))
        colBACKMAINPANEL = System.Drawing.Color.FromArgb(r, g, b)

    End Sub

    ''' <summary>
    ''' The source form is only hidden, not closed, so it stays loaded after the target is shown
    ''' modeless; the result is always 0.
    ''' </summary>
    Public Function DoNextForm(ByVal fromFORM As System.Windows.Forms.Form, ByVal toFORM As System.Windows.Forms.Form) As Integer
        Dim intReturnCode As Integer = 0

        fromFORM.Hide()
        intReturnCode = DoFormModeless(toFORM)

        Return intReturnCode
    End Function
    ''' <summary>
    ''' After Close and Dispose the form instance can't be shown again, so callers need a new
    ''' instance to reopen it.
    ''' </summary>
    Public Function DoRetToMenuForm(ByVal myFORM As System.Windows.Forms.Form) As Integer
        Dim intReturnCode As Integer = 0

        myFORM.Close()
        myFORM.Dispose()

        Return intReturnCode
    End Function
    Public Function DoShowSubForm(ByVal frm1 As System.Windows.Forms.Form) As Integer
        Dim intReturnCode As Integer = 0

        intReturnCode = DoFormModal(frm1)

        Return intReturnCode
    End Function
    ''' <summary>
    ''' ShowDialog blocks until the form closes, and the form is then disposed, so each call needs a
    ''' fresh instance; the result is always 0.
    ''' </summary>
    Public Function DoFormModal(ByVal frm1 As System.Windows.Forms.Form) As Integer
        Dim intReturnCode As Integer = 0

        frm1.ShowDialog()
        frm1.Dispose()

        Return intReturnCode
    End Function
    ''' <summary>
    ''' Show returns at once and nothing here disposes the form.
    ''' </summary>
    Public Function DoFormModeless(ByVal frm1 As System.Windows.Forms.Form) As Integer
        Dim intReturnCode As Integer = 0

        frm1.Show()

        Return intReturnCode
    End Function

    Public Sub DoAdjustFormLocation(ByRef Fm As System.Windows.Forms.Form, ByRef Pn As System.Windows.Forms.Panel)
        'CF 2015.05.11
        DoSetCenterForm2(Fm, Pn)
    End Sub

    ''' <summary>
    ''' Places the form at the bottom-right of the working area: with a 1920x1040 area and an
    ''' 800x600 form, the location is (1120, 440).
    ''' </summary>
    Public Sub DoAdjustFormLocation2(ByRef Fm As System.Windows.Forms.Form, ByRef Pn As System.Windows.Forms.Panel)
        Dim intFormMaxX As Integer
        Dim intFormMaxY As Integer
        intFormMaxX = System.Windows.Forms.SystemInformation.WorkingArea.Width
        intFormMaxY = System.Windows.Forms.SystemInformation.WorkingArea.Height

        With Fm
            .Location = New System.Drawing.Point(intFormMaxX - Fm.Width, intFormMaxY - Fm.Height)
            ' Under Option Strict Off, "/" yields a Double that is rounded to an Integer on
            ' assignment, so (600-401)/2 = 99.5 becomes 100.
            Pn.Top = (Fm.Height - Pn.Height) / 2
            Pn.Left = (Fm.Width - Pn.Width) / 2
            ' Halving the centred top puts the panel a quarter of the spare height from the top: a
            ' 400-high panel in a 600-high form goes from 100 to 50.
            Pn.Top = Pn.Top / 2
            If G_TopMost Then
                Fm.TopMost = True
            Else
                Fm.TopMost = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Centres the form with integer division: (1920-800)\2 = 560 and (1040-600)\2 = 220 with the
    ''' sizes above. The panel is placed as in DoAdjustFormLocation2.
    ''' </summary>
    Private Sub DoSetCenterForm2(ByRef Fm As System.Windows.Forms.Form, ByRef Pn As System.Windows.Forms.Panel)
        Dim intFormMaxX As Integer
        Dim intFormMaxY As Integer
        intFormMaxX = System.Windows.Forms.SystemInformation.WorkingArea.Width
        intFormMaxY = System.Windows.Forms.SystemInformation.WorkingArea.Height

        With Fm
            .Location = New System.Drawing.Point((intFormMaxX - Fm.Width) \ 2, (intFormMaxY - Fm.Height) \ 2)
            Pn.Top = (Fm.Height - Pn.Height) / 2
            Pn.Left = (Fm.Width - Pn.Width) / 2
            Pn.Top = Pn.Top / 2
            If G_TopMost Then
                Fm.TopMost = True
            Else
                Fm.TopMost = False
            End If
        End With
    End Sub
    ''' <summary>
    ''' Stretches the form to the primary screen's width and to its height minus G_PosY_Adjust, with
    ''' a fixed single border, and places the panel like the other helpers.
    ''' </summary>
    Private Sub DoSetCenterForm(ByRef Fm As System.Windows.Forms.Form, ByRef Pn As System.Windows.Forms.Panel)
        Fm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        Fm.Top = G_PosX_Adjust
        Fm.Left = G_PosY_Adjust
        Fm.Width = Screen.PrimaryScreen.Bounds.Width
        Fm.Height = Screen.PrimaryScreen.Bounds.Height - G_PosY_Adjust
        Pn.Top = (Fm.Height - Pn.Height) / 2
        Pn.Left = (Fm.Width - Pn.Width) / 2
        Pn.Top = Pn.Top / 2

        If G_TopMost Then
            Fm.TopMost = True
        Else
            Fm.TopMost = False
        End If

    End Sub

    ''' <summary>
    ''' Accepts the letters A-F in either case and sends everything else to fncCheckChrInt, so
    ''' digits, backspace and its two control characters pass as well.
    ''' </summary>
    Public Function fncCheckChrHex(ByVal c As Char) As Char
        Select Case c
            Case "A" To "F"
                Return c
            Case "a" To "f"
                Return c
            Case Else
                Return fncCheckChrInt(c)
        End Select
    End Function
    ''' <summary>
    ''' Returning Nothing for a Char gives ChrW(0), which marks the character as rejected.
    ''' </summary>
    Public Function fncCheckChrInt(ByVal c As Char) As Char
        Select Case c
            Case "0" To "9", vbBack
                Return c
            Case ChrW(3), ChrW(22)
                Return c
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' A digit is accepted only if some space-separated word of the tooltip starts with it, after
    ''' full-width spaces are turned into half-width ones. With the tooltip "1:ON 2:OFF", the digits
    ''' 1 and 2 pass and 3 is rejected.
    ''' </summary>
    Public Function fncCheckChrToolTipText(ByVal c As Char, ByVal pstrToolTipText As String) As Char
        Dim strWK() As String
        Select Case c
            Case "0" To "9"
                strWK = pstrToolTipText.Replace("　", " ").Split(" "c)
                For i As Integer = 0 To strWK.Length - 1
                    ' Consecutive spaces produce empty words, which are skipped so that Substring
                    ' stays in range.
                    If strWK(i).Length > 0 Then
                        If strWK(i).Substring(0, 1) = c.ToString Then
                            Return c
                        End If
                    End If
                Next
                Return Nothing

            Case vbBack
                Return c
            Case ChrW(3), ChrW(22)
                Return c
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Any number of dots passes, because the filter checks each character on its own.
    ''' </summary>
    Public Function fncCheckChrSng(ByVal c As Char) As Char
        Select Case c
            Case "0" To "9", "."c, vbBack
                Return c
            Case ChrW(3), ChrW(22)
                Return c
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function fncCheckChrDay(ByVal c As Char) As Char
        Select Case c
            Case "0" To "9", "/"c, vbBack
                Return c
            Case ChrW(3), ChrW(22)
                Return c
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The Case order matters: " &amp; ' &lt; &gt; ? lie inside the " " to "~" range, so they must
    ''' be rejected before that range accepts the other printable ASCII characters.
    ''' </summary>
    Public Function fncCheckChrHankaku(ByVal c As Char) As Char
        Select Case c
            Case "0" To "9"
                Return c
            Case """"c, "&"c, "'"c, "<"c, ">"c, "?"c
                Return Nothing
            Case " "c To "~"c
                Return c
            ' Accepts half-width katakana and the half-width punctuation listed below.
            Case "ｦ"c To "ﾟ"c
                Return c
            Case "｡"
                Return c
            Case "｢"
                Return c
            Case "｣"
                Return c
            Case vbBack
                Return c
            Case ChrW(3), ChrW(22)
                Return c
            Case Else
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Accepts every character except the six marked ones and carriage return.
    ''' </summary>
    Public Function fncCheckChrZenkaku(ByVal c As Char) As Char
        Select Case c
            Case """"c, "&"c, "'"c, "<"c, ">"c, "?"c
                Return Nothing
            Case vbCr
                Return Nothing
            Case Else
                Return c
        End Select
    End Function
    ''' <summary>
    ''' Returns the last day of the previous month as yyyyMMdd. In January the month becomes 12 of
    ''' the previous year with day 31, and in March DaysInMonth gives 28 or 29 depending on the leap
    ''' year.
    ''' </summary>
    Public Function DoMakeFormerDate() As String
        Dim intY As Integer
        Dim intM As Integer
        Dim intD As Integer
        intY = Today.Year
        intM = Today.Month - 1
        If intM < 1 Then
            intM = 12
            intY = intY - 1
        End If
        intD = Date.DaysInMonth(intY, intM)
        Return intY.ToString("0000") & intM.ToString("00") & intD.ToString("00")
    End Function
End Module
