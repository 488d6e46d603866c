' Runs a report screen that lists order-balance detail lines (JUTZM rows with a nonzero 売上残) for
' one store and the period derived from an entered year-month, and sends them to preview, direct
' print, PDF or CSV. Load starts the common class, opens or adopts the database connection, copies
' the ini settings into globals, builds the screen definitions from built-in default records and
' reads the SYSTM period settings. Shown then subscribes to the events of the shared gFrmプリント範囲
' form, shares the definition arrays with it, creates the DataTable columns and runs that form as
' a modal dialog, closing this host when it returns. Each output key arrives in gFrmプリント範囲_Out,
' which checks for input errors, fetches and sorts the rows into gdtbMain through Fncデーター取得, and
' then opens mFrmRptPrint with gintPrintType set or writes the CSV file. The connection must be
' open before any query, and the columns must exist before any fetch.
Imports System.Xml
Imports System.Xml.Serialization

Imports NnsTextBox.NnsTextBox

Imports System.Data.OracleClient                             'データベース関連のクラス

Public Class mFrmOKM0309
    ''' <summary>
    ''' True only when Load opened the connection through gobjCommDB itself. FormClosed closes the
    ''' connection only in that case, so a connection that was already open is left open.
    ''' </summary>
    Private mblnDBOpen As Boolean                           'DB Open フラグ
    'XMLデータ
    Dim mstr画面定義_File As String = "\INI\OKM0309_売上履歴問合せ.xml"
    Dim mstrXml画面定義_File As String

    ' Define the encoding to be used.
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Holds one comma-separated definition record per screen element. subXML_NoFile fills it,
    ''' subXml_to_項目Data splits each record into the global item, check-box, radio and header
    ''' arrays, and Shown reads Xmlプリンター from it.
    ''' </summary>
    Public mXml画面定義 As XmlData
    Dim serializer As New XmlSerializer(GetType(XmlData))

    'DataRecord
    Private mdecRec_Cnt As Decimal = 0                           'データレコード数
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0


    Private mTxtBox As NnsTextBox.NnsTextBox                            'テキストボックス

    Private mintTag As Integer
    ''' <summary>
    ''' Command-line text captured in Load before the definitions are converted; subXml_to_項目Data
    ''' splits it on commas into gudtCommandData.
    ''' </summary>
    Private mstrCommand As String
    ''' <summary>
    ''' Focus code of the last Got event, starting at 0; gFrmプリント範囲_Got ignores a repeat of the same
    ''' code.
    ''' </summary>
    Private mintBakGot_e As Integer

    Private mblnBumonFree_Get As Boolean                    '部門マスタメンテフラグ
    Private mblnMakerFree_Get As Boolean                    'メーカーマスタメンテフラグ
    Private mblnkisetFree_Get As Boolean                    '季節マスタメンテフラグ
    ''' <summary>
    ''' Set once the supplier free-selection list has been built for focus code 103, so the list is
    ''' built at most once for this form.
    ''' </summary>
    Private mblnSiireFree_Get As Boolean                    '仕入先マスタメンテフラグ

    ''' <summary>
    ''' One command object shared by both query helpers. Each call overwrites its CommandText and
    ''' Connection, so the reader from one query must be finished before the next helper call
    ''' replaces it.
    ''' </summary>
    Private mcmdMate As New OracleClient.OracleCommand      'SQL用 SELECT UPDATE DELETE INSERT
    ''' <summary>
    ''' Holds only the most recent reader. fncSQL_Read_Exec leaves it open for the caller, while
    ''' FncSQL_Read_DataTable_Exec closes it itself.
    ''' </summary>
    Private drdMate As OracleClient.OracleDataReader        'DataReader

    ''' <summary>
    ''' Entry point: Application.Run shows this form and keeps the message loop alive until Shown
    ''' closes the form after the print-range dialog ends.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New mFrmOKM0309)
    End Sub

    ''' <summary>
    ''' Writes the operator code, the level and the last CSV folder back into the shared ini object
    ''' before psb共通終了 runs, then closes the connection only if this form opened it, and then
    ''' releases the shared objects. For example, operator 42 is stored as "00042" and level 3 as
    ''' "3".
    ''' </summary>
    Private Sub mFrmOKM0309_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")                       '担当者コード
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")                     '担当レベル
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast                '***** #1 画面定義書の場所 CSV WRITE_PATH LAST
        gobjCommDB.psb共通終了()
        If mblnDBOpen = True Then
            '共通クラス DB Close
            gobjCommDB.mcnnMate.Close()
        End If
        gobjCommDB = Nothing
        gobjSname = Nothing
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    Private Sub mFrmOKM0309_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProductVersion is read from the assembly's version attributes; Shown puts the resulting
        ' text into header slot 2.
        gstrVER = "Ver " & Me.ProductVersion                        'アセンブリのバージョン
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath        '実行ファイルパス
        ' The startup folder is handed to the common class before its start routine runs.
        gobjCommDB.mstrPATH = gstrAPL_PATH                           'DB CSV 画面定義書 読込

        ' A False result from the common start ends the program at once with End, so nothing below
        ' runs without the common class ready.
        If gobjCommDB.pfc共通開始(Nothing) = False Then                                         '共通クラス 共通開始
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        '起動時にコネクトオープン
        If mcnnMate.State = ConnectionState.Closed Then
            '共通クラス DB Open
            If gobjCommDB.pfcDBOpen() = False Then                                                  '共通クラス データベース接続
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' The connection that the common class opened becomes this form's connection and is
            ' marked as owned, so FormClosed will close it.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' A connection that is already open is pushed into the common class instead and marked
            ' as not owned, so it stays open when this form closes.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Each helper that runs its own queries is given the same connection object, so all of
        ' them work over one connection with this form.
        gobjSname.mcnnMate = gobjCommDB.mcnnMate                             'sNAme 読込
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate                             '共通選択画面  読込
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate                      '共通プリント範囲  読込
        gobjSname.mobjcommDB = gobjCommDB                                   'Sname 読込
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        ' The system date and time are fetched once here and kept as the start stamp in
        ' gintSTART_Date and gintSTART_Time.
        gobjCommDB.pfcGetSysdate()                                          '共通クラス 日付取得
        gintSTART_Date = gobjCommDB.mintSYSDATE                             '日付
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time                        '時間
        ' From here each ini value is copied into a global so that other modules and forms can
        ' read it. Of these values, FormClosed writes back only the operator, the operator level
        ' and the last CSV write folder.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社                             '会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗                             '店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称                               '名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末                             '端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称                       '端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者                           '担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動                     '複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル                       'オラクルパスワード
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH           '***** #1 画面定義書の場所 CSV READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast     '***** #1 画面定義書の場所 CSV READ_PATH LAST
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last            '***** #1 CSV READ_LAST
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH          '***** #1 画面定義書の場所 CSV WRITE_FILE
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast  '***** #1 画面定義書の場所 CSV WRITE_PATH LAST
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last         '***** #1 CSV WRITE_LAST
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH                 '***** #2 画面定義書の場所 EXCEL
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH                     '***** #2 画面定義書の場所 PDF
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH                     '***** #2 画面定義書の場所 LOG
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG                     '***** #2 画面定義書の場所 LOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level              '***** #3
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level              '***** #3
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode              '***** #3
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック                       '***** #3
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord            '***** #4
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo          '***** #5
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索                  '**** #6
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗           '*** #7
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター            '****#8
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日              '*** #9
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示                  '*** #10
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage                '*** #11

        ' Command() returns the arguments after the program name as one string. It must be read
        ' before subXml_画面定義_Read, because the conversion at the end of that method splits it into
        ' gudtCommandData.
        mstrCommand = Command()                                             'コマンドを取得
        Call subXml_画面定義_Read()
        ' Runs after the connection setup above because it queries SYSTM over mcnnMate.
        Call SubSystem_MF_Get()
    End Sub

    ''' <summary>
    ''' Runs once the host is shown. It subscribes to the print-range form's events, shares the
    ''' definition arrays and header and function-key settings with that form, creates the DataTable
    ''' columns and then shows the form modally. Everything a fetch or an output needs must be set
    ''' before ShowDialog, because control returns here only when that form closes.
    ''' </summary>
    Private Sub FrmOKM0309_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intI As Integer                                             'マスタデータ用変数

        With gFrmプリント範囲
            ' Each AddHandler routes one event of gFrmプリント範囲 to a handler in this class, so the
            ' dialog drives this form: Out leads to the fetch and output, Got to the supplier
            ' list, and ShownGo to the header and limit setup.
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf gFrmプリント範囲_ShownGo)                      '読込処理 初期処理
            AddHandler .Frmプリント範囲_Disp_New_Go, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Disp_New_GoEventHandler(AddressOf gFrmプリント範囲_Disp_New_Go)         '読込処理 画面初期化（New)
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out)                                  '実行指示 出力処理
            AddHandler .Frmプリント範囲_TxtIn, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtInEventHandler(AddressOf gFrmプリント範囲_TxtIn)                           ' Enter処理
            AddHandler .Frmプリント範囲_Lost, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_LostEventHandler(AddressOf gFrmプリント範囲_Lost)                              ' Leave入力チェック処理
            AddHandler .Frmプリント範囲_Got, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_GotEventHandler(AddressOf gFrmプリント範囲_Got)                                  ' Gotフォーカス処理
            AddHandler .Frmプリント範囲_Txtchg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtchgEventHandler(AddressOf gFrmプリント範囲_TxtChg)
            AddHandler .Frmプリント範囲_Rbn1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn1ChgEventHandler(AddressOf gFrmプリント範囲_Rbn1Chg)                  'ラジオボックス１ 変更後イベント
            AddHandler .Frmプリント範囲_Rbn2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn2ChgEventHandler(AddressOf gFrmプリント範囲_Rbn2Chg)                  'ラジオボックス２ 変更後イベント
            AddHandler .Frmプリント範囲_Rbn3Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn3ChgEventHandler(AddressOf gFrmプリント範囲_Rbn3Chg)                  'ラジオボックス３ 変更後イベント
            AddHandler .Frmプリント範囲_Chk1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk1ChgEventHandler(AddressOf gFrmプリント範囲_Chk1Chg)                  'チェックボックス１ 変更後イベント
            AddHandler .Frmプリント範囲_Chk2chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk2chgEventHandler(AddressOf gFrmプリント範囲_Chk2Chg)                  'チェックボックス２ 変更後イベント

            .mstr画面定義_File = mstr画面定義_File
            ' The ReDim creates a fresh array that the next line at once replaces with the global
            ' array. After that assignment both names refer to the same array, so writes made
            ' through gFrmプリント範囲, such as the radio check marks set below, also land in the global
            ' data.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            '初期処理
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()                                                      'ヘッダー タイトル
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")  'フォームコントロール

            ' Header slots 0 to 8 receive the title, the name, the version, and the labelled
            ' store, terminal and operator numbers. The format "####0" prints at least one digit,
            ' so store 0 shows "0" and store 12 shows "12".
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle            'フォームコントロール
            .CntHP.mcntHP_NAME(1) = gstrName                'フォームコントロール
            .CntHP.mcntHP_NAME(2) = gstrVER                 'フォームコントロール
            .CntHP.mcntHP_NAME(3) = "店舗番号:"             'フォームコントロール
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")            'フォームコントロール
            .CntHP.mcntHP_NAME(5) = "端末番号:"             'フォームコントロール
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")            'フォームコントロール
            .CntHP.mcntHP_NAME(7) = "担当者:"             'フォームコントロール
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")      'フォームコントロール
            'プリンター名あり時
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()                            'フォームコントロール


            ' Function-key table for the footer: index n is key Fn, with an enable flag, a label,
            ' a caption and two colors. F3 is defined but starts disabled, and F9 uses the CSV
            ' colors.
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Black
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(9) = True
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再表示"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ
            '+++++++++++++++++++++++++++++++++++++++++++++++++
            '+++++++++++++++++++++++++++++++++++++++++++++++++

            'フォームコントロールファンクションキーセット
            For intI = 1 To 24
                ' The footer enable flags for keys 1 to 24 are copied into the form's Fkey array
                ' first; the assignments after the loop then override chosen entries.
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            'フォームファンクションキーセット
            .Fkey(C_F終了) = True                '終了
            .Fkey(C_F中止) = True                '中止
            .Fkey(C_F印刷) = True                '表示
            .Fkey(C_F即印刷) = True                '即印字
            .Fkey(C_FＰＤＦ) = True                'PDF
            .Fkey(C_FＣＳＶ) = True                'CSV
            ' Fkey(9) and Fkey(12) are forced off here even though the footer table above enables
            ' F9.
            .Fkey(9) = False               '再表示
            .Fkey(12) = False               '戻る
            ' Called only after every Fkey entry is set, so it sees the final values.
            .subFkey_Function()

            'メッセージ表示クリア
            .CntFP.mcntFPstrMsg = ""
            ' Throughout this file, display code 5 is called after each footer message change and
            ' code 6 after each progress change. Both are cleared here, so the dialog opens with
            ' no message and an empty bar.
            .CntFP.cntsubFP_Disp(5)
            '実行ステータスクリア
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.cntsubFP_Disp(1)

            ' The cancel flag starts False so the checks in the first Lost event run;
            ' gFrmプリント範囲_Lost clears it again after every event.
            .mblnChk_Cancel = False                         'チェックバックキャンセルフラグ

            ' These assignments write into the shared radio array, so the first button of groups 1
            ' and 3 starts checked in both the dialog's data and the global data.
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True       'チェックマーク
            .gudtラジオボックス項目Data(C_ラジオ3).mblnchkNm1_Chk = True       'チェックマーク

            '***** #? [項目番号] ---> gFrmプリント範囲.gudt項目Data(intI).mlngInitFrom [区間入力１] その他の初期表示値 
            '***** #? [項目番号] ---> gFrmプリント範囲.gudt項目Data(intI).mlngInitTo [区間入力２] その他の初期表示値 

            .gudt項目Data(C_レポート).mlngInitFrom = CInt(Format(Now, "yyyy"))


            '*****　BaseForm Show 現在の日付
            Call subMainDataTable_Set()                             'DataTableのカラムセット
            ' These calls and the main-table call just above add the column layouts once, before
            ' ShowDialog, because each fetch and CSV write made while the dialog is open depends
            ' on them. Calling them again on the same tables would fail, because Columns.Add
            ' rejects a name that is already present.
            Call subSubDataTable_Set()                              'DataTableのカラムセット
            Call subKyakuDataTable_Set()                            'DataTableのカラムセット
            Call subSyohnDataTable_Set()                            'DataTableのカラムセット
            Call subSNAMEDataTable_Set()                            'DataTableのカラムセット

            '初期処理
            .ShowDialog()                                       'Show
            ' Mono refuses to close a disabled form, so the host is enabled before it closes.
            Me.Enabled = True
            ' Closing the host after the modal dialog returns ends Application.Run in Main;
            ' FormClosed then saves the settings and releases the connection.
            Me.Close()                                          'Close
            '+++++++++++++++++++++++++++++++++++++++++++++++++
        End With

    End Sub

    '共通コマンドＪＵＭＰ処理
    Private Sub subCommand_処理()
    End Sub

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' The conversion reads only what subXML_NoFile has just put into mXml画面定義, so those defaults
    ''' decide every field, check-box, radio and header definition the screen receives.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Call subXML_NoFile()            'Xmlファイルがnothing時のデフォルト値をセット
        Call subXml_to_項目Data()       'XMLデータを項目データにセット
    End Sub

    '**** サンプル #? [項目番号] 「番号」Data
    Private Sub subXML_NoFile()

        '    def =   ' 固定テキスト     名称変更可  =1          区間入力   1-初期表示値：有効    区間入力   2-初期表示値：有効
        '    def = 0,                 ' 表示タイプ  並べ順       固定テキスト位置X座標   固定テキスト位置Y座標       その他の初期表示値     0-最大入力バイト数        0-ｺﾋﾟｰ可

        mXml画面定義.Xml名称 = _
                       "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        'ヘッダータイトル以外の各項目
        mXml画面定義.Xmlタイトル = _
                       "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,荷造残一覧表                                    ,                  ,"

        ' Each item record follows the column order of the Xml名称 line. The conversion never reads
        ' column 0, so "Dummy" or "使用禁止" there changes nothing, while Flag (column 2) decides
        ' whether ToTxtFlag is kept. In this record, Flag 0001 gives mintFlag 1, ToTxtFlag 1,
        ' InitFrom 0, InitTo 99999 and NnsMaxByte 5.
        mXml画面定義.Xml店舗 = _
                       "Dummy,店舗コード*:   ,0001,003,0220,0120,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        ' Flag is 1 but ToTxtFlag is 000000000, so the 年月 field gets ToTxtFlag 0. Its 7-byte limit
        ' fits a "yyyy/mm" entry, which Fncデーター取得 turns into a date number.
        mXml画面定義.Xml年月 = _
                       "Dummy,処理年月*:     ,0001,000,0220,0150,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000007,00000000,年月を設定してください。                                   ,                  ,"

        ' Flag is 0000, so the ToTxtFlag of 1 in this record is ignored and 0 is stored instead.
        ' The same applies to every later record whose Flag is 0000.
        mXml画面定義.Xml日付 = _
                       "Dummy,処理日*:       ,0000,001,0220,0150,0000,0000,0900,00000,0002,日付                  ,000000001,0000000000000,0000088888888,0000000010,00000000,処理日を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = _
                       "使用禁止,大分類*:  ,0000,004,0220,0300,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = _
                       "Dummy,フロワー*:     ,0000,005,0220,0250,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,フロワーを設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml部門 = _
                       "Dummy,分類*:      　 ,0000,006,0220,0300,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = _
                       "Dummy,仕入先*:     ,0000,007,0220,0350,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"

        mXml画面定義.Xmlメーカー = _
                       "使用禁止,*:      ,0000,008,0220,0500,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        ' C_商品 is not one of the string cases, so the InitTo of thirteen nines goes through the
        ' numeric branch of the conversion.
        mXml画面定義.Xml商品 = _
                       "Dummy,商品*:         ,0000,010,0220,0200,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000000,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        ' 得意先 is one of the four string cases in sub各項目定義変換処理, so its InitFrom "0" is stored as
        ' text, not as a number.
        mXml画面定義.Xml得意先 = _
                       "Dummy,顧客電話*:   ,0000,012,0220,0200,0000,0000,0222,00001,0000,得意先　              ,000000001,0,9999999999999,0000000013,00000000,顧客電話番号を設定してください。　０－９９９９９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml担当者 = _
                       "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = _
                       "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        ' This is the only record with nonzero numeric defaults: InitFrom 70 and InitTo 90 become
        ' mlngInitFrom 70 and mlngInitTo 90.
        mXml画面定義.Xml委託 = _
                       "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　累積構成比(Ａランク)　　　　　累積構成比(Ｂランク)    ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"

        ' The 0 given here as InitFrom is replaced in Shown by the current year, because Shown
        ' runs after this conversion.
        mXml画面定義.Xmlレポート = _
                       "Dummy,処理年度 : ,0000,015,0220,0175,0000,0000,0999,00001,0002,レポート　            ,000000000,0000000000000,0000000009999,0000000004,00000000,処理年度を設定してください。　０－９９９９  　　       ,                  ,"

        mXml画面定義.Xmlレジ = _
                       "Dummy,レジ番号 :     ,0000,020,0220,0500,0000,0000,0004,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        ' InitFrom is blank and InitTo is letters. Both are kept as text because C_品番 is a string
        ' case, and a numeric conversion of either value would fail.
        mXml画面定義.Xml品番 = _
                       "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"

        ' Key 021 appears in the 品番, カラー, サイズ and 季節 records. The conversion copies Key as given
        ' and does not check that keys differ.
        mXml画面定義.Xmlカラー = _
                       "Dummy,売上種別*: 　,0000,021,0220,0400,0000,0000,1351,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"

        mXml画面定義.Xmlサイズ = _
                       "Dummy,売上区分*: 　,0000,021,0220,0450,0000,0000,1353,00001,0000,サイズ                ,000000000,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"

        mXml画面定義.Xml季節 = _
                       "Dummy,シーズン*: 　　,0000,021,0220,0500,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        '**********    3項目
        mXml画面定義.Xml年月日 = _
                       "使用禁止,  仕入期間*: ,0000,001,0220,0308,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入期間を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日２ = _
                       "使用禁止,年月日２*: ,0000,001,0220,0436,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日３ = "使用禁止,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日４ = "使用禁止,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日５ = "使用禁止,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Xml店舗１ and Xmlテンダー are converted only when they are set, because subXml_to_項目Data checks
        ' them against Nothing. These defaults set both, so both are converted.
        mXml画面定義.Xml店舗１ = _
                   "使用禁止,店舗１*:     ,0000,003,0220,0400,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xmlテンダー = _
                   "使用禁止,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

        ' Flag is 0000, so the ToTxtFlag column is replaced by 0. "abcd" and "zyx" are kept as
        ' text, because カラー名称 and サイズ名称 are string cases.
        mXml画面定義.Xmlカラー名称 = _
                 "使用禁止,カラー　:,0000,025,0220,0300,0004,0001,0030,00001,0000,カラー名称番号　      ,0000000000,abcd       ,zyx            ,0000000010,00000001,カラー名称を設定してください。　　　　　　　　　　　　     　　  ,                  ,"

        mXml画面定義.Xmlサイズ名称 = _
                 "使用禁止,サイズ　:,0000,026,0220,0350,0005,0001,0030,00001,0000,サイズ名称番号　      ,000000001,efg        ,rty            ,0000000010,00000001,サイズ名称を設定してください。　　　　　　　　　　　　     　　  ,                  ,"

        'チェックボックス定義
        mXml画面定義.Xmlチェック1 = _
                       "Dummy,0,表示タイプ　,220,520,590,055,1,152,020,商品毎に表示,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"

        ' Check-box and radio records use a different layout. Column 1 is the group flag, column 2
        ' the caption, and columns 3 to 6 the group's X, Y, width and height; columns 7 to 38 then
        ' hold eight sets of box flag, X, Y and caption. Each check and radio record here has
        ' group flag 0, so SubRBox_CBox_Set ignores its boxes.
        mXml画面定義.Xmlチェック2 = _
                       "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"


        mXml画面定義.Xmlラジオ1 = _
                    "　Dummy,0,売上区分    ,220,225,590,062,1,070,024,ｾﾝﾀｰ    ,1,150,024,外商    ,1,230,024,電話    ,1,310,024,器具　  ,1,390,024,ｶﾀﾛｸﾞ   ,1,470,024,ﾈｯﾄ,0,040,180,粗利益率,0,040,205,粗利益額,"


        ' Six buttons are defined for this group, but its group flag is 0, so gintRbn2_Type stays
        ' 0.
        mXml画面定義.Xmlラジオ2 = _
                    "使用禁止,0,期間指定   ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"

        mXml画面定義.Xmlラジオ3 = _
                   "　Dummy,0,区分２　　　,220,300,590,062,1,070,024,フロワー別 ,1,230,024,分類別,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"

        '帳票ヘッダーＡ
        mXml画面定義.Xml帳票ヘッダーA = "帳表用,顧客電話,顧客名,受注No,商品NO･FLR.入数･商品名,受注数,売上残,受注単価,金額,出荷予定日,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' In a header record, column 0 is a label that the conversion skips, and columns 1 to 30
        ' become mstrHeaderNm1 to mstrHeaderNm30. Each header record must therefore split into at
        ' least 31 parts; records B and C carry no names.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy ,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        mXml画面定義.Xml帳票ヘッダーC = "Dummy ,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' Only record D feeds the CSV file. Its first twelve names become the title row in
        ' fncCSV_Write_Title, in the same order as the twelve values that fncCSV_Write_Item writes
        ' for each row.
        mXml画面定義.Xml帳票ヘッダーD = "CSV用 ,顧客電話,顧客名,受注No,商品NO,商品名,フロアー,入数,受注数,売上残,受注単価,金額,出荷予定日,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' No printer name is given, so the test in Shown skips header slot 11 and gstrPrinterNm
        ' receives no name.
        mXml画面定義.Xmlプリンター = ""

    End Sub

    ''' <summary>
    ''' Splits each record on commas and hands it to the converter for its kind, using the C_
    ''' constants as slots in the global arrays. Each record here ends in a comma, which yields one
    ''' extra empty element that no converter reads.
    ''' </summary>
    Private Sub subXml_to_項目Data()


        Dim strData() As String                 'XMLデータ

        '**** #? 各項目定義変換処理
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)
        ' The title's Home value from its record (0999) is replaced by 14 right after conversion.
        ' If this line came before the call, the record's value would win.
        gudt項目Data(0).mintHome = 14        'ホームポジション
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, C_得意先)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, C_カラー)

        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, C_サイズ)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)
        '**********    3項目
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, C_年月日)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, C_年月日２)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, C_年月日３)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, C_年月日４)
        strData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(strData, C_年月日５)

        strData = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strData, C_カラー名称)
        strData = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strData, C_サイズ名称)

        ' These two records are optional. When one is not set, its slot in gudt項目Data keeps
        ' whatever it already held.
        If mXml画面定義.Xml店舗１ = Nothing Then
        Else
            strData = Split(mXml画面定義.Xml店舗１, ",")
            Call sub各項目定義変換処理(strData, C_店舗１)
        End If
        If mXml画面定義.Xmlテンダー = Nothing Then
        Else
            strData = Split(mXml画面定義.Xmlテンダー, ",")
            Call sub各項目定義変換処理(strData, c_テンダー)
        End If
        '**** #? チェックボックス定義変換処理
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)

        '*****　帳票ヘッダー項目
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        gstrPrinterNm = mXml画面定義.Xmlプリンター

        '共通コマンドＪＵＭＰ処理
        strData = Split(mstrCommand, ",")
        ' The command line is converted last, after all screen definitions.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Reads columns 1 to 38 of a check-box record into one slot of gudtチェックボックス項目Data: the group
    ''' flag and geometry first, then four columns for each of eight boxes. The record must split
    ''' into at least 39 parts, or an index outside the array raises an exception. Only the captions
    ''' are trimmed.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)                  'フラグ
            .mstrGbxNm = strData(2)                 'グループボックス名称
            .mintLocationX = strData(3)             'グループボックス位置X座標
            .mintLocationY = strData(4)             'グループボックス位置Y座標
            .mintSizeWidth = strData(5)             'グループボックスサイズ幅
            .mintSizeHeight = strData(6)            'グループボックスサイズ高さ
            .mblnchkNm1Flag = strData(7)            'チェックマーク1 フラグ
            .mintchkNm1_X = strData(8)              'チェックマーク1 位置X座標
            .mintchkNm1_Y = strData(9)              'チェックマーク1 位置Y座標
            .mstrchkNm1 = strData(10).Trim          'チェックマーク1 名称
            .mblnchkNm2Flag = strData(11)           'チェックマーク2 フラグ
            .mintchkNm2_X = strData(12)             'チェックマーク2 位置X座標
            .mintchkNm2_Y = strData(13)             'チェックマーク2 位置Y座標
            .mstrchkNm2 = strData(14).Trim          'チェックマーク2 名称
            .mblnchkNm3Flag = strData(15)           'チェックマーク3 フラグ
            .mintchkNm3_X = strData(16)             'チェックマーク3 位置X座標
            .mintchkNm3_Y = strData(17)             'チェックマーク3 位置Y座標
            .mstrchkNm3 = strData(18).Trim          'チェックマーク3 名称
            .mblnchkNm4Flag = strData(19)           'チェックマーク4 フラグ
            .mintchkNm4_X = strData(20)             'チェックマーク4 位置X座標
            .mintchkNm4_Y = strData(21)             'チェックマーク4 位置Y座標
            .mstrchkNm4 = strData(22).Trim          'チェックマーク4 名称
            .mblnchkNm5Flag = strData(23)           'チェックマーク5 フラグ
            .mintchkNm5_X = strData(24)             'チェックマーク5 位置X座標
            .mintchkNm5_Y = strData(25)             'チェックマーク5 位置Y座標
            .mstrchkNm5 = strData(26).Trim          'チェックマーク5 名称
            .mblnchkNm6Flag = strData(27)           'チェックマーク6 フラグ
            .mintchkNm6_X = strData(28)             'チェックマーク6 位置X座標
            .mintchkNm6_Y = strData(29)             'チェックマーク6 位置Y座標
            .mstrchkNm6 = strData(30).Trim          'チェックマーク6 名称
            .mblnchkNm7Flag = strData(31)           'チェックマーク7 フラグ
            .mintchkNm7_X = strData(32)             'チェックマーク7 位置X座標
            .mintchkNm7_Y = strData(33)             'チェックマーク7 位置Y座標
            .mstrchkNm7 = strData(34).Trim          'チェックマーク7 名称
            .mblnchkNm8Flag = strData(35)           'チェックマーク8 フラグ
            .mintchkNm8_X = strData(36)             'チェックマーク8 位置X座標
            .mintchkNm8_Y = strData(37)             'チェックマーク8 位置Y座標
            .mstrchkNm8 = strData(38).Trim          'チェックマーク8 名称

        End With

    End Sub

    ''' <summary>
    ''' Uses the same column layout as the check-box converter, written into gudtラジオボックス項目Data.
    ''' Shown later shares this array with gFrmプリント範囲, so these values are what the dialog and
    ''' SubRBox_CBox_Set see.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)                  'フラグ
            .mstrGbxNm = strData(2)                 'グループボックス名称
            .mintLocationX = strData(3)             'グループボックス位置X座標
            .mintLocationY = strData(4)             'グループボックス位置Y座標
            .mintSizeWidth = strData(5)             'グループボックスサイズ幅
            .mintSizeHeight = strData(6)            'グループボックスサイズ高さ
            .mblnchkNm1Flag = strData(7)            'チェックマーク1 フラグ
            .mintchkNm1_X = strData(8)              'チェックマーク1 位置X座標
            .mintchkNm1_Y = strData(9)              'チェックマーク1 位置Y座標
            .mstrchkNm1 = strData(10).Trim          'チェックマーク1 名称
            .mblnchkNm2Flag = strData(11)           'チェックマーク2 フラグ
            .mintchkNm2_X = strData(12)             'チェックマーク2 位置X座標
            .mintchkNm2_Y = strData(13)             'チェックマーク2 位置Y座標
            .mstrchkNm2 = strData(14).Trim          'チェックマーク2 名称
            .mblnchkNm3Flag = strData(15)           'チェックマーク3 フラグ
            .mintchkNm3_X = strData(16)             'チェックマーク3 位置X座標
            .mintchkNm3_Y = strData(17)             'チェックマーク3 位置Y座標
            .mstrchkNm3 = strData(18).Trim          'チェックマーク3 名称
            .mblnchkNm4Flag = strData(19)           'チェックマーク4 フラグ
            .mintchkNm4_X = strData(20)             'チェックマーク4 位置X座標
            .mintchkNm4_Y = strData(21)             'チェックマーク4 位置Y座標
            .mstrchkNm4 = strData(22).Trim          'チェックマーク4 名称
            .mblnchkNm5Flag = strData(23)           'チェックマーク5 フラグ
            .mintchkNm5_X = strData(24)             'チェックマーク5 位置X座標
            .mintchkNm5_Y = strData(25)             'チェックマーク5 位置Y座標
            .mstrchkNm5 = strData(26).Trim          'チェックマーク5 名称
            .mblnchkNm6Flag = strData(27)           'チェックマーク6 フラグ
            .mintchkNm6_X = strData(28)             'チェックマーク6 位置X座標
            .mintchkNm6_Y = strData(29)             'チェックマーク6 位置Y座標
            .mstrchkNm6 = strData(30).Trim          'チェックマーク6 名称
            .mblnchkNm7Flag = strData(31)           'チェックマーク7 フラグ
            .mintchkNm7_X = strData(32)             'チェックマーク7 位置X座標
            .mintchkNm7_Y = strData(33)             'チェックマーク7 位置Y座標
            .mstrchkNm7 = strData(34).Trim          'チェックマーク7 名称
            .mblnchkNm8Flag = strData(35)           'チェックマーク8 フラグ
            .mintchkNm8_X = strData(36)             'チェックマーク8 位置X座標
            .mintchkNm8_Y = strData(37)             'チェックマーク8 位置Y座標
            .mstrchkNm8 = strData(38).Trim          'チェックマーク8 名称
        End With

    End Sub

    ''' <summary>
    ''' Maps columns 1 to 18 of an item record onto gudt項目Data(intI); the record needs at least 19
    ''' parts. ToTxtFlag is kept only when Flag is 1 and is otherwise forced to 0. For the 店舗
    ''' record, "0000000000000" and "0000000099999" are stored as mlngInitFrom 0 and mlngInitTo
    ''' 99999.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .mstrName = strData(1)                  ' 固定テキスト
            .mintFlag = strData(2)                  '名称変更可  =1
            .mintKey = strData(3)
            .mintPosX = strData(4)                  '固定テキスト位置X座標
            .mintPosY = strData(5)                  '固定テキスト位置Y座標
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)                  'ホームポジション
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            '名称変更可 =1
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If
            ' The four string cases hold values such as "zzzzzzzzzzzzzzz" or "abcd", which a
            ' numeric conversion would reject; every other item uses the numeric fields.
            Select Case intI
                Case C_得意先, C_品番, C_カラー名称, C_サイズ名称
                    .mstrInitFrom = strData(13)
                    .mstrInitTo = strData(14).Trim
                Case Else
                    .mlngInitFrom = strData(13)
                    .mlngInitTo = strData(14).Trim
            End Select
            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)        'Memo
            .mstrMemo2 = strData(18)        'Memo2

        End With
    End Sub

    ''' <summary>
    ''' Copies command-line parts by position: part n goes to gudtCommandData(n+1) for n from 0 to
    ''' 4. For example, "A,B" fills slot 1 with A and slot 2 with B and leaves slots 3 to 5
    ''' unchanged. A sixth or later part matches no Case and is dropped.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer
        '*****　CommandJUMP
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies header names 1 to 30 from columns 1 to 30 without trimming, so any padding in the
    ''' record stays in the CSV title row.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt帳票ヘッダー項目Data(intI)

            .mstrHeaderNm1 = strData(1)            '帳票ヘッダー項目名１
            .mstrHeaderNm2 = strData(2)            '帳票ヘッダー項目名２
            .mstrHeaderNm3 = strData(3)            '帳票ヘッダー項目名３
            .mstrHeaderNm4 = strData(4)            '帳票ヘッダー項目名４
            .mstrHeaderNm5 = strData(5)            '帳票ヘッダー項目名５
            .mstrHeaderNm6 = strData(6)            '帳票ヘッダー項目名６
            .mstrHeaderNm7 = strData(7)            '帳票ヘッダー項目名７
            .mstrHeaderNm8 = strData(8)            '帳票ヘッダー項目名８
            .mstrHeaderNm9 = strData(9)            '帳票ヘッダー項目名９
            .mstrHeaderNm10 = strData(10)            '帳票ヘッダー項目名10
            .mstrHeaderNm11 = strData(11)            '帳票ヘッダー項目名11
            .mstrHeaderNm12 = strData(12)            '帳票ヘッダー項目名12
            .mstrHeaderNm13 = strData(13)            '帳票ヘッダー項目名13
            .mstrHeaderNm14 = strData(14)            '帳票ヘッダー項目名14
            .mstrHeaderNm15 = strData(15)            '帳票ヘッダー項目名15
            .mstrHeaderNm16 = strData(16)            '帳票ヘッダー項目名16
            .mstrHeaderNm17 = strData(17)            '帳票ヘッダー項目名17
            .mstrHeaderNm18 = strData(18)            '帳票ヘッダー項目名18
            .mstrHeaderNm19 = strData(19)            '帳票ヘッダー項目名19
            .mstrHeaderNm20 = strData(20)            '帳票ヘッダー項目名20
            .mstrHeaderNm21 = strData(21)            '帳票ヘッダー項目名21
            .mstrHeaderNm22 = strData(22)            '帳票ヘッダー項目名22
            .mstrHeaderNm23 = strData(23)            '帳票ヘッダー項目名23
            .mstrHeaderNm24 = strData(24)            '帳票ヘッダー項目名24
            .mstrHeaderNm25 = strData(25)            '帳票ヘッダー項目名25
            .mstrHeaderNm26 = strData(26)            '帳票ヘッダー項目名26
            .mstrHeaderNm27 = strData(27)            '帳票ヘッダー項目名27
            .mstrHeaderNm28 = strData(28)            '帳票ヘッダー項目名28
            .mstrHeaderNm29 = strData(29)            '帳票ヘッダー項目名29
            .mstrHeaderNm30 = strData(30)            '帳票ヘッダー項目名30

        End With

    End Sub

    '***** 受注残明細 読込   ************************************************************
    Private Function FncJUTZM_Data_Get(ByRef dtbTable As DataTable) As Boolean
        ' Builds one Oracle SELECT and loads its result into dtbTable through
        ' FncSQL_Read_DataTable_Exec, returning that function's success flag. The column aliases
        ' become the DataTable's column names, which SubJUTZM_Syori reads back by name, so
        ' renaming an alias here requires the same change there.
        Dim blnRtn As Boolean = True
        Dim strSQL As String
        Dim strWhere As String

        dtbTable.Clear()
        strSQL = ""
        strSQL = strSQL & " SELECT " & vbCrLf
        ' Every column goes through NVL, so no value arrives as DBNull. SubJUTZM_Syori converts
        ' each one with CStr, CInt, CLng or CDec, which do not accept DBNull.
        strSQL = strSQL & "  NVL(A.KYAKU     ,' ') AS KYAKU   " & vbCrLf                 '顧客
        strSQL = strSQL & " ,NVL(B.NM        ,' ') AS KYAKUNM " & vbCrLf                 '顧客名
        strSQL = strSQL & " ,NVL(A.DENP      ,0  ) AS DENP " & vbCrLf                 '受注No
        strSQL = strSQL & " ,NVL(A.GYO       ,0  ) AS GYO " & vbCrLf                 '行
        strSQL = strSQL & " ,NVL(A.JANDISP   ,0  ) AS JANDISP " & vbCrLf                 '商品NO
        strSQL = strSQL & " ,NVL(A.FLOOR     ,0  ) AS FLOOR " & vbCrLf                 'フロアー
        strSQL = strSQL & " ,NVL(A.IRISU     ,0  ) AS IRISU " & vbCrLf                 '入数
        strSQL = strSQL & " ,NVL(A.JANNM     ,' ') AS JANNM " & vbCrLf                 '商品名
        strSQL = strSQL & " ,NVL(A.KOSU      ,0  ) AS KOSU " & vbCrLf                 '受注数
        strSQL = strSQL & " ,NVL(A.URIZAN    ,0  ) AS URIZAN " & vbCrLf                 '売上残
        ' TAXKUBN 1 selects UKINS and UKEIS; any other value, including NULL, selects UKIN and
        ' UKEI. The chosen price and amount keep the aliases UKIN and UKEI.
        strSQL = strSQL & " ,NVL(DECODE(A.TAXKUBN,1,UKINS,UKIN) ,0 ) AS UKIN " & vbCrLf                 '受注単価
        strSQL = strSQL & " ,NVL(DECODE(A.TAXKUBN,1,UKEIS,UKEI) ,0 ) AS UKEI " & vbCrLf                 '金額
        strSQL = strSQL & " ,NVL(A.NDATE     ,0  ) AS NDATE " & vbCrLf                 '出荷予定日

        strSQL = strSQL & " FROM JUTZM A , KMF B , " & vbCrLf

        ' Inline view Z lists the JUTZT headers of the company and store that are not deleted,
        ' have SUMIFLAG 0, and have an S_DATE between gintS_Date and gintE_Date. BETWEEN includes
        ' both bounds, and Fncデーター取得 must set them before this runs.
        strSQL = strSQL & " ( SELECT NVL(Y.KAISYA  , 0 )  AS ZKAISYA " & vbCrLf
        strSQL = strSQL & "         ,NVL(Y.S_DATE  , 0 )  AS ZSDATE " & vbCrLf
        strSQL = strSQL & "         ,NVL(Y.SEQ     , 0 )  AS ZSEQ " & vbCrLf
        strSQL = strSQL & "   FROM JUTZT Y " & vbCrLf
        strSQL = strSQL & "   WHERE Y.KAISYA = " & gintIni会社 & vbCrLf
        strSQL = strSQL & "     AND Y.DELDATE = 0 " & vbCrLf
        strSQL = strSQL & "     AND Y.SUMIFLAG = 0 " & vbCrLf
        ' The store number comes straight from the dialog's store text, so that text must convert
        ' with CInt; otherwise the exception is raised here, before any SQL runs.
        strSQL = strSQL & "     AND Y.TENPO = " & CInt(gFrmプリント範囲.txt店舗From.Text) & vbCrLf
        strSQL = strSQL & "     AND Y.S_DATE BETWEEN " & gintS_Date & " AND " & gintE_Date & vbCrLf
        strSQL = strSQL & " ) Z " & vbCrLf
        ' The (+) marks outer-join A to Z, but the tests on A.DELDATE and A.URIZAN below carry no
        ' (+). A header without a matching live detail line fails those tests and is dropped, so
        ' only detail lines with a nonzero 売上残 are returned.
        strSQL = strSQL & " WHERE Z.ZKAISYA = A.KAISYA(+) " & vbCrLf
        strSQL = strSQL & "   AND Z.ZSDATE  = A.S_DATE(+) " & vbCrLf
        strSQL = strSQL & "   AND Z.ZSEQ    = A.SEQ(+) " & vbCrLf
        strSQL = strSQL & "   AND A.DELDATE = 0 " & vbCrLf
        strSQL = strSQL & "   AND A.URIZAN  != 0 " & vbCrLf

        ' B is outer-joined, so a detail line whose customer has no KMF row still appears, with
        ' KYAKUNM " " from the NVL above.
        strSQL = strSQL & "   AND A.KAISYA = B.KAISYA(+) " & vbCrLf
        strSQL = strSQL & "   AND A.KYAKU  = B.CD(+) " & vbCrLf

        blnRtn = FncSQL_Read_DataTable_Exec(dtbTable, strSQL)

        FncJUTZM_Data_Get = blnRtn
    End Function

    '***** SYSTMマスタから読込
    Private Sub SubSystem_MF_Get()
        ' Reads the company's SIME and HAJIME from SYSTM into gint締日 and gint期首, which Fncデーター取得
        ' passes to gobj日付管理. Only the first row is used; when there is no row or the query fails,
        ' both globals keep their earlier values.
        Dim strSQL As String

        strSQL = " SELECT "
        strSQL = strSQL & "  NVL(SIME       ,0   ) AS SIME "
        strSQL = strSQL & " ,NVL(HAJIME     ,0   ) AS HAJIME "
        strSQL = strSQL & " FROM SYSTM "
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & gintIni会社

        If fncSQL_Read_Exec(strSQL) = True Then
            With drdMate
                If .Read Then
                    ' Item returns an Object, which the assignment converts to the type of each
                    ' global. NVL guarantees a value, so DBNull cannot arrive here.
                    gint期首 = .Item("HAJIME")
                    gint締日 = .Item("SIME")
                End If
            End With
        End If

        ' fncSQL_Read_Exec leaves the reader open, so it is closed here after the single row is
        ' read. A query that failed before any reader was made leaves drdMate Nothing.
        If drdMate IsNot Nothing Then drdMate.Close() 'データリーダークローズ

    End Sub


    ''' <summary>
    ''' Runs strSQL on the shared command and leaves the open reader in drdMate for the caller to
    ''' read and close. False covers both an empty result and an exception, which is logged through
    ''' psbログ出力ERR. After an empty result the reader is still open and must still be closed.
    ''' </summary>
    Private Function fncSQL_Read_Exec(ByVal strSQL As String) As Boolean
        fncSQL_Read_Exec = True                     'リターン値初期化

        Try
            With mcmdMate
                .CommandText = strSQL               'SELECT文
                .Connection = mcnnMate              'コネクションの設定
            End With
            ' HasRows is tested without reading, so the caller still gets the first row from its
            ' own Read.
            drdMate = mcmdMate.ExecuteReader        'データリーダーの設定

            '***** データレコード件数カウント開始 SQL SELECT
            If drdMate.HasRows = False Then
                fncSQL_Read_Exec = False            'リターン値設定
            End If

        Catch exp As Exception                          'エラーの場合
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)      '共通クラス ログ出力
            fncSQL_Read_Exec = False                     'リターン値設定
        End Try

    End Function

    ''' <summary>
    ''' Runs strSQL and loads every row into dtbTable. When the table has no columns yet, Load
    ''' creates them from the reader's schema, and OverwriteChanges sets both the current and
    ''' original values of each row from the data. An exception is logged and returns False.
    ''' </summary>
    Private Function FncSQL_Read_DataTable_Exec(ByRef dtbTable As DataTable, ByVal strSQL As String) As Boolean
        FncSQL_Read_DataTable_Exec = True
        dtbTable.Clear()

        Try

            'SQL 読込用　Begin
            With mcmdMate
                .CommandText = strSQL               'SELECT文
                .Connection = mcnnMate              'コネクションの設定
            End With
            drdMate = mcmdMate.ExecuteReader        'データリーダーの設定

            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch exp As Exception                          'エラーの場合
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)      '共通クラス ログ出力
            FncSQL_Read_DataTable_Exec = False                     'リターン値設定
        End Try

        ' Reached after both success and failure, so the caller never gets an open reader back on
        ' the shared connection.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()             'データリーダークローズ
        End If

    End Function

    ''' <summary>
    ''' Copies each row of Datatable into gdtbMain through SubJUTZM_Syori when intType is 1; any
    ''' other type copies nothing. The result is True in every case, so a conversion error inside
    ''' surfaces as an exception, not as False.
    ''' </summary>
    Private Function FncdtbTable_To_dtbMain(ByVal intType As Integer, ByVal Datatable As DataTable) As Boolean
        Dim i As Integer
        Dim blnRtn As Boolean = True

        Select Case intType
            Case 1
                'データーセット
                For i = 0 To Datatable.Rows.Count - 1
                    Call SubJUTZM_Syori(intType, Datatable.Rows(i))
                Next i
            Case Else
                Exit Select
        End Select

        Return blnRtn
    End Function

    ''' <summary>
    ''' Creates one gdtbMain row in the typed layout from subMainDataTable_Set and converts each
    ''' source column explicitly: text with CStr, codes and counts with CInt, JANDISP with CLng, and
    ''' quantities and money with CDec. CInt overflows above 2,147,483,647, so a 13-digit product
    ''' number such as 1234567890123 fits only through CLng.
    ''' </summary>
    Private Sub SubJUTZM_Syori(ByVal intType As Integer, ByVal dRow As DataRow)
        Dim dr As DataRow

        dr = gdtbMain.NewRow                            '処理用１データー行作成
        dr.Item("KYAKU") = CStr(dRow.Item("KYAKU"))
        dr.Item("KYAKUNM") = CStr(dRow.Item("KYAKUNM"))
        dr.Item("DENP") = CInt(dRow.Item("DENP"))
        dr.Item("GYO") = CInt(dRow.Item("GYO"))
        dr.Item("JANDISP") = CLng(dRow.Item("JANDISP"))
        dr.Item("FLOOR") = CInt(dRow.Item("FLOOR"))
        dr.Item("IRISU") = CInt(dRow.Item("IRISU"))
        dr.Item("JANNM") = CStr(dRow.Item("JANNM"))
        dr.Item("KOSU") = CDec(dRow.Item("KOSU"))
        dr.Item("URIZAN") = CDec(dRow.Item("URIZAN"))
        dr.Item("UKIN") = CDec(dRow.Item("UKIN"))
        dr.Item("UKEI") = CDec(dRow.Item("UKEI"))
        dr.Item("NDATE") = CInt(dRow.Item("NDATE"))

        '行追加
        gdtbMain.Rows.Add(dr)
    End Sub

    '***** #? [項目番号] ---> ******************************************************************
    Private Function Fncデーター取得() As Boolean
        ' Drives one fetch. It shows progress and message 37, reads the dialog's radio and check
        ' settings, loads the name master, computes the period from the entered year-month, reads
        ' the order-balance lines into gdtbMain and sorts them. Returns True only when at least
        ' one row was read; for an empty result it shows message 15 and moves the focus to the
        ' store field, and after a read failure the user has already been told.
        Dim blnRtn As Boolean = True
        Dim intRtn As Integer
        ' Each sort key compares by its column type. KYAKU is a string, so customer "10" sorts
        ' before "9", while DENP and GYO sort numerically.
        Dim strSort As String = " KYAKU , DENP , GYO "
        Dim dtbTable As New DataTable               'DataTableインスタンス生成

        Dim dtbSortTable As DataTable
        Dim dataView As DataView
        Dim dataRowView As DataRowView
        With gFrmプリント範囲
            ' Slot 1 steps from 1 to 4 through the fetch. Slot 0 returns to 0 when the fetch
            ' completes or its read fails, and slot 1 is reset only when no rows are found.
            .CntFP.mcntFPintPbar(0) = 5
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)

            With gobjCommDB
                ' Message 37 goes on the footer during the fetch only if the common class finds
                ' it.
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            '共通クラス パラメータＲＢＯＸ.チェックＢＯＸ取得
            Call SubRBox_CBox_Set()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)
            ' Refresh repaints the footer at once; the fetch runs inside a UI event handler, so
            ' without it the progress change would not show until the handler ends.
            .CntFP.Refresh()                           'プログレス表示表示用継続

            '共通クラス 名称取得
            With gobjSname
                .mintKaisya = gintIni会社                                           '会社コード
                ' Loads the name master into gdtbSNAME, whose columns and key were created in
                ' Shown.
                .fncSNAME_DataTable_Get1(gdtbSNAME)                        '名称マスタデーター取得
            End With

            ' Both tables are emptied before each fetch, so a second output run does not add to
            ' the rows of the first.
            gdtbMain.Clear()                            'データテーブル クリア
            gdtbSub.Clear()                            'データテーブル クリア

            Dim strdate As String
            ' The slashes are removed and day 01 is appended: "yyyy/mm" becomes yyyymm, and the
            ' ×100+1 step gives yyyymm01. Text that does not convert with CInt raises an exception
            ' here.
            strdate = .txt年月From.Text
            strdate = Replace(strdate, "/", "")
            Dim intDATE As Integer = CInt(strdate) * 100 + 1
            '期間FROM TOをlongに設定する
            '期間選択 先頭の日付 

            With gobj日付管理
                ' Start and end are both set to the first day of the entered month. The range
                ' calls below work from these values and the week-start, 期首 and 締日 settings, and
                ' the month bounds they produce become gintS_Date and gintE_Date, the query's
                ' BETWEEN limits.
                .mint週開始 = gintIni週開始曜日                 'ini
                .mint期首 = gint期首                             '期首
                .mint締日 = gint締日                            '締日
                .mintStartDate = intDATE
                .mintEndDate = intDATE
                .Fnc日付範囲取得()              '期間指定の開始・終了日付を取得
                .Fnc年月範囲取得()              '期間指定の開始・終了年月を取得
                gintS_Date = .mintStart月日付                               '期間選択 先頭の日付
                gintE_Date = .mintEnd月日付                               '期間選択 最終の日付
            End With

            '***** 受注残データ取得 Read
            If blnRtn = True Then

                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()                           'プログレス表示表示用継続
                dtbTable.Clear()
                blnRtn = FncJUTZM_Data_Get(dtbTable)
                If blnRtn = True Then
                    ' Rows are copied only after a successful read, and the copy itself always
                    ' reports True.
                    blnRtn = FncdtbTable_To_dtbMain(1, dtbTable)
                Else
                    ' The read failed and its error is in the log: the progress and the message
                    ' are cleared and the user is told.
                    .CntFP.mcntFPintPbar(0) = 0
                    .CntFP.cntsubFP_Disp(6)
                    .CntFP.mcntFPstrMsg = ""
                    .CntFP.cntsubFP_Disp(5)
                    MsgBox("データを読み込めませんでした。")
                End If
            End If
            '***** ソート
            If blnRtn = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()                           'プログレス表示表示用継続
                ' The sorted order exists only in the DefaultView, so its rows are imported one by
                ' one into an empty clone with the same columns, and the clone then replaces
                ' gdtbMain. Code that still holds the old table object sees it emptied by the
                ' Clear; code that reads gdtbMain afterwards sees the sorted copy.
                dataView = gdtbMain.DefaultView
                dtbSortTable = gdtbMain.Clone
                dataView.Sort = strSort
                For Each dataRowView In dataView
                    dtbSortTable.ImportRow(dataRowView.Row)
                Next
                gdtbMain.Clear()                            'データテーブル クリア
                gdtbMain = dtbSortTable
            End If

            If blnRtn = True Then
                .CntFP.mcntFPintPbar(0) = 0
                .CntFP.cntsubFP_Disp(6)
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                ' A zero count turns the result to False, so gFrmプリント範囲_Out skips every output.
                mdecRec_Cnt = gdtbMain.Rows.Count
                If mdecRec_Cnt = 0 Then
                    blnRtn = False
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                    .txt店舗From.Focus()
                    .CntFP.mcntFPintPbar(1) = 0
                    .CntFP.cntsubFP_Disp(6)
                End If
            End If
        End With

        Return blnRtn                                       'データ取得は終わり

    End Function

    ''' <summary>
    ''' Resets the three radio selections to 0 and all sixteen check flags to False, then reads the
    ''' dialog's controls only for groups whose definition flag is 1. With the defaults from
    ''' subXML_NoFile every group flag is 0, so the selections stay 0 and the flags stay False.
    ''' </summary>
    Private Sub SubRBox_CBox_Set()

        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0
        gblnChk1_Flag1 = False
        gblnChk1_Flag2 = False
        gblnChk1_Flag3 = False
        gblnChk1_Flag4 = False
        gblnChk1_Flag5 = False
        gblnChk1_Flag6 = False
        gblnChk1_Flag7 = False
        gblnChk1_Flag8 = False

        gblnChk2_Flag1 = False
        gblnChk2_Flag2 = False
        gblnChk2_Flag3 = False
        gblnChk2_Flag4 = False
        gblnChk2_Flag5 = False
        gblnChk2_Flag6 = False
        gblnChk2_Flag7 = False
        gblnChk2_Flag8 = False

        With gFrmプリント範囲
            ' Within a radio group the If/ElseIf chain stops at the first checked button from 1 to
            ' 8, so only that button's number is kept.
            If .gudtラジオボックス項目Data(C_ラジオ1).mintFlag = 1 Then
                If .rbn1_1.Checked = True Then
                    gintRbn1_Type = 1
                ElseIf .rbn1_2.Checked = True Then
                    gintRbn1_Type = 2
                ElseIf .rbn1_3.Checked = True Then
                    gintRbn1_Type = 3
                ElseIf .rbn1_4.Checked = True Then
                    gintRbn1_Type = 4
                ElseIf .rbn1_5.Checked = True Then
                    gintRbn1_Type = 5
                ElseIf .rbn1_6.Checked = True Then
                    gintRbn1_Type = 6
                ElseIf .rbn1_7.Checked = True Then
                    gintRbn1_Type = 7
                ElseIf .rbn1_8.Checked = True Then
                    gintRbn1_Type = 8
                End If
            End If

            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                If .rbn2_1.Checked = True Then
                    gintRbn2_Type = 1
                ElseIf .rbn2_2.Checked = True Then
                    gintRbn2_Type = 2
                ElseIf .rbn2_3.Checked = True Then
                    gintRbn2_Type = 3
                ElseIf .rbn2_4.Checked = True Then
                    gintRbn2_Type = 4
                ElseIf .rbn2_5.Checked = True Then
                    gintRbn2_Type = 5
                ElseIf .rbn2_6.Checked = True Then
                    gintRbn2_Type = 6
                ElseIf .rbn2_7.Checked = True Then
                    gintRbn2_Type = 7
                ElseIf .rbn2_8.Checked = True Then
                    gintRbn2_Type = 8
                End If
            End If

            If .gudtラジオボックス項目Data(C_ラジオ3).mintFlag = 1 Then
                If .rbn3_1.Checked = True Then
                    gintRbn3_Type = 1
                ElseIf .rbn3_2.Checked = True Then
                    gintRbn3_Type = 2
                ElseIf .rbn3_3.Checked = True Then
                    gintRbn3_Type = 3
                ElseIf .rbn3_4.Checked = True Then
                    gintRbn3_Type = 4
                ElseIf .rbn3_5.Checked = True Then
                    gintRbn3_Type = 5
                ElseIf .rbn3_6.Checked = True Then
                    gintRbn3_Type = 6
                ElseIf .rbn3_7.Checked = True Then
                    gintRbn3_Type = 7
                ElseIf .rbn3_8.Checked = True Then
                    gintRbn3_Type = 8
                End If
            End If

            ' Each check box is tested on its own, so any combination of the eight flags can be
            ' True.
            If .gudtチェックボックス項目Data(C_チェック1).mintFlag = 1 Then
                If .chk1_1.Checked = True Then
                    gblnChk1_Flag1 = True
                End If
                If .chk1_2.Checked = True Then
                    gblnChk1_Flag2 = True
                End If
                If .chk1_3.Checked = True Then
                    gblnChk1_Flag3 = True
                End If
                If .chk1_4.Checked = True Then
                    gblnChk1_Flag4 = True
                End If
                If .chk1_5.Checked = True Then
                    gblnChk1_Flag5 = True
                End If
                If .chk1_6.Checked = True Then
                    gblnChk1_Flag6 = True
                End If
                If .chk1_7.Checked = True Then
                    gblnChk1_Flag7 = True
                End If
                If .chk1_8.Checked = True Then
                    gblnChk1_Flag8 = True
                End If
            End If

            If .gudtチェックボックス項目Data(C_チェック2).mintFlag = 1 Then
                If .chk2_1.Checked = True Then
                    gblnChk2_Flag1 = True
                End If
                If .chk2_2.Checked = True Then
                    gblnChk2_Flag2 = True
                End If
                If .chk2_3.Checked = True Then
                    gblnChk2_Flag3 = True
                End If
                If .chk2_4.Checked = True Then
                    gblnChk2_Flag4 = True
                End If
                If .chk2_5.Checked = True Then
                    gblnChk2_Flag5 = True
                End If
                If .chk2_6.Checked = True Then
                    gblnChk2_Flag6 = True
                End If
                If .chk2_7.Checked = True Then
                    gblnChk2_Flag7 = True
                End If
                If .chk2_8.Checked = True Then
                    gblnChk2_Flag8 = True
                End If
            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
    End Sub

    ''' <summary>
    ''' Runs when the dialog reports it is shown. The 担当者 flag is set to 1 only around the name
    ''' lookup into header slot 9 and then restored from the value saved first; since both names
    ''' refer to one array after Shown, this restores the configured flag (0 in the defaults). It
    ''' then sets the report-year limits and message, widens radio button 1_6 and puts the focus on
    ''' the store field.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        Dim int担当者Flag As Integer = gudt項目Data(C_担当者).mintFlag

        With gFrmプリント範囲
            '担当者名表示
            .gudt項目Data(C_担当者).mintFlag = 1
            .CntHP.mcntHP_NAME(9) = .fncTanto_Nm_Get(glngIni担当者)
            .gudt項目Data(C_担当者).mintFlag = int担当者Flag
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txtレポートFrom.NnsMinValue = 2001
            .txtレポートFrom.NnsMaxValue = 2099
            .txtレポートFrom.NnsMsg = "年度は 2001-2099 です。"
            .rbn1_6.Width = 100
            .txt店舗From.Focus()
        End With
    End Sub


    Public Sub gFrmプリント範囲_Disp_New_Go()

    End Sub


    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case 1
                    '***** #? [区間入力１] ---> 
                Case 2
                    '***** #? [区間入力２]　ー＞

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Does nothing when the dialog object is gone. The cancel flag suppresses the checks for one
    ''' Lost event only, because it is cleared after each event whether or not the checks ran.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲
                If .mblnChk_Cancel = False Then
                    '***** サンプル #? [区間入力１] ---> 
                    Select Case e
                        Case 1

                        Case 2


                    End Select
                End If
                .mblnChk_Cancel = False         'チェックバックキャンセルフラグ
            End With
        End If
    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '***** #? [項目番号] ---> '売上区分 
            Case 2
                '***** #? [項目番号] ---> 'ｶﾀﾛｸﾞ
            Case 3
                '***** #? [項目番号] ---> 'ﾈｯﾄ
            Case 4
                '***** #? [項目番号] ---> '粗利益率
            Case 5
                '***** #? [項目番号] ---> '粗利益額
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '***** #? [項目番号] ---> '日 次   
            Case 2
                '***** #? [項目番号] ---> '週      
            Case 3
                '***** #? [項目番号] ---> '月　次  
            Case 4
                '***** #? [項目番号] ---> '４半期  
            Case 5
                '***** #? [項目番号] ---> '年　次  
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '***** #? [項目番号] ---> 'フロワー別 
            Case 2
                '***** #? [項目番号] ---> '分類別
            Case 3
                '***** #? [項目番号] ---> '時　期  
            Case 4
                '***** #? [項目番号] ---> '累　計　
            Case 5
                '***** #? [項目番号] ---> '商　品　
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '***** #? [項目番号] --->  商品毎に表示 
            Case 2
            Case 3

            Case 4

            Case 5

        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
                '***** #? [項目番号] ---> ０を印字する 
            Case 2

            Case 3
            Case 4
            Case 5

        End Select
    End Sub

    ''' <summary>
    ''' Acts only when the focus moves to a field code different from the last one. Code 103 builds
    ''' the supplier free-selection list on the dialog the first time only, so returning to that
    ''' field later does not rebuild it.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        If mintBakGot_e <> e Then
            mintBakGot_e = e
            With gFrmプリント範囲
                '101 店舗
                '102 処理年月日
                '103 フロワー

                '***** #? [項目番号] --->  
                Select Case e
                    Case 103
                        If mblnSiireFree_Get = False Then
                            .Sub仕入先自由選択()
                            mblnSiireFree_Get = True
                        End If
                End Select

            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets up the common CSV writer (title, folder, default name and filter) and runs its file
    ''' dialog; only status 0 goes on to write. The folder is the last one used when
    ''' gintIniCSV_WRITE_Last is 1, and the configured folder otherwise.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"                                    '共通クラス CSVファイル書出し用タイトル
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast                                                                           '共通クラス CSVファイル書出し用パス
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH                                                                               '共通クラス CSVファイル書出し用パス
        End If
        ' The default name is the title without spaces, an underscore, gstrPGMID and ".csv"; with
        ' the default title it starts with "荷造残一覧表_".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"            '共通クラス CSVファイル書出し用デフォルトファイル名
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"                                                                 '共通クラス CSVファイル書出し用フィルター INIファイルの場合
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"                                                                          '共通クラス CSVファイル書出し用フィルターCHKファイル名
        gobjCommDB.pfcCSV_Write_Main()                                                                                  '共通クラス CSVファイル書出し処理
        Select Case gobjCommDB.mintCSV_Write_Status                                       '共通クラス CSVファイル書出し用ステータス
            Case 0              '正常終了

                '初期出力
                SubMSG_Display_1(26, 26)
                ' Message 26 is shown before writing, and message 27 only after the head and every
                ' row are written. Only then is the chosen folder kept in
                ' gstrIniCSV_WRITE_PATHLast, which FormClosed saves.
                If fncCSV_Write_Head() = True Then
                    '明細データ
                    If fncCSV_Write_Item() = True Then
                        SubMSG_Display_1(27, 27)
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path           '共通クラス CSVファイル書出し用パス
                    End If

                End If

            ' Statuses 1, 2 and any other value only put message 21, 22 or 20 on the footer;
            ' nothing is written.
            Case 1              '***** キャンセル時
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2              '***** 長さが0以下のファイル名
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else           '***** その他
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

    End Sub


    '***** CSV 書込 "
    Private Function fncCSV_Write_Head() As Boolean
        ' Writes a first line made of the title without spaces followed by the program ID in
        ' brackets, then the column titles. This first write is the only one that passes False as
        ' the second argument. A failure of either write returns False, and a failure of this
        ' first write also shows message 20.
        Dim m_strItem As String = ""                       'アイテム文字列

        m_strItem = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        'ヘッド
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, m_strItem) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function


    ''' <summary>
    ''' Builds the title row from names 1 to 12 of header record D (C_ヘッダー4), each followed by a
    ''' comma, so the row ends in a comma just like the data rows. Its order must match the column
    ''' order of fncCSV_Write_Item.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean                      'タイトル行出力用

        Dim intI As Integer
        Dim m_strItem As String = ""                       'アイテム文字列
        Dim m_strDeliLM As String = ","                    '区切り文字（LICS)

        intI = C_ヘッダー4
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 & m_strDeliLM
        m_strItem = m_strItem & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 & m_strDeliLM

        'ヘッド
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, m_strItem) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function


    ''' <summary>
    ''' Writes one line for each gdtbMain row in the sorted order, twelve values each followed by a
    ''' comma. The loop stops at the first failed write, shows message 20 and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean                                                               '----- 確定データＣＳＶファイル出力
        Dim blnRtn As Boolean = True
        Dim intI As Integer
        Dim strWrite As String
        Dim dRow As DataRow                 'データ行取得用
        Dim m_strDeliLM As String = ","                    '区切り文字

        For intI = 0 To gdtbMain.Rows.Count - 1
            dRow = gdtbMain.Rows(intI)
            strWrite = ""
            strWrite = strWrite & CStr(dRow.Item("KYAKU")) & m_strDeliLM
            strWrite = strWrite & CStr(dRow.Item("KYAKUNM")) & m_strDeliLM
            strWrite = strWrite & Format(CInt(dRow.Item("DENP")), "#0") & m_strDeliLM                              '受注No

            ' Product numbers above 99999999 are zero-padded to 13 digits, so 123456789 is written
            ' as 0000123456789, while 4567 is written as 4567.
            If CLng(dRow.Item("JANDISP")) > 99999999 Then
                strWrite = strWrite & Format(CLng(dRow.Item("JANDISP")), "0000000000000") & m_strDeliLM
            Else
                strWrite = strWrite & Format(CLng(dRow.Item("JANDISP")), "#0") & m_strDeliLM
            End If
            strWrite = strWrite & CStr(dRow.Item("JANNM")) & m_strDeliLM
            strWrite = strWrite & Format(CInt(dRow.Item("FLOOR")), "#0") & m_strDeliLM                              'フロアー
            strWrite = strWrite & Format(CInt(dRow.Item("IRISU")), "#0") & m_strDeliLM                             '入数
            ' The Decimal columns pass through CInt, which rounds halves to the even integer: 12.5
            ' gives 12, 13.5 gives 14, and 1234.6 gives 1235.
            strWrite = strWrite & Format(CInt(dRow.Item("KOSU")), "#0") & m_strDeliLM                     '受注数
            strWrite = strWrite & Format(CInt(dRow.Item("URIZAN")), "#0") & m_strDeliLM                             '売上残
            strWrite = strWrite & Format(CInt(dRow.Item("UKIN")), "#0") & m_strDeliLM                             '受注単価
            strWrite = strWrite & Format(CInt(dRow.Item("UKEI")), "#0") & m_strDeliLM                             '金額
            strWrite = strWrite & Format(CInt(dRow.Item("NDATE")), "#0") & m_strDeliLM                             '出荷予定日

            'データの場合


            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWrite) = True Then

            Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                blnRtn = False
                Exit For
            End If
        Next

        fncCSV_Write_Item = blnRtn
    End Function

    ''' <summary>
    ''' Defines the columns of gdtbMain with the names of the query aliases and the types that
    ''' SubJUTZM_Syori converts to. Each column has a default value, although SubJUTZM_Syori sets
    ''' every column of each row it adds.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        'データーテーブル設定
        gdtbMain.Clear()
        With gdtbMain
            .Columns.Add("KYAKU", GetType(String))
            .Columns("KYAKU").DefaultValue = ""
            .Columns.Add("KYAKUNM", GetType(String))
            .Columns("KYAKUNM").DefaultValue = ""
            .Columns.Add("DENP", GetType(Integer))
            .Columns("DENP").DefaultValue = 0
            .Columns.Add("GYO", GetType(Integer))
            .Columns("GYO").DefaultValue = 0
            .Columns.Add("JANDISP", GetType(Long))
            .Columns("JANDISP").DefaultValue = 0
            .Columns.Add("FLOOR", GetType(Integer))
            .Columns("FLOOR").DefaultValue = 0
            .Columns.Add("IRISU", GetType(Integer))
            .Columns("IRISU").DefaultValue = 0
            .Columns.Add("JANNM", GetType(String))
            .Columns("JANNM").DefaultValue = ""
            .Columns.Add("KOSU", GetType(Decimal))
            .Columns("KOSU").DefaultValue = 0
            .Columns.Add("URIZAN", GetType(Decimal))
            .Columns("URIZAN").DefaultValue = 0
            .Columns.Add("UKIN", GetType(Decimal))
            .Columns("UKIN").DefaultValue = 0
            .Columns.Add("UKEI", GetType(Decimal))
            .Columns("UKEI").DefaultValue = 0
            .Columns.Add("NDATE", GetType(Integer))
            .Columns("NDATE").DefaultValue = 0

        End With

    End Sub

    Private Sub subSubDataTable_Set()
        'データーテーブル設定
    End Sub

    ''' <summary>
    ''' In Visual Basic objParaPK(1) declares two slots, so gdtbSNAME gets a composite primary key
    ''' of MAIN and SUB. Two rows with the same pair cannot both be added.
    ''' </summary>
    Private Sub subSNAMEDataTable_Set()
        'データーテーブル設定
        Dim objParaPK(1) As DataColumn

        gdtbSNAME.Clear()
        With gdtbSNAME
            objParaPK(0) = .Columns.Add("MAIN", GetType(Integer))
            .Columns("MAIN").DefaultValue = 0
            objParaPK(1) = .Columns.Add("SUB", GetType(Long))
            .Columns("SUB").DefaultValue = 0
            ' The key is set before NM is added, so it covers only MAIN and SUB.
            .PrimaryKey = objParaPK
            .Columns.Add("NM", GetType(String))
            .Columns("NM").DefaultValue = ""
        End With
    End Sub

    ''' <summary>
    ''' The single string column CD is the key, so each customer code can appear only once.
    ''' </summary>
    Private Sub subKyakuDataTable_Set()
        'データーテーブル設定
        Dim objParaPK(0) As DataColumn

        gdtbKyaku_Sub.Clear()
        With gdtbKyaku_Sub
            objParaPK(0) = .Columns.Add("CD", GetType(String))
            .Columns("CD").DefaultValue = ""
            .PrimaryKey = objParaPK
            .Columns.Add("NM", GetType(String))
            .Columns("NM").DefaultValue = ""
        End With
    End Sub

    ''' <summary>
    ''' CD is a Long key, so a 13-digit code fits; NM, FLOOR and IRISUU follow it as plain columns.
    ''' </summary>
    Private Sub subSyohnDataTable_Set()
        'データーテーブル設定
        Dim objParaPK(0) As DataColumn

        gdtbSyohn_Sub.Clear()
        With gdtbSyohn_Sub
            objParaPK(0) = .Columns.Add("CD", GetType(Long))
            .Columns("CD").DefaultValue = 0
            .PrimaryKey = objParaPK

            .Columns.Add("NM", GetType(String))
            .Columns("NM").DefaultValue = ""

            .Columns.Add("FLOOR", GetType(Integer))
            .Columns("FLOOR").DefaultValue = 0

            .Columns.Add("IRISUU", GetType(Integer))
            .Columns("IRISUU").DefaultValue = 0
        End With
    End Sub

    ''' <summary>
    ''' 出力処理
    ''' </summary>
    ''' <param name="e">ファンクション番号</param>
    ''' <remarks></remarks>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' Handles each output key from the dialog after clearing its progress bar and message. 終了
        ' closes both forms; 表示, 即印字 and ＰＤＦ set gintPrintType to 1, 2 or 3 before opening
        ' mFrmRptPrint modally; ＣＳＶ writes the file. Each output path first requires fnc実行条件チェック
        ' and a successful Fncデーター取得, so nothing is produced after an input error or an empty
        ' result.
        Dim objFrmRptPrint As mFrmRptPrint                  'フォームプリントの設定
        Dim intFC As Integer

        ' A new print form is created on every call, but it is shown only after a successful
        ' fetch.
        objFrmRptPrint = New mFrmRptPrint                                                                   'フォームプリント

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""                                                                    'メッセージファンクションキー表示
            .CntFP.cntsubFP_Disp(5)
        End With

        Select Case e
            Case C_F終了 '***** 終了
                gFrmプリント範囲.Close()                                                                 'プリント範囲クローズ
                Me.Close()                                                                              '終了
            Case C_F印刷 '***** プレビュー  Enter 0:発生(e 5)　 F5 1:発生(e 5)　
                If fnc実行条件チェック() = True Then                                            '実行条件チェック
                    If Fncデーター取得() = True Then                                    'データ取得処理 戻り値： FALSE時データカウント 0件 TRUE:取得データ有り
                        gintPrintType = 1                                                               '印字タイプ
                        objFrmRptPrint.ShowDialog()                                                     'プリントフォーム出力
                        objFrmRptPrint = Nothing                                                        'プリントフォームクリア
                    End If

                End If
            Case C_F即印刷 '***** 即時印字
                If fnc実行条件チェック() = True Then                                            '実行条件チェック
                    If Fncデーター取得() = True Then                                    'データ取得処理 戻り値： FALSE時データカウント 0件 TRUE:取得データ有り
                        SubMSG_Display_1(24, 24)
                        gintPrintType = 2                                                               '印字タイプ
                        objFrmRptPrint.ShowDialog()                                                     'プリントフォーム出力
                        objFrmRptPrint = Nothing                                                        'プリントフォームクリア
                        SubMSG_Display_1(25, 25)
                    End If
                End If
            Case C_FＰＤＦ '***** ＰＤＦ   F7 1:発生(e 7)　
                If fnc実行条件チェック() = True Then                                            '実行条件チェック
                    If Fncデーター取得() = True Then                                    'データ取得 戻り値： FALSE時データカウント 0件 TRUE:取得データ有り
                        ' The PDF file dialog comes first. Only status 0 goes on to print with
                        ' type 3; cancel or a bad name stops here with its footer message.
                        intFC = subPDFFile_Out()
                        If intFC = 0 Then
                            SubMSG_Display_1(28, 28)
                            gintPrintType = 3                                                       '印字タイプ
                            objFrmRptPrint.ShowDialog()                                               'プリントフォーム出力
                            objFrmRptPrint = Nothing                                                  'プリントフォームクリア
                            SubMSG_Display_1(29, 29)
                        End If
                    Else
                        With gobjCommDB
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""       'メッセージファンクションキー表示
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If
            Case C_FＣＳＶ '***** CSV書出し F8 1:発生(e 8)　
                If fnc実行条件チェック() = True Then                                            '実行条件チェック
                    If Fncデーター取得() = True Then                                    'データ取得 戻り値： FALSE時データカウント 0件 TRUE:取得データ有り
                        Call subＣＳＶ書出処理()
                    Else
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""       'メッセージファンクションキー表示
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Blocks every output while the dialog reports an input error (mblnERR_On) and shows message
    ''' 17 on the footer; otherwise returns True.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnRtn As Boolean = True
        With gFrmプリント範囲

            'エラーがある場合
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       'メッセージファンクションキー表示
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False                    'データ取得処理中止

            End If

        End With
        Return blnRtn

    End Function

    '***** PDFファイル出力 *******************************************************************
    Private Function subPDFFile_Out() As Integer
        ' Reuses the common CSV writer's settings and file dialog for the PDF file. The folder is
        ' always gstrIniPDF_PATH, with no last-used choice, and the default name ends in ".PDF".
        ' Messages 29, 21, 23 and 20 are shown for status 0, 1, 2 and any other value, and the
        ' status is returned unchanged.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"                                    '共通クラス CSVファイル書出し用タイトル
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH                                                                               '共通クラス CSVファイル書出し用パス
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"               '共通クラス CSVファイル書出し用デフォルトファイル名
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"                                                                        '共通クラス CSVファイル書出し用フィルター INIファイルの場合
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"                                                                             '共通クラス CSVファイル書出し用フィルターCHKファイル名
        gobjCommDB.pfcCSV_Write_Main()                                                                                  '共通クラス CSVファイル書出し処理
        Select Case gobjCommDB.mintCSV_Write_Status                                       '共通クラス CSVファイル書出し用ステータス
            Case 0              '正常終了
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       'メッセージファンクションキー表示
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1              '***** キャンセル時
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       'メッセージファンクションキー表示
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2              '***** 長さが0以下のファイル名
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       'メッセージファンクションキー表示
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else           '***** その他
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1       'メッセージファンクションキー表示
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

        Return gobjCommDB.mintCSV_Write_Status

    End Function

    '画面定義 XMLデータ
    Public Structure XmlData
        ''' <summary>
        ''' Each field holds one comma-separated record as built in subXML_NoFile. XmlSerializer
        ''' maps public fields, and the serializer field at the top of the class is created for this
        ''' type.
        ''' </summary>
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
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlカラー名称 As String
        Public Xmlサイズ名称 As String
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
