' Holds the program-wide state for the OKM0309 report. This includes start-up settings, shared
' database and lookup objects, the print-range form, report options, colours, and the
' function-key, search-item and field-number constants. The name lookups search DataTables kept on
' gFrmプリント範囲 or in this module by primary key and return "" when the code is not found. The
' product and customer lookups instead cache their results in gdtbSyohn_Sub and gdtbKyaku_Sub and
' call gobjSname only on a cache miss. Every table these lookups search needs its primary key set
' first, because DataRowCollection.Find searches only by primary key.
Option Explicit On
Imports System.Drawing.Printing


Module ModOKM0309_Main
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""
    ''' <summary>
    ''' Program ID string for the report. mFrmRptPrint keeps its own separate mstrPGMID for its log
    ''' lines.
    ''' </summary>
    Public gstrPGMID As String = "OKM0309"
    ''' <summary>
    ''' The connection object is created here unopened, and no code in this module opens or
    ''' configures it.
    ''' </summary>
    Public mcnnMate As New OracleClient.OracleConnection
    Public gobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' Shared by the product and customer lookups below, which set mintKaisya on it before each
    ''' fetch.
    ''' </summary>
    Public gobjSname As New clsSNAME.mclsSNAME
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理

    'マスタ参照フォーム
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    ''' <summary>
    ''' Created once when the module initialises. Its gdtbTenpo, gdtbBunri, gdtbBumon and gdtbTanto
    ''' tables back the name lookups, and its CntFP panel shows the messages from SubMSG_Display_1.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲


    ''' <summary>
    ''' The gIni fields hold start-up settings. Within this module they are only declared and are
    ''' never assigned.
    ''' </summary>
    Public gintIni会社 As Integer                       '■初期設定項目取得
    Public gintIni店舗 As Integer                       '■初期設定項目取得
    Public gstrIni名称 As String                        '■初期設定項目取得
    Public gintIni端末 As Integer                       '■初期設定項目取得
    Public gstrIni端末名称 As String                    '■初期設定項目取得
    Public glngIni担当者 As Long                        '■初期設定項目取得
    Public gintInt複数起動 As Integer                   '■初期設定項目取得
    Public gstrIniオラクル As String                    '■初期設定項目取得
    Public gstrIniCSV_READ_PATH As String               '■初期設定項目取得
    Public gstrIniCSV_READ_PATHLast As String           '■初期設定項目取得
    Public gintIniCSV_READ_Last As Integer              '■初期設定項目取得
    Public gstrIniCSV_WRITE_PATH As String              '■初期設定項目取得
    Public gstrIniCSV_WRITE_PATHLast As String          '■初期設定項目取得
    Public gintIniCSV_WRITE_Last As Integer             '■初期設定項目取得
    Public gstrIniEXCEL_PATH As String                  '■初期設定項目取得
    Public gstrIniPDF_PATH As String                    '■初期設定項目取得
    Public gstrIniLOG_PATH As String                    '■初期設定項目取得
    Public gstrIniLOG As String                         '■初期設定項目取得
    Public gintIni端末Level As Integer                  '■初期設定項目取得
    Public gintIni担当Level As Integer                  '■初期設定項目取得
    Public gintIniメンテMode As Integer                 '■初期設定項目取得
    Public gblnIni実行chk As Boolean                    '■初期設定項目取得
    Public gintIniSuperPassWord As Integer              '■初期設定項目取得
    Public gintIniPrintNo As Integer                    '■初期設定項目取得
    Public gintIni検索 As Integer            '■初期設定項目取得
    Public gintIni処理店舗 As Integer            '■初期設定項目取得
    ''' <summary>
    ''' mFrmRptPrint's immediate-print path overwrites this shared value whenever gstrPrinterNm is
    ''' not blank, so the new printer stays in effect for later prints in the same run.
    ''' </summary>
    Public gstrIniプリンター As String                  '■初期設定項目取得
    Public gintIni週開始曜日 As Integer                 '■初期設定項目取得
    Public gintIniTotalPage As Integer                  '■初期設定項目取得
    Public gintIni下代表示 As Integer                   '■初期設定項目取得

    Public gstrAPL_PATH As String

    Public gintSTART_Date As Integer        '開始日時
    Public gintSTART_Time As Integer        '開始時間

    Public gint期首 As Integer             '期首取得
    Public gint締日 As Integer             '締日取得


    ''' <summary>
    ''' Date range bounds kept as plain Integers rather than Date values.
    ''' </summary>
    Public gintS_Date As Integer            '日付Ｆｒｏｍ
    Public gintE_Date As Integer            '日付Ｔｏ

    ''' <summary>
    ''' gintPrintType selects what mFrmRptPrint does on load: 1 previews, 2 prints at once, 3 writes
    ''' a PDF, and any other value does nothing.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbSub As New DataTable
    Public gintPrintType As Integer
    ''' <summary>
    ''' Used in log lines after all half-width and full-width spaces are stripped, so a title such
    ''' as "売上 一覧" is logged as "売上一覧".
    ''' </summary>
    Public gHeaderTitle As String

    Public gintRbnFlag As Integer

    ''' <summary>
    ''' Pairs a start and an end date as Integers.
    ''' </summary>
    Public Structure UriDate
        Dim intSDATE As Integer
        Dim intEDATE As Integer
    End Structure

    ''' <summary>
    ''' VB arrays are sized by their upper bound, so (5) gives six elements, numbered 0 to 5.
    ''' </summary>
    Public gintYearDate(5) As UriDate
    ''' <summary>
    ''' All radio-button selectors start at 0 and all check-box flags start at False until the
    ''' options form changes them.
    ''' </summary>
    Public gintRbn1_Type As Integer = 0         '分類ラジオボタン
    Public gintRbn2_Type As Integer = 0         '分析委託ラジオボタン
    Public gintRbn3_Type As Integer = 0         '在庫ラジオボタン
    Public gblnChk1_Flag1 As Boolean = False    '0埋め表示チェックボックス
    Public gblnChk1_Flag2 As Boolean = False    'GMS区分変換チェックボックス
    Public gblnChk1_Flag3 As Boolean = False
    Public gblnChk1_Flag4 As Boolean = False
    Public gblnChk1_Flag5 As Boolean = False
    Public gblnChk1_Flag6 As Boolean = False
    Public gblnChk1_Flag7 As Boolean = False
    Public gblnChk1_Flag8 As Boolean = False
    Public gblnChk2_Flag1 As Boolean = False
    Public gblnChk2_Flag2 As Boolean = False
    Public gblnChk2_Flag3 As Boolean = False
    Public gblnChk2_Flag4 As Boolean = False
    Public gblnChk2_Flag5 As Boolean = False
    Public gblnChk2_Flag6 As Boolean = False
    Public gblnChk2_Flag7 As Boolean = False
    Public gblnChk2_Flag8 As Boolean = False
    ''' <summary>
    ''' When not blank, this name replaces gstrIniプリンター for immediate printing.
    ''' </summary>
    Public gstrPrinterNm As String
    Public gHandle As IntPtr
    Public mblnFromTo As Boolean

    ''' <summary>
    ''' 前景色ファンクションキー表示
    ''' </summary>
    ''' <remarks></remarks>
    Public gcolF表示 As Color = Color.Black                         'ファンクションキー表示
    Public gcolF即印字 As Color = Color.Black                         'ファンクションキー表示
    Public gcolFＰＤＦ As Color = Color.Black                         'ファンクションキー表示
    Public gcolFＣＳＶ As Color = Color.Black                         'ファンクションキー表示
    ''' <summary>
    ''' 背景ファンクションキー表示
    ''' </summary>
    ''' <remarks></remarks>
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

    Public gdtbSyohn_Sub As New DataTable
    ''' <summary>
    ''' Two separate function-key panels of different control types, both created at module load.
    ''' </summary>
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    Public gcntFP1 As New cntFkeyPanel86.cntFkeyPanel86


    ''' <summary>
    ''' ファンクションキー定数
    ''' </summary>
    ''' <remarks></remarks>

    Public Const C_F終了 As Integer = 1                         'F1
    Public Const C_F中止 As Integer = 3                         'F3
    Public Const C_F印刷 As Integer = 5                         'F5
    Public Const C_F即印刷 As Integer = 6                      'F6
    Public Const C_FＰＤＦ As Integer = 7                      'F7
    Public Const C_FＣＳＶ As Integer = 8                      'F8
    Public Const C_F再分析 As Integer = 9                      'F9
    Public Const C_F実行 As Integer = 12                        'F12
    Public Const C_F担当 As Integer = 13                        'F13
    Public Const C_F設定 As Integer = 17                        'F17
    ''' <summary>
    ''' 検索項目定数
    ''' </summary>
    ''' <remarks></remarks>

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
    Public Const C_年月日５ As Integer = 24     '売上対象
    Public Const C_カラー名称 As Integer = 25     '売上対象
    Public Const C_サイズ名称 As Integer = 26     '売上対象
    Public Const C_店舗１ As Integer = 27     '売上
    Public Const c_テンダー As Integer = 28     '売上
    ''' <summary>
    ''' フィールド定数　コード
    ''' </summary>
    ''' <remarks></remarks>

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
    ''' These last four are Private, so they can be used only inside this module, unlike the Public
    ''' ones above.
    ''' </summary>
    Private Const C_年月日５F As Integer = 47   '売上対象
    Private Const C_カラー名称F As Integer = 49   '売上対象
    Private Const C_サイズ名称F As Integer = 51   '売上対象
    Private Const C_店舗１F As Integer = 53   '売上対象

    ''' <summary>
    ''' フィールド定数　名称
    ''' </summary>
    ''' <remarks></remarks>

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
    Private Const C_年月日５T As Integer = 48   '売上対象
    Private Const C_カラー名称T As Integer = 50   '売上対象
    Private Const C_サイズ名称T As Integer = 52   '売上対象
    Private Const C_店舗１T As Integer = 54   '売上対象

    ''' <summary>
    ''' チェックボックス定数
    ''' </summary>
    ''' <remarks></remarks>

    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    ''' <summary>
    ''' ラジオボタン定数
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1


    ''' <summary>
    ''' コマンドボタン設定データ
    ''' </summary>
    ''' <remarks></remarks>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    '-------------------------------------------------------------------------------
    ' 構造体宣言
    '-------------------------------------------------------------------------------

    ''' <summary>
    '''帳票タイトル構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure 帳票ヘッダー項目
        Dim mstrHeaderNm1 As String        '納品日付
        Dim mstrHeaderNm2 As String        '出荷日付
        Dim mstrHeaderNm3 As String        '配送時刻
        Dim mstrHeaderNm4 As String        '顧客
        Dim mstrHeaderNm5 As String        '送り先
        Dim mstrHeaderNm6 As String        '商品
        Dim mstrHeaderNm7 As String        '数量
        Dim mstrHeaderNm8 As String        '伝票
        Dim mstrHeaderNm9 As String        '標準数単位コード
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure


    ''' <summary>
    ''' Five header sets (0 to 4) of the structure above.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    ''' <summary>
    ''' チェックボックス設定データ
    ''' </summary>
    ''' <remarks></remarks>
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(28) As Frmプリント範囲.mFrmプリント範囲.項目

    ''' <summary>
    ''' A separate instance of cls共通.mCls日付管理, created independently of gobj日付管理.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' gdtbSNAME is searched with a two-part key, so its primary key must be two columns, in the
    ''' same order as the main and sub codes. gdtbKyaku_Sub is searched by a single trimmed CD
    ''' string.
    ''' </summary>
    Public gdtbSNAME As New DataTable
    Public gdtbKyaku_Sub As New DataTable
    ''' <summary>
    ''' Returns the NM column of the shop row whose key matches intCd. The empty Then branch leaves
    ''' the preset "" when nothing matches, so a missing code gives an empty name rather than an
    ''' error.
    ''' </summary>
    Public Function gFncTenpo_NM_Get(ByVal intCd As Integer) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFncTenpo_NM_Get = ""

        strKey(0) = intCd
        drwView = gFrmプリント範囲.gdtbTenpo.Rows.Find(strKey)
        If drwView Is Nothing Then
        Else
            gFncTenpo_NM_Get = drwView.Item("NM")
        End If
    End Function
    ''' <summary>
    ''' Uses the same lookup pattern as gFncTenpo_NM_Get, but against the print-range form's
    ''' gdtbBunri.
    ''' </summary>
    Public Function gFncBunri_NM_Get(ByVal intCd As Integer) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFncBunri_NM_Get = ""

        strKey(0) = intCd
        drwView = gFrmプリント範囲.gdtbBunri.Rows.Find(strKey)
        If drwView Is Nothing Then
        Else
            gFncBunri_NM_Get = drwView.Item("NM")
        End If
    End Function
    ''' <summary>
    ''' Uses the same lookup pattern against gdtbBumon, returning "" on a miss.
    ''' </summary>
    Public Function gFncBumon_NM_Get(ByVal intCd As Integer) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFncBumon_NM_Get = ""

        strKey(0) = intCd
        drwView = gFrmプリント範囲.gdtbBumon.Rows.Find(strKey)
        If drwView Is Nothing Then
        Else
            gFncBumon_NM_Get = drwView.Item("NM")
        End If
    End Function
    ''' <summary>
    ''' Uses the same lookup pattern against gdtbTanto, with a Long code as the single key value.
    ''' </summary>
    Public Function gFncTanto_NM_Get(ByVal lngCd As Long) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFncTanto_NM_Get = ""

        strKey(0) = lngCd
        drwView = gFrmプリント範囲.gdtbTanto.Rows.Find(strKey)
        If drwView Is Nothing Then
        Else
            gFncTanto_NM_Get = drwView.Item("NM")
        End If
    End Function
    ''' <summary>
    ''' The key array lists intMain first and lngSub second. Find matches these positionally against
    ''' the primary key columns, so swapping them would look up the wrong row or none.
    ''' </summary>
    Public Function gFncSname_NM_Get(ByVal intMain As Integer, ByVal lngSub As Long) As String
        Dim drwView As DataRow
        Dim strKey(1) As Object

        gFncSname_NM_Get = ""

        strKey(0) = intMain
        strKey(1) = lngSub
        drwView = gdtbSNAME.Rows.Find(strKey)
        If drwView Is Nothing Then
        Else
            gFncSname_NM_Get = drwView.Item("NM")
        End If
    End Function
    ''' <summary>
    ''' The cache gdtbSyohn_Sub is searched by the product code alone. A first call for a code
    ''' builds and stores a row, and any later call for that code returns the cached NM without
    ''' calling gobjSname.
    ''' </summary>
    Public Function gFnc商品情報取得(ByVal intTenpo As Integer, ByVal lngCd As Long) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFnc商品情報取得 = ""

        strKey(0) = lngCd
        drwView = gdtbSyohn_Sub.Rows.Find(strKey)
        If drwView Is Nothing Then
            drwView = gdtbSyohn_Sub.NewRow

            With gobjSname
                drwView.Item("CD") = lngCd
                ' gobjSname is shared module-wide, so the company number is set again before every
                ' fetch.
                gobjSname.mintKaisya = gintIni会社
                ' If the fetch fails, the row is still added with only CD set, so later calls hit
                ' the cache and never retry. NM then holds the column default.
                If gobjSname.FncSyohn_Get1(0, lngCd) Then
                    drwView.Item("NM") = gobjSname.mstrNM
                    drwView.Item("FLOOR") = gobjSname.mintFLOOR
                    drwView.Item("IRISUU") = gobjSname.mintIRISUU
                End If
            End With
            gdtbSyohn_Sub.Rows.Add(drwView)
        End If
        ' Reads NM from whichever row was found or just added, so the first and later calls for a
        ' code return the same value.
        gFnc商品情報取得 = drwView.Item("NM")
    End Function
    ''' <summary>
    ''' 顧客名称取得
    ''' </summary>
    ''' <param name="strCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gFnc顧客名称取得(ByVal strCd As String) As String
        Dim drwView As DataRow
        Dim strKey(0) As Object

        gFnc顧客名称取得 = ""

        strKey(0) = strCd.Trim
        drwView = gdtbKyaku_Sub.Rows.Find(strKey)
        If drwView Is Nothing Then
            drwView = gdtbKyaku_Sub.NewRow
            gobjSname.mintKaisya = gintIni会社
            drwView.Item("CD") = strCd.Trim
            drwView.Item("NM") = gobjSname.FncKYAKU_NM_Get(strCd.Trim)
            gdtbKyaku_Sub.Rows.Add(drwView)
        End If
        gFnc顧客名称取得 = drwView.Item("NM")
    End Function


    ''' <summary>
    ''' Only when FncGET_MSG succeeds is the panel's text replaced with mstrMsg_1. In every case the
    ''' panel is then redrawn through cntsubFP_Disp(5) and Refresh, so on failure it shows its
    ''' previous message again.
    ''' </summary>
    Public Sub SubMSG_Display_1(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer)
        With gobjCommDB
            If .FncGET_MSG(intMsg1, intMsg2) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()
    End Sub
End Module
