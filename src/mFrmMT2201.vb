' Runs a class sales listing whose real screen is the shared print-range form; that form's events
' call back into the public handlers here. Load opens or adopts the database connection and reads
' the settings. It also parses the comma-delimited screen definition, writing a default file when
' none exists, and builds the two aggregation tables. Shown wires the events, copies the parsed
' definitions to the print-range form and opens it modally. For 表示, 即印字, PDF or CSV, Fncデータ取得実行
' runs the shared summary form six times: prior-year day, week and month, then the same three for
' the entered date. Each result is folded into gdtbMain by store and class, with per-store amount
' totals in gdtbTenpoTotal. The report and CSV then show counts, amounts, each class's share of
' its store's sales and the ratio to the prior year, with nearly all state held in globals shared
' by these forms.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Public Class mFrmMT2201
    ''' <summary>
    ''' Path of the screen-definition file relative to the application folder; subXml_画面定義_Read puts
    ''' gstrAPL_PATH in front of it, so the value must start with a backslash. The same value is
    ''' handed to the print-range form in Shown.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT2201_ｸﾗｽ売上一覧表.xml"

    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Shift_JIS is used both to read the definition and to write the default one, so a file edited
    ''' by hand must keep that encoding for its Japanese labels to come back intact.
    ''' </summary>
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the deserialized definition. It is replaced as a whole on a successful read; when the
    ''' file is missing, subXML_NoFile fills it field by field and then serializes it.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData()
    ''' <summary>
    ''' One serializer for XmlData is built with the form and reused both to read and to write the
    ''' definition file.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Sum of the rows returned by the six summary passes in Fncデータ取得実行. It is reset at the start
    ''' of each run, and a total of zero makes that function report no data and return False.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String

    ''' <summary>
    ''' Index of the control that last raised Got. gFrmプリント範囲_Got compares against it, so repeated
    ''' focus events on the same control do nothing; it starts at 0.
    ''' </summary>
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    ''' <summary>
    ''' Latched True once the season free-selection list has been opened from gFrmプリント範囲_Got, so
    ''' later entries to that control do not reopen it for the rest of the run.
    ''' </summary>
    Private mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection only in
    ''' that case and leaves a connection that was already open to its owner.
    ''' </summary>
    Private mblnDBOpen As Boolean

    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment for common dialogs and the
    ''' clipboard, which is why the attribute sits on the entry point.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New mFrmMT2201())
    End Sub

    ''' <summary>
    ''' Copies the current operator, operator level and last CSV folder back into the
    ''' initial-settings object before psb共通終了 runs, so that call sees the values changed during the
    ''' session. Format pads the operator to five digits, e.g. 42 becomes 00042. The shared helper
    ''' and form references listed below are then released.
    ''' </summary>
    Private Sub mFrmMT2201_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        If mblnDBOpen Then gobjCommDB.mcnnMate.Close()
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjEigyo = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing


    End Sub

    ''' <summary>
    ''' Each startup step needs the one before it. Common start-up must succeed before the
    ''' connection is opened, and every helper must hold the connection before the system record is
    ''' read. The screen definition, which also fills gudtCommandData from the command line, must be
    ''' parsed before Shown copies it. Either start-up failure shows a message and ends the process
    ''' with End.
    ''' </summary>
    Private Sub mFrmMT2201_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gstrVER = "Ver " & Me.ProductVersion

        gstrAPL_PATH = Application.StartupPath

        gobjCommDB.mstrPATH = gstrAPL_PATH
        If Not (gobjCommDB.pfc共通開始(Nothing)) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' When the connection is still closed, this form opens it through gobjCommDB and takes it
        ' over; when it is already open, it is pushed into gobjCommDB instead. mblnDBOpen records
        ' which case happened.
        If mcnnMate.State = ConnectionState.Closed Then
            If Not (gobjCommDB.pfcDBOpen) Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object and sub-form gets the same connection object, so all of them work on
        ' one session; the block after it hands the common DB object to the helpers that hold one.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '初回起動処理
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Copies the initial-settings strings into globals. CInt, CLng and CBool raise an
        ' exception on a blank or non-numeric value and nothing here catches it, so each converted
        ' setting must hold a number, or a Boolean for 実行チェック.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)

        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        gintTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)

        ' Command returns the whole command-line argument string; subXml_to_項目Data later splits it
        ' on commas into gudtCommandData.
        mstrCommand = Command()

        subXml_画面定義_Read()
        ' A screen definition that could not be read has closed the form.
        If Me.IsDisposed Then Exit Sub

        ' The system record is cleared, keyed by company and read. Its period start and closing
        ' day then go to the date manager together with the configured week start day, and these
        ' settings decide how week and month ranges are computed later.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' These replace the start date and time taken from gobjCommDB above with the local clock,
        ' as yyyyMMdd and HHmmss integers. gFrmプリント範囲_Disp_New_Go uses this start date to fill the
        ' date boxes.
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now, "HHmmss"))

        ' Both aggregation tables get their columns and primary keys here, once per run.
        ' Columns.Add raises an exception for a name that is already present, so these must not
        ' run twice on the same tables; later runs only Clear them.
        subMainDataTable_Set()
        subTenpoTotalDataTable_Set()


    End Sub

    Private Sub mFrmMT2201_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Mono raises Shown even when Load has closed the form.
        If Me.IsDisposed Then Exit Sub

        ' This block configures the shared print-range form, which owns the real screen. Its
        ' events are routed to the public handlers of this form, and ShowDialog below keeps this
        ' method waiting until that form closes.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf gFrmプリント範囲_ShownGo)
            AddHandler .Frmプリント範囲_Disp_New_Go, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Disp_New_GoEventHandler(AddressOf gFrmプリント範囲_Disp_New_Go)
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out)
            AddHandler .Frmプリント範囲_TxtIn, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtInEventHandler(AddressOf gFrmプリント範囲_TxtIn)
            AddHandler .Frmプリント範囲_Lost, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_LostEventHandler(AddressOf gFrmプリント範囲_Lost)
            AddHandler .Frmプリント範囲_Got, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_GotEventHandler(AddressOf gFrmプリント範囲_Got)
            AddHandler .Frmプリント範囲_Txtchg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtchgEventHandler(AddressOf gFrmプリント範囲_TxtChg)
            AddHandler .Frmプリント範囲_Rbn1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn1ChgEventHandler(AddressOf gFrmプリント範囲_Rbn1Chg)
            AddHandler .Frmプリント範囲_Rbn2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn2ChgEventHandler(AddressOf gFrmプリント範囲_Rbn2Chg)
            AddHandler .Frmプリント範囲_Rbn3Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn3ChgEventHandler(AddressOf gFrmプリント範囲_Rbn3Chg)
            AddHandler .Frmプリント範囲_Chk1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk1ChgEventHandler(AddressOf gFrmプリント範囲_Chk1Chg)
            AddHandler .Frmプリント範囲_Chk2chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk2chgEventHandler(AddressOf gFrmプリント範囲_Chk2Chg)

            ' Array assignment copies the reference, so the form's fields point at the same arrays
            ' as the globals. The check states set further down are therefore visible through
            ' both.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)

            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The window text is the program ID followed by the title, with trailing blanks
            ' trimmed and every half- and full-width space removed; the default title ク ラ ス 別 売 上
            ' 一 覧 表 becomes クラス別売上一覧表.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            ' Header slots 0 to 8 carry the title, name, version, and the store, terminal and
            ' operator numbers with their labels. Slot 11 is set only when the definition names a
            ' printer; otherwise it keeps what mcntHP_Init left there.
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            ' Each function-key slot gets an enable flag, key label, caption and colours. Slot 9
            ' is addressed by its literal index and the others by the C_F constants, the same
            ' constants gFrmプリント範囲_Out dispatches on.
            .CntFP.mcntFP_Init()

            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(C_F実行) = False
            .CntFP.mcntFPstrL_NAME(C_F実行) = "F12"
            .CntFP.mcntFPstrB_NAME(C_F実行) = "実行"
            .CntFP.mcntFPcolBColor(C_F実行) = Color.White
            .CntFP.mcntFPcolFColor(C_F実行) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F担当) = False '担当者
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = Color.Black

            ' Fkey 1 to 24 start as a copy of the panel's enable flags. The assignments after the
            ' display then override single keys, so 中止, 担当 and 設定 end up True in Fkey while their
            ' panel flags stay False. subFkey_Function applies the final Fkey set.
            Dim i As Integer
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            '担当者は常に表示
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F実行) = False
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True

            .subFkey_Function()

            ' Runs after Load has filled gudtCommandData, turning the first command-line field
            ' into gint処理タイプ.
            subCommand_処理()


            ' The store mode decides the default store checkboxes. With gintIni処理店舗 = 99999 both
            ' box 1 and box 2 of the first checkbox group start checked; otherwise only box 1
            ' does.
            If gintIni処理店舗 = 99999 Then
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            Else
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = False
            End If

            ' Blocks until the print-range form closes; all report work happens inside its event
            ' callbacks while it is open.
            .ShowDialog()
            ' The operator is taken back however the dialog was closed (F1 or its close box).
            glngIni担当者 = .glngIni担当者

            ' Under Mono a disabled form ignores Close, and a Close inside Shown does not end
            ' Application.Run, so the close is queued, with the form enabled, to run after Shown.
            Me.Enabled = True
            Me.BeginInvoke(New MethodInvoker(AddressOf Close))
        End With

    End Sub

    ''' <summary>
    ''' Turns the first command-line field into gint処理タイプ. An empty field gives 0; otherwise Val
    ''' reads the leading number, so "12ab" gives 12 and a non-numeric field gives 0.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))

        End If

    End Sub

    ''' <summary>
    ''' Reads the screen definition if the file exists, otherwise builds and saves the built-in
    ''' default. Either way the records are then split into the global item, checkbox, radio and
    ''' header arrays. subXml_to_項目Data runs inside the Try, so a malformed field in an existing
    ''' file (too few commas, or text where a number belongs) takes the same path as an unreadable
    ''' file. That path shows the message and closes the form, which Load detects through
    ''' IsDisposed.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If IO.File.Exists(mstrXml画面定義_File) Then
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)

            Try
                mXml画面定義 = DirectCast(serializer.Deserialize(sr), XmlData)
                sr.Close()

                subXml_to_項目Data()

            Catch ex As Exception
                With gobjCommDB
                    ' The message appears only when FncGET_MSG returns True with text for that
                    ' number; the form is closed either way.
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                ' Under Mono a disabled form ignores Close.
                Me.Enabled = True
                Me.Close()
            End Try
        Else
            ' With no file on disk the defaults are built and written back first, so the next
            ' start reads them from the file. This write is outside the Try, so an exception while
            ' creating the file propagates to Load.
            subXML_NoFile()
            subXml_to_項目Data()
        End If


    End Sub

    ''' <summary>
    ''' Builds the default definition. Each record is one comma-separated string whose position 0 is
    ''' a placeholder. Xml名称 holds the column names of the item records and is never parsed.
    ''' </summary>
    Private Sub subXML_NoFile()

        With Me.mXml画面定義
            .Xml名称 = _
            "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ," & _
            "ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag," & _
            "Memo1                                                      ,Meno2             ,"


            ' The title record has Flag 0, and Fncデータ取得実行 reads gudt項目Data(0).mintFlag to decide
            ' whether to preload class rows, so with this default neither preload branch runs. Its
            ' Memo1 text becomes the report and window title.
            .Xmlタイトル = _
            "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ," & _
            "000000000,0000000000000,0000000000000,0000000000,00000000," & _
            "ク ラ ス 別 売 上 一 覧 表                                    　   ,                  ,"

            ' Worked example: the store record parses to Flag 1, Key 3, PosX 220, PosY 110, Index
            ' 1, TabStop 1, Home 3, Order 1 and NoteFlag 0. ToTxtFlag is 1, read because Flag is
            ' 1; the range is 0 to 99999 with a five-byte field and CopyFlag 1. Padding inside
            ' fields stays except where the parser calls Trim.
            .Xml店舗 = _
            "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ," & _
            "000000001,0000000000000,0000000099999,0000000005,00000001," & _
            "店舗を設定してください。　０－９９９９９                   ,                  ,"

            .Xml年月 = _
            "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ," & _
            "000000001,0000000000000,0000000999999,0000000008,00000000," & _
            "年月を設定してください。                                   ,                  ,"

            .Xml日付 = _
            "Dummy,基準日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ," & _
            "000000000,0000000000000,0000088888888,0000000010,00000000," & _
            "基準日付を設定してください。                                   ,                  ,"

            .Xml大分類 = _
            "Dummy,大分類*:     ,0000,004,0220,0265,0000,0000,0007,00000,0000,大分類                ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "大分類を設定してください。　０－９９９９                   ,                  ,"

            .Xml分類 = _
            "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "分類を設定してください。　０－９９９９                     ,                  ,"

            .Xml部門 = _
            "Dummy,部門*:      　 ,0000,006,0220,0315,0000,0000,0005,00001,0000,部門                  ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "部門を設定してください。　０－９９９９                     ,                  ,"

            .Xml仕入先 = _
            "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ," & _
            "000000001,0000000000000,0000000999999,0000000006,00000001," & _
            "仕入先を設定してください。　０－９９９９９９               ,                  ,"

            .Xmlメーカー = _
            "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ," & _
            "000000001,0000000000000,0000999999999,0000000009,00000001," & _
            "メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

            .Xml商品 = _
            "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ," & _
            "000000001,0000000000000,9999999999999,0000000013,00000001," & _
            "商品を設定してください。　０－９９９９９９９９９           ,                  ,"

            .Xml得意先 = _
            "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ," & _
            "000000001,0000000000000,0000000999999,0000000005,00000001," & _
            "得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

            .Xml担当者 = _
            "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ," & _
            "000000001,0000000000000,0000000099999,0000000005,00000001," & _
            "担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

            .Xmlクラス = _
            "Dummy,クラス*:   　,0001,009,0220,0215,0003,0001,0023,00001,0000,クラス　　            ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "クラスを設定してください。　０－９９９９                   ,                  ,"

            ' The 委託 record starts its boxes at 70 and 90 instead of a 0-to-maximum range; these
            ' are only the initial values taken from this record.
            .Xml委託 = _
            "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ," & _
            "000000001,0000000000070,0000000000090,0000000002,00000000," & _
            "ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"

            .Xmlレポート = _
            "Dummy,レポート : ,0000,015,0220,0520,0000,0000,0999,00001,0001,レポート　            ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "レポート番号を設定してください。　０－９９９９  　　       ,                  ,"

            .Xmlレジ = _
            "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ," & _
            "000000001,0000000000000,0000000009999,0000000004,00000001," & _
            "レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

            ' 品番 is the one record whose range ends are text: InitFrom is blanks and InitTo a run
            ' of z characters. That is why sub各項目定義変換処理 keeps them as strings, and why the
            ' full-range test in sub集計明細_共通項目作成 compares against the same z string.
            .Xml品番 = _
            "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ," & _
            "000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001," & _
            "品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
            .Xmlカラー = _
              "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ," & _
              "000000001,0000000000000,0000000000999,0000000003,00000001," & _
              "カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xmlサイズ = _
              "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ," & _
              "000000001,0000000000000,0000000000099,0000000003,00000001," & _
              "サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xml季節 = _
              "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0001,1303,00001,0000,シーズン              ," & _
              "000000001,0000000000000,0000000000009,0000000001,00000001," & _
              "シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
            .Xml年月日 = _
            "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0001,0900,00001,0002,年月日                ," & _
            "000000001,0000000000000,0000099999999,0000000008,00000000," & _
            "仕入対象期間を設定してください。                                 ,                  ,"

            .Xml年月日２ = _
             "Dummy,売上期間*: ,0000,001,0220,0265,0000,0001,0900,00000,0002,年月日                ," & _
             "000000001,0000000000000,0000099999999,0000000008,00000000," & _
             "売上対象期間を設定してください。                                 ,                  ,"

            .Xml年月日３ = _
             "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ," & _
             "000000001,0000000000000,0000099999999,0000000008,00000000," & _
             "年月日を設定してください。                                 ,                  ,"

            .Xml年月日４ = _
             "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ," & _
             "000000001,0000000000000,0000099999999,0000000008,00000000," & _
             "年月日を設定してください。                                 ,                  ,"

            ' Checkbox records have seven leading positions (placeholder, flag, group caption, X,
            ' Y, width, height), then eight groups of flag, X, Y and caption, 39 positions in all.
            ' Here box 1 is 個別店舗 and box 2 is 店舗合計, both enabled, and boxes 3 to 8 have flag 0.
            .Xmlチェック1 = _
              "Dummy,1,プリント店舗,220,430,590,062,1,152,024,個別店舗,1," & _
              "388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0," & _
              "588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"

            .Xmlチェック2 = _
              "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388," & _
              "024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0," & _
              "588,024,box6    ,0,588,014,box7,0,588,014,box8,"

            ' Radio records use the same 39-position layout as checkbox records. The full-width
            ' space before Dummy has no effect, because position 0 is never read.
            .Xmlラジオ1 = _
              "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ," & _
              "1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ," & _
              "1,040,180,粗利益率,1,040,205,粗利益額,"

            .Xmlラジオ2 = _
              "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ," & _
              "1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ," & _
              "0,588,014,box7,0,588,014,box8,"

            .Xmlラジオ3 = _
              "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ," & _
              "1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ," & _
              "1,040,180,粗利益率,1,040,205,粗利益額,"

            ' Each report header record needs at least 31 positions, because sub帳票ヘッダー項目定義変換処理
            ' reads indexes 1 to 30. The trailing empty fields pad the record to that length.
            .Xml帳票ヘッダーA = _
            "Dummy,日売上,週売上,月売上,9999/99/99,9999/99/99-9999/99/99,9999/99/99-9999/99/99," & _
            "部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数," & _
            "売上金額,構成比,前年比,,,,,,,,,,,,"

            .Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーC = "Dummy,クラス,クラス名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            ' An empty printer name leaves header slot 11 unchanged in Shown; gstrPrinterNm
            ' receives the same value in subXml_to_項目Data.
            .Xmlプリンター = ""

        End With


        ' False makes the writer overwrite any existing file. The serializer writes each public
        ' field of XmlData as an element holding its comma string.
        Dim sw As StreamWriter = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub


    ''' <summary>
    ''' Splits each record on commas and hands it to the parser for its kind, which stores the
    ''' result at the index of the matching C_ constant (0 for the title). The command line is
    ''' parsed last, so a definition that throws partway through also leaves gudtCommandData
    ''' unfilled.
    ''' </summary>
    Private Sub subXml_to_項目Data()



        gudt項目Data(0).mintHome = 14 '　タイトル初期位置Center位置で

        Dim strData() As String
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(strData, 0)
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, C_店舗)
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, C_年月)
        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, C_日付)
        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, C_大分)
        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, C_分類)
        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, C_部門)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, C_仕入先)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, C_メーカー)
        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, C_商品)
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, C_得意先)
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, C_担当者)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, C_クラス)
        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, C_委託)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, C_レポート)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, C_レジ)
        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, C_品番)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, C_カラー)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, C_サイズ)
        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, C_季節)
        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, C_年月日)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, C_年月日２)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, C_年月日３)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, C_年月日４)

        strData = Split(mXml画面定義.Xmlチェック1, ",")
        subチェックボックス定義変換処理(strData, C_チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, C_チェック2)

        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        gstrPrinterNm = mXml画面定義.Xmlプリンター

        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)


    End Sub

    ''' <summary>
    ''' Copies one checkbox record into gudtチェックボックス項目Data(intI). Position 1 is a numeric flag, 2
    ''' the group caption, and 3 to 6 the location and size. Box n then takes the four positions
    ''' starting at 7 + 4(n − 1): flag, X, Y and caption, so box 8 starts at 35. CBool turns "1"
    ''' into True and "0" into False, and a record with fewer than 39 positions raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim intLocal As Integer
        intLocal = intI

        gudtチェックボックス項目Data(intLocal).mintFlag = CInt(strData(1))
        gudtチェックボックス項目Data(intLocal).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intLocal).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intLocal).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intLocal).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intLocal).mintSizeHeight = CInt(strData(6))
        gudtチェックボックス項目Data(intLocal).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intLocal).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intLocal).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intLocal).mstrchkNm1 = strData(10).Trim
        gudtチェックボックス項目Data(intLocal).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intLocal).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intLocal).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intLocal).mstrchkNm2 = strData(14).Trim
        gudtチェックボックス項目Data(intLocal).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intLocal).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intLocal).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intLocal).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(intLocal).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intLocal).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intLocal).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intLocal).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(intLocal).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intLocal).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intLocal).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intLocal).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(intLocal).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intLocal).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intLocal).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intLocal).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(intLocal).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intLocal).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intLocal).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intLocal).mstrchkNm7 = strData(34).Trim

        gudtチェックボックス項目Data(intLocal).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intLocal).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intLocal).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intLocal).mstrchkNm8 = strData(38).Trim


    End Sub

    ''' <summary>
    ''' Same layout and index arithmetic as the checkbox parser, writing into gudtラジオボックス項目Data.
    ''' Only the eight captions are trimmed; the group caption at position 2 keeps its padding.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        Dim intLocal As Integer

        intLocal = intI

        gudtラジオボックス項目Data(intLocal).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(intLocal).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intLocal).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intLocal).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intLocal).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intLocal).mintSizeHeight = CInt(strData(6))
        gudtラジオボックス項目Data(intLocal).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intLocal).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intLocal).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intLocal).mstrchkNm1 = strData(10).Trim
        gudtラジオボックス項目Data(intLocal).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intLocal).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intLocal).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intLocal).mstrchkNm2 = strData(14).Trim
        gudtラジオボックス項目Data(intLocal).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intLocal).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intLocal).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intLocal).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(intLocal).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intLocal).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intLocal).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intLocal).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(intLocal).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intLocal).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intLocal).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intLocal).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(intLocal).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intLocal).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intLocal).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intLocal).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(intLocal).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(intLocal).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(intLocal).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(intLocal).mstrchkNm7 = strData(34).Trim

        gudtラジオボックス項目Data(intLocal).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(intLocal).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(intLocal).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(intLocal).mstrchkNm8 = strData(38).Trim


    End Sub


    ''' <summary>
    ''' Copies one item record into gudt項目Data(intI) by fixed position. ToTxtFlag is taken from
    ''' position 12 only when Flag is exactly 1; any other flag stores 0. sub集計明細_共通項目作成 reads 0 as
    ''' "use the From box for both ends".
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim intLocal As Integer
        intLocal = intI
        gudt項目Data(intLocal).mstrName = strData(1)
        gudt項目Data(intLocal).mintFlag = CInt(strData(2))
        gudt項目Data(intLocal).mintKey = CInt(strData(3))
        gudt項目Data(intLocal).mintPosX = CInt(strData(4))
        gudt項目Data(intLocal).mintPosY = CInt(strData(5))
        gudt項目Data(intLocal).mintIndex = CInt(strData(6))
        gudt項目Data(intLocal).mintTabStop = CInt(strData(7))
        gudt項目Data(intLocal).mintHome = CInt(strData(8))
        gudt項目Data(intLocal).mintOrder = CInt(strData(9))
        gudt項目Data(intLocal).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intLocal).mstrNoteContents = strData(11)
        If gudt項目Data(intLocal).mintFlag = 1 Then
            gudt項目Data(intLocal).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intLocal).mintToTxtFlag = 0
        End If
        ' 品番 keeps its range as strings because its default ends are blanks and z characters.
        ' Every other item converts both ends with CLng, so a blank there raises an exception and,
        ' inside the read's Try, closes the form.
        If intI = C_品番 Then
            gudt項目Data(intLocal).mstrInitFrom = strData(13)
            gudt項目Data(intLocal).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intLocal).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intLocal).mlngInitTo = CLng(strData(14))
        End If
        gudt項目Data(intLocal).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intLocal).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intLocal).mstrMemo1 = strData(17)
        gudt項目Data(intLocal).mstrMemo2 = strData(18)

    End Sub


    ''' <summary>
    ''' Stores up to five command-line fields, the i-th in gudtCommandData(i + 1), so index 0 stays
    ''' unused and fields after the fifth are ignored. An empty command line still splits into one
    ''' empty field, so gudtCommandData(1) becomes empty and subCommand_処理 yields type 0.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim i As Integer

        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0 '処理タイプ
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select

        Next

    End Sub

    ''' <summary>
    ''' Copies positions 1 to 30 of a header record, untrimmed, into the 30 name fields of
    ''' gudt帳票ヘッダー項目Data(intI).
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim intLocal As Integer
        intLocal = intI

        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intLocal).mstrHeaderNm30 = strData(30)


    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Dim intLocal As Integer
        intLocal = e

    End Sub
    ''' <summary>
    ''' Called when the print-range form is shown: it redraws the header title and puts the cursor
    ''' in the From store box.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txt店舗From.Focus()
        End With

    End Sub
    ''' <summary>
    ''' Resets the date boxes for a new entry. The date manager receives the start date as both
    ''' ends. After Fnc日付範囲取得 and Fnc年月範囲取得, its month range fills both 年月日 box pairs, the
    ''' eight-digit yyyyMMdd integers formatted with slashes.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")

            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")

        End With


        With gFrmプリント範囲

            '店舗フリー取得
            If gintIni処理店舗 = 99999 Then

                If .gudt項目Data(C_店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If

        End With

    End Sub


    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Dim intLocal As Integer
            intLocal = e

        End With
    End Sub

    ''' <summary>
    ''' mblnChk_Cancel is cleared after every focus loss, so a cancel flag set elsewhere applies to
    ''' one focus-loss event at most.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
                Dim intLocal As Integer
                intLocal = e
            End If

            .mblnChk_Cancel = False

        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select


    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub


    ''' <summary>
    ''' Acts only when focus moves to a different control than last time. Entering the control with
    ''' index 105 opens the season free-selection list once per run.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e <> e Then
            mintBakGot_e = e
            With gFrmプリント範囲
                Select Case e
                    Case 105
                        If mblnkisetFree_Get = False Then
                            .Sub季節自由選択()
                            mblnkisetFree_Get = True
                        End If
                End Select
            End With
        End If

    End Sub

    ''' <summary>
    ''' Exports gdtbMain as CSV after Fncデータ取得実行 has filled it. pfcCSV_Write_Main picks the file
    ''' using the title, folder and name set here and reports through mintCSV_Write_Status. Only
    ''' status 0 leads to writing the head, the column titles and the rows, in that order. The
    ''' folder is the last one used when gintIniCSV_WRITE_Last is 1, else the configured one.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim intStatus_Dat As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' The default name is the title without spaces, "_", the program ID and .csv, e.g.
        ' クラス別売上一覧表_ followed by gstrPGMID and .csv.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        intStatus_Dat = gobjCommDB.mintCSV_Write_Status

        Select Case intStatus_Dat
            Case 0 'ファイル選択指定あり
                If fncCSV_Write_Head() Then
                    If fncCSV_Write_Item() Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' Only a complete, successful write records the folder as last used;
                        ' FormClosed then saves gstrIniCSV_WRITE_PATHLast back to the settings.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If

            Case 1 'ファイル選択指定なし
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2 '失敗
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

        End Select

    End Sub


    ''' <summary>
    ''' Writes the first CSV line, the title with the program ID in parentheses ending in CRLF; it
    ''' is the one write that passes False as the second argument. The column titles follow. Returns
    ''' True only if both writes succeed, and a failed head write shows message 20 in a box.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strData As String = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) Then
            If fncCSV_Write_Title() Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If


    End Function

    ''' <summary>
    ''' Builds the column-title line: four key columns, then count, amount, share and prior-year
    ''' ratio for day, week and month. The day label uses the 日付From text without slashes. The week
    ''' and month labels use the ranges currently in gobj日付管理, which Fncデータ取得実行 last computed from
    ''' that same date, so it must run before this.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String = "店舗,店舗名称,クラス,クラス名称,"

        strData = strData & _
                  "日売上＿" & Replace(gFrmプリント範囲.txt日付From.Text, "/", "") & "＿売上点数," & _
                  "日売上＿" & Replace(gFrmプリント範囲.txt日付From.Text, "/", "") & "＿売上金額," & _
                  "日売上＿" & Replace(gFrmプリント範囲.txt日付From.Text, "/", "") & "＿構成比," & _
                  "日売上＿" & Replace(gFrmプリント範囲.txt日付From.Text, "/", "") & "＿前年比,"


        strData = strData & _
                  "週売上＿" & gobj日付管理.mintStart週日付 & "-" & gobj日付管理.mintEnd週日付 & "＿売上点数," & _
                  "週売上＿" & gobj日付管理.mintStart週日付 & "-" & gobj日付管理.mintEnd週日付 & "＿売上金額," & _
                  "週売上＿" & gobj日付管理.mintStart週日付 & "-" & gobj日付管理.mintEnd週日付 & "＿構成比," & _
                  "週売上＿" & gobj日付管理.mintStart週日付 & "-" & gobj日付管理.mintEnd週日付 & "＿前年比,"


        strData = strData & _
                  "月売上＿" & gobj日付管理.mintStart月日付 & "-" & gobj日付管理.mintEnd月日付 & "＿売上点数," & _
                  "月売上＿" & gobj日付管理.mintStart月日付 & "-" & gobj日付管理.mintEnd月日付 & "＿売上金額," & _
                  "月売上＿" & gobj日付管理.mintStart月日付 & "-" & gobj日付管理.mintEnd月日付 & "＿構成比," & _
                  "月売上＿" & gobj日付管理.mintStart月日付 & "-" & gobj日付管理.mintEnd月日付 & "＿前年比"


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            fncCSV_Write_Title = True
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function

    ''' <summary>
    ''' Writes one line per row of gdtbMain, already sorted by store and class. Each line has the
    ''' store and its name, the class and its name, then for day, week and month: count, amount,
    ''' share of the store's total amount and ratio to the prior-year amount. Both percentages have
    ''' two decimals. The progress bar counts rows, and the loop stops at the first failed write and
    ''' returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim intRow As Integer = 0
        Dim D_R As DataRow
        Dim strWork_Data As String
        Dim Find_Data() As Object = New Object(0) {}


        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRow

        fncCSV_Write_Item = True
        For Each row As DataRow In gdtbMain.Rows

            intRow = intRow + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRow
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            strWork_Data = ""

            ' Store 99999 is the all-stores row built by subRowData_Syori; it is written with a
            ' blank store code and the label 店舗合計.
            If CInt(row("TENPO")) = 99999 Then
                strWork_Data = strWork_Data & ","
                strWork_Data = strWork_Data & "店舗合計,"
            Else
                strWork_Data = strWork_Data & row("TENPO").ToString & ","
                strWork_Data = strWork_Data & gFnc店舗名称取得(CInt(row("TENPO"))) & ","
            End If

            strWork_Data = strWork_Data & row("CLASS").ToString & ","
            strWork_Data = strWork_Data & gFncクラス名称取得(CInt(row("CLASS"))) & ","


            'Daily Data

            strWork_Data = strWork_Data & row("D_KOSU").ToString & ","
            strWork_Data = strWork_Data & row("D_URKEI").ToString & ","
            ' Share of store = class amount ÷ the store's amount in gdtbTenpoTotal × 100, e.g.
            ' 1500 against a store total of 6000 gives 25.00. A missing total row, or a zero on
            ' either side, writes 0.00, which also keeps the division from dividing by zero.
            Find_Data(0) = row("TENPO")
            D_R = gdtbTenpoTotal.Rows.Find(Find_Data)
            If D_R Is Nothing Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                If CDec(row("D_URKEI")) = 0 Or CDec(D_R("D_URKEI")) = 0 Then
                    strWork_Data = strWork_Data & Format(0, "###0.00") & ","
                Else
                    strWork_Data = strWork_Data & Format(((CDec(row("D_URKEI")) / CDec(D_R("D_URKEI"))) * 100), "###0.00") & ","
                End If
            End If


            ' Ratio to the prior year = this amount ÷ the ZD amount × 100, e.g. 1500 against 1200
            ' gives 125.00; a zero on either side writes 0.00.
            If CDec(row("D_URKEI")) = 0 Or CDec(row("ZD_URKEI")) = 0 Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                strWork_Data = strWork_Data & Format(((CDec(row("D_URKEI")) / CDec(row("ZD_URKEI"))) * 100), "###0.00") & ","
            End If


            'Weekly Data
            strWork_Data = strWork_Data & row("W_KOSU").ToString & ","
            strWork_Data = strWork_Data & row("W_URKEI").ToString & ","

            ' Week and month repeat the day logic on the W_ and M_ columns, looking the store's
            ' total row up again with the same key.
            Find_Data(0) = row("TENPO")
            D_R = gdtbTenpoTotal.Rows.Find(Find_Data)
            If D_R Is Nothing Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                If CDec(row("W_URKEI")) = 0 Or CDec(D_R("W_URKEI")) = 0 Then
                    strWork_Data = strWork_Data & Format(0, "###0.00") & ","
                Else
                    strWork_Data = strWork_Data & Format(((CDec(row("W_URKEI")) / CDec(D_R("W_URKEI"))) * 100), "###0.00") & ","
                End If
            End If

            If CDec(row("W_URKEI")) = 0 Or CDec(row("ZW_URKEI")) = 0 Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                strWork_Data = strWork_Data & Format(((CDec(row("W_URKEI")) / CDec(row("ZW_URKEI"))) * 100), "###0.00") & ","
            End If


            'Monthly Data
            strWork_Data = strWork_Data & row("M_KOSU").ToString & ","
            strWork_Data = strWork_Data & row("M_URKEI").ToString & ","

            Find_Data(0) = row("TENPO")
            D_R = gdtbTenpoTotal.Rows.Find(Find_Data)
            If D_R Is Nothing Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                If CDec(row("M_URKEI")) = 0 Or CDec(D_R("M_URKEI")) = 0 Then
                    strWork_Data = strWork_Data & Format(0, "###0.00") & ","
                Else
                    strWork_Data = strWork_Data & Format(((CDec(row("M_URKEI")) / CDec(D_R("M_URKEI"))) * 100), "###0.00") & ","
                End If
            End If

            If CDec(row("M_URKEI")) = 0 Or CDec(row("ZM_URKEI")) = 0 Then
                strWork_Data = strWork_Data & Format(0, "###0.00") & ","
            Else
                strWork_Data = strWork_Data & Format(((CDec(row("M_URKEI")) / CDec(row("ZM_URKEI"))) * 100), "###0.00") & ","
            End If

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork_Data) Then

            Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Appends one CSV line (second argument True); on failure it shows message 20 and returns
    ''' False.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        Dim blnStatus As Boolean = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then

        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnStatus = False

        End If

        FncCSV_Write = blnStatus

    End Function

    ''' <summary>
    ''' Passes every row the summary form left in gudtOutTable_1 to subRowData_Syori with the pass
    ''' type; an empty result adds nothing.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal Type As Integer)


        Dim intRow As Integer
        Dim intMAX_DataRow As Integer
        With gFrm集計明細
            intMAX_DataRow = .gudtOutTable_1.Rows.Count - 1
            For intRow = 0 To intMAX_DataRow
                subRowData_Syori(Type, .gudtOutTable_1.Rows(intRow))
            Next

        End With


    End Sub

    ''' <summary>
    ''' Adds one summary row to the aggregation tables. Types 1 to 3 are this period's day, week and
    ''' month, and 4 to 6 the prior-year ones in the Z columns. The row goes under its own store
    ''' when per-store output is chosen, then again under store 99999 when the all-stores total is
    ''' chosen. gdtbTenpoTotal is updated only for types 1 to 3, because only current amounts serve
    ''' as share denominators.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim Find_Data(1) As Object
        Dim Find_Data1(0) As Object
        Dim rowFind As DataRow

        ' The summary output must have GTENPO, GCLASS, URIALL_KOSU and URIALL_URKEI columns; CInt
        ' and CDec raise an exception on DBNull.
        gItemData.intTenpo = CInt(dROW("GTENPO"))
        gItemData.intClass = CInt(dROW("GCLASS"))

        If intTYpe >= 1 And intTYpe <= 6 Then
            gItemData.decKosu = CDec(dROW("URIALL_KOSU"))
        End If

        gItemData.decUrkei = CDec(dROW("URIALL_URKEI"))


        If gblnItemTenpo = True Then

            ' The key array order must match gdtbMain's primary key: store, then class.
            Find_Data(0) = gItemData.intTenpo
            Find_Data(1) = gItemData.intClass

            rowFind = gdtbMain.Rows.Find(Find_Data)
            If rowFind Is Nothing Then
                '新規データー
                subMain_Insert(intTYpe)
            Else
                '既存データー
                subMain_Update(intTYpe, rowFind)
            End If

            ' Prior-year types skip the store-total update; the all-stores block below applies the
            ' same rule.
            Select Case intTYpe
                Case 1, 2, 3

                Case Else
                    GoTo AllTenpoSyori
            End Select

            Find_Data1(0) = gItemData.intTenpo

            rowFind = gdtbTenpoTotal.Rows.Find(Find_Data1)
            If rowFind Is Nothing Then
                '新規データー
                subTenpoTotal_Insert(intTYpe)
            Else
                '既存データー
                subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If

AllTenpoSyori:

        If gblnAllTenpo Then


            ' intTenpo is overwritten with 99999 so the same amounts land in the total row; the
            ' per-store block above must run first because it needs the original store. For
            ' example, 500 for store 3 and class 12 updates both (3, 12) and (99999, 12).
            gItemData.intTenpo = 99999
            Find_Data(0) = gItemData.intTenpo
            Find_Data(1) = gItemData.intClass

            rowFind = gdtbMain.Rows.Find(Find_Data)
            If rowFind Is Nothing Then
                '新規データー
                subMain_Insert(intTYpe)
            Else
                '既存データー
                subMain_Update(intTYpe, rowFind)
            End If

            Select Case intTYpe
                Case 1, 2, 3

                Case Else
                    GoTo SKIP
            End Select

            Find_Data1(0) = gItemData.intTenpo

            rowFind = gdtbTenpoTotal.Rows.Find(Find_Data1)
            If rowFind Is Nothing Then
                '新規データー
                subTenpoTotal_Insert(intTYpe)
            Else
                '既存データー
                subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If
SKIP:

    End Sub


    ''' <summary>
    ''' A new row starts with every numeric column at its DefaultValue of 0, so subMain_Update adds
    ''' to it like an existing row. The caller calls Find first, so Add is not given a key that is
    ''' already present.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer)

        Dim rowNew As DataRow
        rowNew = gdtbMain.NewRow()
        rowNew.Item("TENPO") = gItemData.intTenpo
        rowNew.Item("CLASS") = gItemData.intClass

        subMain_Update(intType, rowNew)

        gdtbMain.Rows.Add(rowNew)


    End Sub

    ''' <summary>
    ''' Adds the current gItemData count and amount to the column pair for the pass type, e.g. type
    ''' 5 adds to ZW_KOSU and ZW_URKEI; any other type changes nothing.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        Select Case intType
            Case 1  'Daily
                rowFind.Item("D_KOSU") = CDec(rowFind.Item("D_KOSU")) + gItemData.decKosu
                rowFind.Item("D_URKEI") = CDec(rowFind.Item("D_URKEI")) + gItemData.decUrkei

            Case 2  'Weekly
                rowFind.Item("W_KOSU") = CDec(rowFind.Item("W_KOSU")) + gItemData.decKosu
                rowFind.Item("W_URKEI") = CDec(rowFind.Item("W_URKEI")) + gItemData.decUrkei

            Case 3  'Monthly
                rowFind.Item("M_KOSU") = CDec(rowFind.Item("M_KOSU")) + gItemData.decKosu
                rowFind.Item("M_URKEI") = CDec(rowFind.Item("M_URKEI")) + gItemData.decUrkei

            Case 4  'Z Daily
                rowFind.Item("ZD_KOSU") = CDec(rowFind.Item("ZD_KOSU")) + gItemData.decKosu
                rowFind.Item("ZD_URKEI") = CDec(rowFind.Item("ZD_URKEI")) + gItemData.decUrkei

            Case 5  'Z Weekly
                rowFind.Item("ZW_KOSU") = CDec(rowFind.Item("ZW_KOSU")) + gItemData.decKosu
                rowFind.Item("ZW_URKEI") = CDec(rowFind.Item("ZW_URKEI")) + gItemData.decUrkei

            Case 6  'Z Monthly
                rowFind.Item("ZM_KOSU") = CDec(rowFind.Item("ZM_KOSU")) + gItemData.decKosu
                rowFind.Item("ZM_URKEI") = CDec(rowFind.Item("ZM_URKEI")) + gItemData.decUrkei

        End Select

    End Sub

    ''' <summary>
    ''' Same pattern for the per-store total row, which carries amounts only.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer)

        Dim rowNew As DataRow
        rowNew = gdtbTenpoTotal.NewRow()
        rowNew.Item("TENPO") = gItemData.intTenpo

        subTenpoTotal_Update(intType, rowNew)

        gdtbTenpoTotal.Rows.Add(rowNew)


    End Sub

    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        Select Case intType
            Case 1  'Daily
                rowFind.Item("D_URKEI") = CDec(rowFind.Item("D_URKEI")) + gItemData.decUrkei

            Case 2  'Weekly
                rowFind.Item("W_URKEI") = CDec(rowFind.Item("W_URKEI")) + gItemData.decUrkei

            Case 3  'Monthly
                rowFind.Item("M_URKEI") = CDec(rowFind.Item("M_URKEI")) + gItemData.decUrkei

        End Select

    End Sub

    ''' <summary>
    ''' Defines gdtbMain. Store and class are integers forming a composite primary key, which
    ''' Rows.Find uses with a two-element array. Twelve decimal columns default to 0: count and
    ''' amount for day, week, month and their prior-year counterparts.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        gdtbMain.Clear()

        Dim ko(1) As DataColumn
        ko(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ko(1) = gdtbMain.Columns.Add("CLASS", GetType(Integer))
        gdtbMain.Columns.Item("TENPO").DefaultValue = 0
        gdtbMain.Columns.Item("CLASS").DefaultValue = 0
        ' プライマリーキーを設定する
        gdtbMain.PrimaryKey = ko

        gdtbMain.Columns.Add("D_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("D_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("D_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("D_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("W_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("W_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("W_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("W_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("M_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("M_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("M_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("ZD_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("ZD_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("ZD_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("ZD_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("ZW_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("ZW_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("ZW_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("ZW_URKEI").DefaultValue = 0

        gdtbMain.Columns.Add("ZM_KOSU", GetType(Decimal))
        gdtbMain.Columns.Item("ZM_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("ZM_URKEI", GetType(Decimal))
        gdtbMain.Columns.Item("ZM_URKEI").DefaultValue = 0


    End Sub


    ''' <summary>
    ''' Defines gdtbTenpoTotal, keyed by store alone, holding the day, week and month amounts that
    ''' serve as share-of-store denominators.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()

        gdtbTenpoTotal.Clear()

        Dim ko(0) As DataColumn
        ko(0) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))
        gdtbTenpoTotal.Columns.Item("TENPO").DefaultValue = 0
        ' プライマリーキーを設定する
        gdtbTenpoTotal.PrimaryKey = ko

        gdtbTenpoTotal.Columns.Add("D_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns.Item("D_URKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("W_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns.Item("W_URKEI").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("M_URKEI", GetType(Decimal))
        gdtbTenpoTotal.Columns.Item("M_URKEI").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Dispatches the function key pressed in the print-range form, after resetting the progress
    ''' bar to a maximum of 20 and clearing the message line. Each output key (表示, 即印字, PDF, CSV)
    ''' needs fnc実行条件チェック and then Fncデータ取得実行 to succeed. gintPrintType is set before the report
    ''' form opens: 1 for preview, 2 for immediate print, 3 for PDF.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        Dim frmPrint_Prewiew As New mFrmRptPrint()

        Dim intStatus_Dat As Integer

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case C_F設定
                    ' The settings dialog is modal, and the function-key panel is redrawn after it
                    ' closes.
                    Dim New_FrmMT2201_設定 As New FrmMT2201_設定
                    New_FrmMT2201_設定.ShowDialog()
                    New_FrmMT2201_設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    ' The operator is copied back before both forms close; closing the print-range
                    ' form ends the ShowDialog that Shown is waiting on.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case C_F印刷 '表示
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then

                            gintPrintType = 1
                            frmPrint_Prewiew.ShowDialog()
                            frmPrint_Prewiew = Nothing
                        End If
                    End If

                Case C_F即印刷 '即印字
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then

                            gintPrintType = 2

                            With gobjCommDB
                                If .FncGET_MSG(24, 24) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()


                            frmPrint_Prewiew.ShowDialog()
                            frmPrint_Prewiew = Nothing

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case C_FＰＤＦ  'ＰＤＦ
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            'ＰＤＦ出力
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            ' The PDF report opens only when a file was chosen (status 0);
                            ' subPDFFile_Out has already shown the message for any other status.
                            intStatus_Dat = subPDFFile_Out()
                            If intStatus_Dat = 0 Then
                                gintPrintType = 3
                                frmPrint_Prewiew.ShowDialog()
                                frmPrint_Prewiew = Nothing

                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case C_FＣＳＶ 'ＣＳＶ書出
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            subＣＳＶ書出処理()
                        End If

                    End If

            End Select
        End With

        e = 0

    End Sub

    ''' <summary>
    ''' Refuses to run, putting message 17 on the function-key line, while the print-range form
    ''' reports an input error through mblnERR_On. Otherwise it records the store choice:
    ''' gintChkFlag1 when chk1_1 is checked, else gintChkFlag2 when chk1_2 is.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean

        Dim blnStatus As Boolean = True

        With gFrmプリント範囲

            If .mblnERR_On Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnStatus = False

            Else

                If gFrmプリント範囲.chk1_1.Checked Then
                    gintChkFlag1 = 1
                Else
                    If gFrmプリント範囲.chk1_2.Checked Then
                        gintChkFlag2 = 1
                    End If

                End If
            End If

        End With

        fnc実行条件チェック = blnStatus

    End Function

    ''' <summary>
    ''' Prepares the shared summary form for one pass. It resets the parameters and sets the form to
    ''' open minimized. It turns on the date filter and class grouping, requests class name, count
    ''' and amount, and sets an optimizer index hint. Each enabled filter item then becomes a
    ''' gPara基本 range. The caller sets the date range after this returns and calls it before each of
    ''' the six passes.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細
            .subPara_new() 'パラメータークリア
            .gintDataTableNo = 1  '　念のためデーブルＮｏ
            .gintBaraType = 0  'バラ単位 

            .gblnFrmDisp = True

            .gintTanaDate = 0

            .WindowState = FormWindowState.Minimized                   '　通常=0、最大化=2、最小化=1　（システム定数）

            .gPara基本(1).blnWhereFlag = True  '日付指定
            .gPara基本(3).intGroup = 0
            .gPara基本(9).intGroup = 1

            .gPara取得(51).blnGetFlag = True        'CLASS名称を読む。

            .gPara明細(1).blnGetFlag = True         '売上数量を読む
            .gPara明細(4).blnGetFlag = True         '売上額を読む

            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ " 'URTZM　PKEY



            ' Store filter: in all-store mode a Flag of 10 or 11 takes the free-selection list,
            ' and From 0 with To at or above 99999 means no store filter. Any other store mode
            ' pins the filter to the configured store.
            If gudt項目Data(C_店舗).mintFlag <> 0 Then '店舗

                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then '店舗

                        '全チェック時
                        sub店舗_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then

                            .gPara基本(3).blnWhereFlag = False

                        Else

                            .gPara基本(3).blnWhereFlag = True

                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)

                        End If
                    End If
                Else

                    .gPara基本(3).blnWhereFlag = True  '　店舗
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            ' The numeric filters below share one rule. From 0 with To at or above the item's
            ' maximum means the whole range and leaves the filter off. Otherwise the filter is on,
            ' using both boxes when ToTxtFlag is 1 and the From value for both ends when it is 0;
            ' 大分類 From 5 with ToTxtFlag 0 filters 5 to 5. CLng raises an exception on a blank or
            ' non-numeric box, and nothing here catches it.
            If gudt項目Data(C_大分).mintFlag = 1 Then '大分類

                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then

                Else

                    .gPara基本(4).blnWhereFlag = True  '　大分類

                    If gudt項目Data(C_大分).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                    Else
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)
                    End If


                End If
            End If
            If gudt項目Data(C_分類).mintFlag = 1 Then '分類

                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then

                Else

                    .gPara基本(5).blnWhereFlag = True  '　分類

                    If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)
                    End If

                End If
            End If


            ' For 部門, 仕入先, メーカー and 季節, a Flag of 10 or 11 copies the codes ticked in that item's
            ' selection form instead of setting a From–To range.
            If gudt項目Data(C_部門).mintFlag <> 0 Then '部門

                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then '部門

                    '自由選択時
                    sub部門_範囲_To_集計()
                Else


                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then

                    Else

                        .gPara基本(6).blnWhereFlag = True  '　部門

                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)

                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If

                    End If
                End If
            End If
            If gudt項目Data(C_仕入先).mintFlag <> 0 Then '仕入先

                If gudt項目Data(C_仕入先).mintFlag = 10 Or gudt項目Data(C_仕入先).mintFlag = 11 Then '仕入

                    'フリー選択
                    sub仕入先_範囲_To_集計()
                Else

                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then

                    Else

                        .gPara基本(7).blnWhereFlag = True  '　仕入先

                        If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
            If gudt項目Data(C_メーカー).mintFlag <> 0 Then 'メーカー

                If gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11 Then 'メーカー

                    'フリー選択
                    subメーカー_範囲_To_集計()
                Else

                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then

                    Else

                        .gPara基本(8).blnWhereFlag = True  '　メーカー

                        If gudt項目Data(C_メーカー).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If

                    End If

                End If
            End If

            If gudt項目Data(C_クラス).mintFlag = 1 Then 'クラス

                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then

                Else

                    .gPara基本(9).blnWhereFlag = True  '　クラス

                    If gudt項目Data(C_クラス).mintToTxtFlag = 1 Then
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                    Else
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    End If

                End If
            End If
            If gudt項目Data(C_商品).mintFlag <> 0 Then '商品

                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then

                Else

                    .gPara基本(10).blnWhereFlag = True  '　商品

                    If gudt項目Data(C_商品).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                    End If

                End If
            End If
            If gudt項目Data(C_担当者).mintFlag = 1 Then '担当者

                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then

                Else

                    .gPara基本(11).blnWhereFlag = True  '　担当者

                    If gudt項目Data(C_担当者).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If


                End If
            End If
            If gudt項目Data(C_得意先).mintFlag = 1 Then '得意先

                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then

                Else

                    .gPara基本(12).blnWhereFlag = True  '　得意先

                    If gudt項目Data(C_得意先).mintToTxtFlag = 1 Then
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                    Else
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                    End If

                End If
            End If
            If gudt項目Data(C_委託).mintFlag = 1 Then '委託

                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then

                Else

                    .gPara基本(19).blnWhereFlag = True  '　委託

                    If gudt項目Data(C_委託).mintToTxtFlag = 1 Then
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If

            If gudt項目Data(C_レポート).mintFlag = 1 Then 'レポート

                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then

                Else

                    .gPara基本(15).blnWhereFlag = True  '　レポート

                    If gudt項目Data(C_レポート).mintToTxtFlag = 1 Then
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                    Else
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    End If

                End If
            End If
            If gudt項目Data(C_レジ).mintFlag = 1 Then 'レジ

                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then

                Else

                    .gPara基本(20).blnWhereFlag = True  '　レジ

                    If gudt項目Data(C_レジ).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    End If

                End If
            End If

            ' 品番 compares as text: an empty From with a To that sorts at or after fifteen z
            ' characters is the full range. Its bounds go to gstrHINBANFrom and gstrHINBANTo
            ' instead of lngFrom and lngTo.
            If gudt項目Data(C_品番).mintFlag = 1 Then '品番

                If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then

                Else

                    .gPara基本(26).blnWhereFlag = True  '　品番

                    If gudt項目Data(C_品番).mintToTxtFlag = 1 Then

                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else

                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If


                End If
            End If

            If gudt項目Data(C_カラー).mintFlag = 1 Then 'カラー

                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then

                Else

                    .gPara基本(27).blnWhereFlag = True  'カラー

                    If gudt項目Data(C_カラー).mintToTxtFlag = 1 Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If


                End If
            End If
            If gudt項目Data(C_サイズ).mintFlag = 1 Then 'サイズ
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then

                Else

                    .gPara基本(28).blnWhereFlag = True  'サイズ
                    If gudt項目Data(C_サイズ).mintToTxtFlag = 1 Then

                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)


                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If

                End If
            End If

            If gudt項目Data(C_季節).mintFlag <> 0 Then '季節

                If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then '季節

                    '自由選択
                    sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then

                    Else

                        .gPara基本(29).blnWhereFlag = True  '　季節

                        If gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If

        End With


    End Sub

    ''' <summary>
    ''' Packs the ticked entries of the store selection form into a code list. ReDim to -1 makes the
    ''' list zero-length, then each ticked entry appends its code and updates the count. With
    ''' entries 0 and 2 of three ticked, the list holds those two codes and mintTENPO_Free_MAX is 2.
    ''' With nothing ticked, the filter is still on, with an empty list.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Max = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細
            j = -1
            .gPara基本(3).blnWhereFlag = True  '　店舗From～To         

            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For i = 0 To Max - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                    j = j + 1
                    .mintTENPO_Free_MAX = j + 1
                    ReDim Preserve .mudtTENPO_SET(j)
                    .mudtTENPO_SET(j) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd

                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same packing for the department selection, into mudtBUMON_SET, with mintBUMON_Free_MAX as
    ''' its count.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Max = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            j = -1
            .gPara基本(6).blnWhereFlag = True  '　部門From～To         

            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For i = 0 To Max - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).blnBSEL = True Then
                    j = j + 1
                    .mintBUMON_Free_MAX = j + 1
                    ReDim Preserve .mudtBUMON_SET(j)
                    .mudtBUMON_SET(j) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).intCd
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Same packing for the supplier selection, into mudtSIIRE_SET, with mintSIIRE_Free_MAX as its
    ''' count.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Max = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            j = -1
            .gPara基本(7).blnWhereFlag = True  '　仕入先From～To         

            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For i = 0 To Max - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintSIIRE_Free_MAX = j + 1
                    ReDim Preserve .mudtSIIRE_SET(j)
                    .mudtSIIRE_SET(j) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).intCd
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Same packing for the maker selection, into mudtMAKER_SET, with mintMAKER_Free_MAX as its
    ''' count.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Max = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max


        With gFrm集計明細
            j = -1
            .gPara基本(8).blnWhereFlag = True  '　メーカーFrom～To         

            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For i = 0 To Max - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintMAKER_Free_MAX = j + 1
                    ReDim Preserve .mudtMAKER_SET(j)
                    .mudtMAKER_SET(j) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).intCd
                End If
            Next
        End With


    End Sub

    ''' <summary>
    ''' Same packing for the season selection, into mudtKISETU_SET, with mintKISETU_Free_MAX as its
    ''' count.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Max = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            j = -1
            .gPara基本(29).blnWhereFlag = True  '　季節From～To         

            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For i = 0 To Max - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).blnSEL = True Then
                    j = j + 1
                    .mintKISETU_Free_MAX = j + 1
                    ReDim Preserve .mudtKISETU_SET(j)
                    .mudtKISETU_SET(j) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).intCd
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Picks the PDF file through the same file-dialog fields of gobjCommDB as the CSV export. The
    ''' folder is always gstrIniPDF_PATH and the name is the title, "_", the program ID and .PDF.
    ''' Each status shows its own message, and the status is returned so gFrmプリント範囲_Out goes on only
    ''' for 0.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer

        Dim intStatus_Dat As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        intStatus_Dat = gobjCommDB.mintCSV_Write_Status

        Select Case intStatus_Dat
            Case 0 'ファイル選択指定あり
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1 'ファイル選択指定なし
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2 '失敗
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

        End Select

        subPDFFile_Out = intStatus_Dat

    End Function

    ''' <summary>
    ''' Builds the report data in six passes through the summary form. Each pass is a modal
    ''' ShowDialog whose result is folded into gdtbMain: prior-year day, week and month (types 4, 5,
    ''' 6), then this year's day, week and month (1, 2, 3). The progress bar runs from 1 to 9.
    ''' Returns False, after message 15, when all six passes return no rows.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean

        Dim blnStatus_Dat As Boolean = True

        Dim strSort As String = "TENPO , CLASS "
        Dim dtView As DataView
        Dim dtb As DataTable
        Dim rowview As DataRowView
        Dim D_WorkDt As DateTime
        Dim W_WorkDt As DateTime

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 9
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            With gobjCommDB
                If .FncGET_MSG(37, 37) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' The two checkboxes decide where subRowData_Syori puts amounts: per store, into the
            ' 99999 total row, or both. Both tables are emptied so each run starts from zero.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked

            gdtbMain.Clear()
            gdtbTenpoTotal.Clear()


            ' When the title item's Flag is 1 or 2, gobjClass.FncClass_DataTable_Get receives
            ' gdtbMain first. It gets the store range (From and To in all-store mode, From twice
            ' otherwise) and a class range of 0 to 9999 for Flag 1 or the class boxes for Flag 2.
            If gudt項目Data(0).mintFlag = 1 Then 'クラス
                gobjClass.mintKaisya = gintIni会社

                If gintIni処理店舗 = 99999 Then

                    gobjClass.FncClass_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗To.Text), 0, 9999)
                Else

                    gobjClass.FncClass_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗From.Text), 0, 9999)
                End If


            End If

            If gudt項目Data(0).mintFlag = 2 Then 'クラス
                gobjClass.mintKaisya = gintIni会社
                If gintIni処理店舗 = 99999 Then

                    gobjClass.FncClass_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗To.Text), CInt(.txtクラスFrom.Text), CInt(.txtクラスTo.Text))
                Else
                    gobjClass.FncClass_DataTable_Get(gdtbMain, gblnItemTenpo, gblnAllTenpo, CInt(.txt店舗From.Text), CInt(.txt店舗From.Text), CInt(.txtクラスFrom.Text), CInt(.txtクラスTo.Text))
                End If
            End If

            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Both ends of the first date range are the 日付From date one year back, so the date
            ' manager derives the prior-year day, week and month ranges from it.
            D_WorkDt = CDate(.txt日付From.Text)
            D_WorkDt = D_WorkDt.AddYears(-1)
            W_WorkDt = CDate(.txt日付From.Text)
            W_WorkDt = W_WorkDt.AddYears(-1)


            ' The dates go in as eight-digit yyyyMMdd numbers, whatever the short-date format.
            gobj日付管理.mintStartDate = CInt(Format(D_WorkDt, "yyyyMMdd"))
            gobj日付管理.mintEndDate = CInt(Format(W_WorkDt, "yyyyMMdd"))

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            mdecRec_Cnt = 0

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()

            With gFrm集計明細
                ' The date range must be set after sub集計明細_共通項目作成, because its subPara_new call
                ' resets the parameters.
                .gPara基本(1).lngFrom = gobj日付管理.mintStartDate
                .gPara基本(1).lngTo = gobj日付管理.mintEndDate

                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            subdtbData_To_dtbMain_Syori(4)


            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付

                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            subdtbData_To_dtbMain_Syori(5)


            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)
            sub集計明細_共通項目作成()

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付


                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            subdtbData_To_dtbMain_Syori(6)


            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' For the last three passes the manager is recomputed from the entered date itself;
            ' the day pass uses that date directly as both ends.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))

            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()

            With gFrm集計明細
                .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))


                .gudtOutTable_1.Clear()
                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            subdtbData_To_dtbMain_Syori(1)


            .CntFP.mcntFPintPbar(1) = 6
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付


                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With

            subdtbData_To_dtbMain_Syori(2)


            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)

            sub集計明細_共通項目作成()

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付


                .ShowDialog()

                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

            End With
            subdtbData_To_dtbMain_Syori(3)

            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)


            ' gdtbMain is rebuilt in store, class order. Rows of a sorted view are imported into
            ' an empty clone with the same columns and key, and the global then points at the
            ' clone. The report and CSV read rows in that order.
            dtView = gdtbMain.DefaultView
            dtb = gdtbMain.Clone()
            dtView.Sort = strSort
            For Each rowview In dtView
                dtb.ImportRow(rowview.Row)
            Next
            gdtbMain.Clear()
            gdtbMain = dtb

            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' When none of the six passes returned rows, message 15 appears in a box, focus goes
            ' back to the first enabled entry box and the progress bar is reset.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                If .txt店舗From.Enabled Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
                blnStatus_Dat = False
            End If

        End With

        Fncデータ取得実行 = blnStatus_Dat

    End Function

    ''' <summary>
    ''' Layout of the definition file: each public String field becomes one XML element holding a
    ''' comma-separated record whose position 0 is a placeholder. XmlSerializer matches elements by
    ''' field name, so a renamed field reads back as Nothing. Its parser then fails on the missing
    ''' positions and closes the form.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String

        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String

        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String

        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String

    End Structure

End Class
