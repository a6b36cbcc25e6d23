' Holds the program-wide state for MT2201 in one module: ini setting slots, function-key and
' item-number constants, shared DataTables, and form and helper objects that are all created once
' when the module is first used. Forms and routines share data by reading and writing these public
' fields directly, so a value set in one place is seen everywhere until it is overwritten. The two
' name-lookup functions at the end read the store and class tables held on gFrmプリント範囲, not the
' module's own tables of the same names. Those tables must be filled and given a primary key
' before either lookup is called.
Option Strict Off
Option Explicit On

Module ModMT2201_Main

    ''' <summary>
    ''' Thirty string slots for report header text. gudt帳票ヘッダー項目Data(4) holds five of these, indexed
    ''' 0 to 4, and the C_ヘッダー constants name only slots 1 to 4.
    ''' </summary>
    Structure 帳票ヘッダー項目
        Dim mstrHeaderNm1 As String '1
        Dim mstrHeaderNm2 As String '2
        Dim mstrHeaderNm3 As String '3
        Dim mstrHeaderNm4 As String '4
        Dim mstrHeaderNm5 As String '5
        Dim mstrHeaderNm6 As String '6
        Dim mstrHeaderNm7 As String '7
        Dim mstrHeaderNm8 As String '8
        Dim mstrHeaderNm9 As String '9
        Dim mstrHeaderNm10 As String '10
        Dim mstrHeaderNm11 As String '11
        Dim mstrHeaderNm12 As String '12
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String 'A　GROUP　KEY
        Dim mstrHeaderNm21 As String 'B　GROUP　KEY

        Dim mstrHeaderNm22 As String 'ページ№
        Dim mstrHeaderNm23 As String '計NAME
        Dim mstrHeaderNm24 As String '計NAME
        Dim mstrHeaderNm25 As String '計NAME
        Dim mstrHeaderNm26 As String '計NAME
        Dim mstrHeaderNm27 As String '計NAME
        Dim mstrHeaderNm28 As String '計NAME
        Dim mstrHeaderNm29 As String '計NAME
        Dim mstrHeaderNm30 As String '計NAME

    End Structure
    ''' <summary>
    ''' Pairs two integer codes with two decimal totals. gItemData is the single shared instance.
    ''' </summary>
    Structure UriData
        Dim intTenpo As Integer
        Dim intClass As Integer
        Dim decKosu As Decimal
        Dim decUrkei As Decimal
    End Structure

    '変数定義　終了

    Public gstrName As String = "NNS_MATE"

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String

    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long

    Public gintInt複数起動 As Integer
    ''' <summary>
    ''' gstrVER starts empty, so anything that shows it prints nothing until it is assigned.
    ''' </summary>
    Public gstrVER As String = ""
    Public gstrPGMID As String = "MT2201"


    ''ini parameter
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    ''' <summary>
    ''' From and to bounds are kept as strings, so codes and dates can share one shape.
    ''' </summary>
    Public Structure FromToData
        Dim strName As String
        Dim strFrom As String
        Dim strTo As String
        Dim intToFlag As Integer
    End Structure

    ''実行Function
    Public Const C_F終了 As Integer = 1
    ''' <summary>
    ''' Function-key codes are not contiguous (1, 3, 5, 6, 7, 8, 12, 13, 17), so handlers must
    ''' compare against these constants rather than rely on order or position.
    ''' </summary>
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    ''' <summary>
    ''' Item numbers 1 to 23 fit the slots of gudt項目Data(23), which has indices 0 to 23, leaving
    ''' slot 0 unnamed. C_担当者変更 = 91 lies outside that range and cannot index that array.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' Each From constant is 2 × item − 1, and the matching To constant is 2 × item. For example,
    ''' C_商品 = 9 gives C_商品F = 17 and C_商品T = 18, and C_年月日４ = 23 gives 45 and 46.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    ''' <summary>
    ''' To constants are always one more than the matching From constant, so 2 and 1 for store and
    ''' 46 and 45 for the last date item.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    ''' <summary>
    ''' These 1-based numbers match slots 1 and 2 of gudtチェックボックス項目Data(2), and the radio numbers
    ''' below match slots 1 to 3 of gudtラジオボックス項目Data(3).
    ''' </summary>
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    Public gintPrintType As Integer

    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean

    Public gItemData As UriData

    Public gstrTENPO As String
    Public gstrKISETU As String

    Public GstrSSDate As String
    Public gHeaderTitle As String

    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String

    Public gHandle As IntPtr
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer
    Public gintRbnFlag5 As Integer
    Public gintRbnFlag6 As Integer
    Public gintRbnFlag7 As Integer
    Public gintRbnFlag8 As Integer

    Public gintChkFlag1 As Integer
    Public gintChkFlag2 As Integer
    Public gintChkFlag3 As Integer
    Public gintChkFlag4 As Integer
    Public gintChkFlag5 As Integer
    Public gintChkFlag6 As Integer
    Public gintChkFlag7 As Integer
    Public gintChkFlag8 As Integer

    Public gintTotalPage As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    ''' <summary>
    ''' This connection object is created without a connection string. One must be assigned and the
    ''' connection opened before any query runs on it.
    ''' </summary>
    Public mcnnMate As New OracleClient.OracleConnection

    Public mblnFromTo As Boolean
    ''' <summary>
    ''' Every object here is built when the module is first touched and is then shared for the life
    ''' of the program, so state left in one by a caller is seen by the next caller.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjClass As New clsCLASS.mclsCLASS
    Public gobjEigyo As New clsEIGYO.mclsEIGYO

    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' Forms are created once and reused. gFrmプリント範囲 also owns the gdtbTenpo and gdtbClass tables
    ''' that the lookup functions search.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    ''' <summary>
    ''' Foreground colours for the four output modes. The background set below uses lighter tints of
    ''' the same hues, for example 40,255,40 against 190,255,190.
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)

    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

    ''First
    Public gdtbMain As New DataTable
    Public gdtbBumon_Sub As New DataTable
    Public gdtbTenpoTotal As New DataTable

    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    'FromTo
    Public gdtbTenpo As New DataTable
    Public gdtbDbnri As New DataTable
    Public gdtbBunri As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable

    '集計明細
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目
    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目
    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目

    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    'HED
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    ''' <summary>
    ''' The arrays hold 6 command entries, 5 headers, 3 checkbox entries, 4 radio entries and 24
    ''' item entries, each with index 0 included.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(23) As Frmプリント範囲.mFrmプリント範囲.項目

    ''' <summary>
    ''' A second instance of the same type as gobj日付管理. The two objects hold separate state.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    '集計用
    Public gintZone_Count(16) As Integer
    Public gblnZone_Flag(16) As Boolean
    Public gdecUkeiS(6) As Decimal
    Public gdecSoriS(6) As Decimal

    ''' <summary>
    ''' Running totals kept at module level retain their values between runs unless they are cleared
    ''' first.
    ''' </summary>
    Public gdecTS_Kosu As Decimal
    Public gdecTS_Dkei As Decimal
    Public gdecTS_Ukei As Decimal

    Public gdecTU_Kosu As Decimal
    Public gdecTU_Dkei As Decimal
    Public gdecTU_URkei As Decimal

    Public gdecTZ_Kosu As Decimal
    Public gdecTZ_Dkei As Decimal
    Public gdecTZ_Ukei As Decimal

    Public gdecTA_kin As Decimal
    Public gdecTA_ritu As Decimal

    Public gstrNameT As String
    Public gstrNameY As String

    Public gintRank_A As Integer
    Public gintRank_B As Integer
    Public gdecUkeiT As Decimal
    Public gdecSoriT As Decimal

    Public gint処理タイプ As Integer

    ''' <summary>
    ''' Returns the store name for a code by a primary-key search, or an empty string when no row
    ''' matches. For example, code 5 with no row keyed 5 returns "".
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String


        Dim objObject(0) As Object
        Dim drwFind As DataRow

        gFnc店舗名称取得 = ""

        ReDim objObject(0)

        objObject(0) = intCd

        ' Rows.Find matches the one-element array against the table's primary key and throws if no
        ' primary key is set, so the table must be keyed on a single column before this call.
        drwFind = gFrmプリント範囲.gdtbTenpo.Rows.Find(objObject)
        ' The empty Then branch leaves the empty-string default from above as the result.
        If drwFind Is Nothing Then
        Else
            ' A store without a name (NM is DBNull) gives "".
            gFnc店舗名称取得 = drwFind.Item("NM").ToString
        End If

    End Function

    ''' <summary>
    ''' Works the same way as the store lookup, but searches the class table on gFrmプリント範囲 and
    ''' returns "" when the code is not found.
    ''' </summary>
    Public Function gFncクラス名称取得(ByVal intCd As Integer) As String


        Dim objObject(0) As Object
        Dim drwFind As DataRow

        gFncクラス名称取得 = ""

        ReDim objObject(0)

        objObject(0) = intCd

        ' This search also needs the class table to have a single-column primary key, or Find
        ' throws instead of returning Nothing.
        drwFind = gFrmプリント範囲.gdtbClass.Rows.Find(objObject)
        If drwFind Is Nothing Then
        Else
            ' A class without a name gives "" too.
            gFncクラス名称取得 = drwFind.Item("NM").ToString
        End If

    End Function

End Module
