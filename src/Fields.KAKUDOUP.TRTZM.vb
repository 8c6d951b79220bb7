' Builds the Oracle SELECT text for two detail tables, KAKUDOUP and TRTZM, into mstrSQLM. Each
' builder starts the statement with KAISYA as the first column. It then adds a company filter,
' taken either from gintIni会社 or from the mintKAISYA_F to mintKAISYA_T range, and a DELDATE filter
' chosen by that table's own error flag. The column, condition and sort parts are filled from the
' public settings gPara取得M, gPara基本 and mintOrder, which callers must set before a builder runs.
' The parts are kept in separate fields and joined only at the end as head, items, FROM, WHERE,
' ORDER BY, and the KAKUDOUP helpers each append only to their own part.
Option Strict Off
Option Explicit On

Imports clsCommDB
Imports System.Data.OleDb
Imports Oracle.DataAccess.Client

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    'Component Designer で必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbrsyori As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Read by subMake_SQL_TRTZM, where 0 and any non-zero value select different MKUBN value
    ''' pairs.
    ''' </summary>
    Public gintBaraType As Integer          '単品／バラ区分

    'データセット格納先テーブル指示
    Public gintTABLE As Integer
    Public gblnGeT明細 As Boolean     '明細取得ON/OFF
    Public gblnGet合計 As Boolean     '明細取得ON/OFF
    Public gblnFrmDisp As Boolean     ' F2,F3切換え用
    Public gblnSort As Boolean        'ソート指定でF2起動
    Public gblnTNAERR As Boolean      '担当名無しエラー
    Public gblnSIENDDATE As Boolean      'セール終了日
    Public gblnSIIRE_ERR As Boolean      '商品仕入マスター検索エラーフラグ
    Public gblnIDO_ERR As Boolean      '移動明細検索エラーフラグ
    Public gblnTANATZ_ALL As Boolean '店間データ対象（全店全てデータを取る時）
    Public gblnHACYU_ERR As Boolean   '発注データ検索エラーフラグ
    Public gblnSITZT_ERR As Boolean   '仕掛(計上)検索エラーフラグ
    Public gblnURTZT_ERR As Boolean   '売上累計検索エラーフラグ
    Public gblnURTZM_ERR As Boolean   '売上DB検索エラーフラグ
    Public gblnTRTZT_ERR As Boolean   '取引累計検索エラーフラグ
    ''' <summary>
    ''' Chooses the DELDATE condition for TRTZM: False keeps only DELDATE 0, True also admits
    ''' 99999999.
    ''' </summary>
    Public gblnTRTZM_ERR As Boolean   '取引DB検索エラーフラグ
    Public gblnTNATZ_ERR As Boolean   '店間累計検索エラーフラグ
    Public gblnKAKUDOUP_ERR As Boolean  '確定登録検索エラーフラグ

    Public gintKUBN_Type As Integer = 0        '区分選択  1:売上/返品、2:掛け/現金、3:過剰/仮売、4:その他
    Public gblnKUBN_1 As Boolean = False
    Public gblnKUBN_2 As Boolean = False
    Public gblnKUBN_3 As Boolean = False

    Public gintURTZT_Type As Integer = 0        '売上累計区分 0:基本データ、1:追加売上、2:換金票、3:短枠 
    Public gblnInSONOYA As Boolean = False      '卸出荷明細を外す
    Public gblnUrtzm_9394 As Boolean = False    'URTZM登録削除扱い
    Public gblnHACYU_HT As Boolean = False      '発注分店管理データも対象
    Public gblnUseJUTZT As Boolean = False      '在庫累計データを対象にする

    ' Ｗ1,Ｗ2追加対応　'13.10.29
    Public gintUriITAK_ON As Integer = 0        '売上委託展開フラグ

    'ファンクション対象項目選択変数
    Public mblnTenpoFree As Boolean       '店舗
    Public mudtTENPO_SET() As Integer
    Public mintTENPO_Free_MAX As Integer
    Public mstrWhereInTenpo As String     '店間・店問区分

    Public mblnBumonFree As Boolean       '大分類
    Public mudtBUMON_SET() As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mstrWhereInBumon As String

    Public mblnSiireFree As Boolean       '仕入先
    Public mudtSIIRE_SET() As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mstrWhereInSiire As String

    Public mblnMakerFree As Boolean       'メーカー
    Public mudtMAKER_SET() As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mstrWhereInMaker As String

    Public mblnKisetuFree As Boolean       '季節
    Public mudtKISETU_SET() As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mstrWhereInKisetu As String

    Public mblnKMFFree As Boolean    'SETテーブル振分け
    Public mudtKMF_SET() As Long
    Public mintKMF_Free_MAX As Integer
    Public mstrWhereInKMF As String

    'ファンクション対象 会社（2014.01.20 added）
    Public mblnKAISYA_FT As Boolean = False
    ''' <summary>
    ''' Inclusive lower and upper company codes, 0 and 999 by default, used instead of gintIni会社
    ''' when mblnKAISYA_FT is True. KAISYA is wrapped in NVL, so a null company counts as 0 and
    ''' falls inside the default range.
    ''' </summary>
    Public mintKAISYA_F As Integer = 0
    Public mintKAISYA_T As Integer = 999
    ''' <summary>
    ''' Condition settings indexed by item number. subKAKUDOUP_Where reads indexes 1 to 40 and uses
    ''' blnWhereFlag, lngFrom and lngTo, so slot 0 and slots above 40 play no part in the KAKUDOUP
    ''' query.
    ''' </summary>
    Public gPara基本(50) As 基本項目

    ''' <summary>
    ''' Column selections for the detail query. subKAKUDOUP_Item checks blnGetFlag at indexes 1 to
    ''' 60, but only 2 to 45 map to KAKUDOUP columns.
    ''' </summary>
    Public gPara取得M(100) As 取得項目
    Public gPara取得T(80) As 取得項目

    '   定義定数

    '　取得データ
    Public gblnCancel As Boolean
    Public gintRowCoM As Integer                    '仮抽出Cnt取得用
    Public gintRowCoT As Integer                    '仮抽出Cnt取得用 

    Public gdtbOutTableM As New DataTable
    Public gdtbOutTableT As New DataTable
    '　画面用定数

    '取得項目定数
    Private Const C_日付 As Integer = 1
    Private Const C_時間 As Integer = 2
    Private Const C_店舗 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入 As Integer = 7
    Private Const C_メー As Integer = 8
    Private Const C_クラ As Integer = 9
    Private Const C_商品 As Integer = 10
    Private Const C_担当 As Integer = 11
    Private Const C_顧客 As Integer = 12
    Private Const C_客層 As Integer = 13
    Private Const C_酒級 As Integer = 14
    Private Const C_予１ As Integer = 15
    Private Const C_予２ As Integer = 16
    Private Const C_予３ As Integer = 17
    Private Const C_予４ As Integer = 18
    Private Const C_予５ As Integer = 19
    Private Const C_予６ As Integer = 20

    '  取得項目
    'アプリケーション情報取得
    Public gstrName As String = "Mate_VB BUMON_OUT"
    Public gstrVER As String = ""
    Public gstrPGMID As String = "Frmモニター明細_NE"

    'グローバル初期値
    Public gobjCommDB As New mclsCommDB
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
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
    Public gintIni端末Level As Integer       '0:通常端末、1:出荷事務所端末
    Public gintIni担当Level As Integer       '0:通常担当、1:パスワード認証担当
    Public gintIniメンテMode As Integer      '0:通常モード、1:メンテモード
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gstrAPL_PATH As String

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    'VB⇔Oracle
    Public gcnnMate As New OracleConnection
    Public gcmdMate As New OracleCommand

    Private mbln強制終了 As Boolean = False
    Private mblnDBOpen As Boolean

    Private mdtbDataM As DataTable
    Private mdtbDataT As DataTable


    '内部変数 
    Private mstr取得(60) As String         '取得項目
    ''' <summary>
    ''' Sort codes read at positions 1 to mintOrder_Max by the order builder. Position 0 is never
    ''' read, and mintOrder_Max must stay within 0 to 30 or the loop runs past the array.
    ''' </summary>
    Private mintOrder(30) As Integer       '並替指定
    Private mintOrder_Max As Integer       '並替マックス件数

    ''' <summary>
    ''' Finished detail statement, rebuilt by each builder from the _Head, _Item, _From, _Where and
    ''' _Order parts below. _Item and _Order depend on their leading and trailing commas to fit
    ''' together.
    ''' </summary>
    Private mstrSQLM As String             '抽出SQL文
    Private mstrSQLM_Head As String
    Private mstrSQLM_Item As String
    Private mstrSQLM_From As String
    Private mstrSQLM_From0 As String
    Private mstrSQLM_From1 As String
    Private mstrSQLM_From2 As String
    Private mstrSQLM_Where As String
    Private mstrSQLM_Where1 As String
    Private mstrSQLM_Order As String

    Private mstrSQLT As String             'トータルSQL文
    Private mstrSQLT_Head As String
    Private mstrSQLT_Item As String
    Private mstrSQLT_From As String
    Private mstrSQLT_From0 As String
    Private mstrSQLT_From1 As String
    Private mstrSQLT_From2 As String
    Private mstrSQLT_Where As String
    Private mstrSQLT_Where1 As String
    Private mstrSQLT_Order As String

    Private mblnTable(10) As Boolean        'テーブル結合の有無（１．ＢＵＭＯＮ，２．ＢＵＮＲＩ，３．ＳＹＯＨＩ））
    Private mstrSORT As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the KAKUDOUP detail query into mstrSQLM. The fixed parts are set first because the
    ''' helpers append to them: subKAKUDOUP_Where adds AND clauses after the company and DELDATE
    ''' conditions, and subKAKUDOUP_Order adds to the ORDER BY opener. Resetting mstrSQLM_Item to
    ''' empty matters for the same reason, since columns from an earlier build would otherwise
    ''' repeat.
    ''' </summary>
    Private Sub subMake_SQL_KAKUDOUP()
        '【T001】 確定登録(W00_KAKUDOUPテーブル）
        mstrSQLM = ""
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "    'KEY
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  KAKUDOUP A "
        ' With mblnKAISYA_FT False and gintIni会社 = 3 this gives WHERE NVL(A.KAISYA, 0 ) = 3. With
        ' the flag set and the default range it gives BETWEEN 0 AND 999.
        If mblnKAISYA_FT = False Then
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        If gblnKAKUDOUP_ERR = False Then
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            ' When the flag is set, rows marked with DELDATE 99999999 are returned together with
            ' live rows (DELDATE 0). The flag tested here is gblnKAKUDOUP_ERR, this table's own.
            ' DELDATE has no NVL, so rows with a null DELDATE never match either branch.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If

        ' The ORDER BY opener is always followed by at least DENP and GYO, which subKAKUDOUP_Order
        ' appends last, so the clause is never left empty.
        mstrSQLM_Order = " ORDER BY "
        Call subTable_Chk_Clear()
        Call subKAKUDOUP_Item()
        Call subKAKUDOUP_Where()
        Call subKAKUDOUP_Order()
        ' No separators are added here. Each part carries its own leading space, and each item
        ' column starts with a comma so that it follows the KAISYA column in the head.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From &
                    mstrSQLM_Where & mstrSQLM_Order
    End Sub
    ''' <summary>
    ''' Appends one NVL-wrapped column for each selected item, with a leading comma so it follows
    ''' KAISYA from the head. Numeric columns default to 0, and the text columns HINBAN, COLOR,
    ''' SSIZE, MEMO and PGMID default to a single space. Each alias repeats the column name, so the
    ''' result columns keep the table's names. Columns come out in index order whatever order the
    ''' flags were set in: flags at 4 and 2 give S_DATE then TENPO.
    ''' </summary>
    Private Sub subKAKUDOUP_Item()
        Dim ii As Integer
        ' Index 1 and indexes 46 to 60 have no case, so setting their flags adds nothing. The loop
        ' never reads beyond 60 although gPara取得M goes to 100.
        For ii = C_日付 To 60
            ' 2015.01.12 
            If gPara取得M(ii).blnGetFlag = True Then
                Select Case ii
                    Case 2
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE    ,0  )  AS  S_DATE  "
                    Case 3
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GRUP      ,0  )  AS  GRUP   "
                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0  )  AS  TENPO   "
                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN      ,0  )  AS  KUBN    "
                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP      ,0  )  AS  DENP   "
                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO       ,0  )  AS  GYO   "
                    Case 8
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN       ,0  )  AS  JAN     "
                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON     ,0  )  AS  BUMON   "
                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE     ,0  )  AS  SIIRE    "
                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER     ,0  )  AS  MAKER     "
                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN    ,' ')  AS  HINBAN    "
                    Case 13
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR     ,' ')  AS  COLOR   "
                    Case 14
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE     ,' ')  AS  SSIZE   "
                    Case 15
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO    ,0  )  AS  COLONO   "
                    Case 16
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO    ,0  )  AS  SIZENO   "
                    Case 17
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU    ,0  )  AS  KISETU   "
                    Case 18
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU      ,0  )  AS  KOSU     "
                    Case 19
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.WARI      ,0  )  AS  WARI      "
                    Case 20
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN_O    ,0  )  AS  DKIN_O    "
                    Case 21
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN_N    ,0  )  AS  DKIN_N "
                    Case 22
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS_O   ,0  )  AS  DKINS_O "
                    Case 23
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS_N   ,0  )  AS  DKINS_N    "
                    Case 24
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN_O    ,0  )  AS  UKIN_O    "
                    Case 25
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN_N    ,0  )  AS  UKIN_N   "
                    Case 26
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS_O   ,0  )  AS  UKINS_O    "
                    Case 27
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS_N   ,0  )  AS  UKINS_N   "
                    Case 28
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN_S    ,0  )  AS  DKIN_S   "
                    Case 29
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN_S    ,0  )  AS  UKIN_S  "
                    Case 30
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.D_KOUSIN  ,0  )  AS  D_KOUSIN    "
                    Case 31
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KDATE     ,0  )  AS  KDATE   "
                    Case 32
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SUKIN     ,0  )  AS  SUKIN    "
                    Case 33
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.RIYUCD    ,0  )  AS  RIYUCD   "
                    Case 34
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTOO    ,0  )  AS  TANTOO   "
                    Case 35
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEMO      ,' ')  AS  MEMO  "
                    Case 36
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KAKUTEI   ,0  )  AS  KAKUTEI   "
                    Case 37
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAISYO    ,0  )  AS  TAISYO    "
                    Case 38
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JIKKOU    ,0  )  AS  JIKKOU   "
                    Case 39
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE   ,0  )  AS  SETDATE"
                    Case 40
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE   ,0  )  AS  HENDATE "
                    Case 41
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE   ,0  )  AS  DELDATE "
                    Case 42
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE   ,0  )  AS  KOSDATE   "
                    Case 43
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME   ,0  )  AS  KOSTIME  "
                    Case 44
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO    ,0  )  AS  TNMTNO   "
                    Case 45
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID     ,' ')  AS  PGMID  "
                    Case Else
                        ' Nothing to Do 
                End Select
            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds AND conditions to mstrSQLM_Where from gPara基本 for five items: 1 on S_DATE, 3 on TENPO,
    ''' 6 on BUMON, 8 on MAKER and 38 on GRUP. Each item follows the same rule. Equal bounds give an
    ''' equality test. A range from 0 up to the item's top sentinel or beyond adds nothing, because
    ''' it covers every value. Any other range gives an inclusive BETWEEN. Bounds are concatenated
    ''' as numbers, so lngFrom 20140101 and lngTo 20140131 on item 1 add AND A.S_DATE BETWEEN
    ''' 20140101 AND 20140131.
    ''' </summary>
    Private Sub subKAKUDOUP_Where()
        Dim ii As Integer

        For ii = C_日付 To 40
            With gPara基本(ii)
                '   基本項目が設定されていない場合、処理を無視
                If .blnWhereFlag = False Then
                Else
                    ' Cases listed without a body, and indexes with no case such as 34, add no
                    ' condition even when their where flag is set.
                    Select Case ii
                        Case 39
                        Case 1                                  ' 年月                -> 年月日 -> YYYYMMDD時間
                            ' When item 2 also has its where flag set, item 1 adds no S_DATE
                            ' condition, and case 2 adds none either.
                            If gPara基本(2).blnWhereFlag = True Then
                            ElseIf .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.S_DATE = " & .lngFrom
                            Else
                                ' Example: lngFrom 0 with lngTo 99999999 is the full date range
                                ' and adds nothing, while lngFrom 0 with lngTo 20141231 adds a
                                ' BETWEEN.
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 2                                  ' 時間帯              -> 年月日 -> YYYYMMDD時間
                        Case 3                                  ' 店舗                -> 店舗
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.TENPO = " & .lngFrom
                            Else
                                ' The store sentinel is 99999: 0 to 99999 adds nothing, while 5 to
                                ' 5 adds AND A.TENPO = 5.
                                If .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 4                                  ' 大分                ->
                        Case 5                                  ' 小分                ->
                        Case 6                                  ' 部門                -> 部門
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.BUMON = " & .lngFrom
                            Else
                                ' The BUMON full-range sentinel is 9999.
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 7                                  ' 仕入先              ->
                        ' Item 8 filters A.MAKER, with 999999999 as its full-range sentinel.
                        Case 8                                  ' 仕入先              -> 業(簡)番
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.MAKER = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 9                                  ' メーカー            -> 部門
                        Case 10                                 ' メーカー            ->
                        Case 11                                 ' メーカー            ->
                        Case 12                                 ' メーカー            ->
                        Case 13                                 ' クラス              ->
                        Case 14                                 ' クラス              ->
                        Case 15                                 ' クラス              ->
                        Case 16                                 ' クラス              ->
                        Case 17                                 ' クラス              ->
                        Case 18                                 ' 商品                ->
                        Case 19                                 ' 商品                ->
                        Case 20                                 ' 商品                ->
                        Case 21                                 ' 商品                ->
                        Case 22                                 ' 商品                ->
                        Case 23                                 ' 商品                ->
                        Case 24                                 ' 客層                ->
                        Case 25                                 ' 客層                ->
                        Case 26                                 'サイズ               ->
                        Case 27                                 '色                   ->
                        Case 28                                 '季節
                        Case 29                                 ' 担当                ->
                        Case 30                                 ' 担当                ->
                        Case 31                                 '顧客                 ->
                        Case 32                                 ' 商品                ->
                        Case 33                                 '担当                 ->
                        Case 35                                 '担当                 ->
                        Case 36                                 ' 項目                ->
                        Case 37                                 ' キー                ->
                        Case 38                                 'ランク              ->
                            ' Only case 38 reaches this block, because each case label above it is
                            ' a separate empty case. It filters A.GRUP, with 999 as the full-range
                            ' sentinel.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.GRUP = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where &
                                                      "  AND  A.GRUP BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                    End Select
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Appends one column for each sort code to the ORDER BY opener, in the order the codes sit in
    ''' mintOrder from position 1. The codes use their own numbering, not the item numbers of
    ''' subKAKUDOUP_Item: code 1 is S_DATE and code 2 is GRUP. Example: mintOrder_Max 2 with codes 3
    ''' and 8 gives ORDER BY A.TENPO, A.BUMON, A.DENP, A.GYO.
    ''' </summary>
    Private Sub subKAKUDOUP_Order()

        Dim ii As Integer
        '   並替SQL文作成

        For ii = 1 To mintOrder_Max
            ' Codes 5, 6, 17 to 31, 33, 35, 36 and any code outside 1 to 39 add no column and
            ' leave the order unchanged.
            Select Case mintOrder(ii)
                Case 1
                    mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2
                    mstrSQLM_Order = mstrSQLM_Order & " A.GRUP  , "
                Case 3
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                Case 4
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN  , "
                Case 5
                Case 6
                Case 7
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN  , "
                Case 8
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 9
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 10
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 11
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 12
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR  , "
                Case 13
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE  , "
                Case 14
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 15
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 16
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU  , "
                Case 17
                Case 18
                Case 19
                Case 20
                Case 21
                Case 22
                Case 23
                Case 24
                Case 25
                Case 26
                Case 27
                Case 28
                Case 29
                Case 30
                Case 31
                Case 32
                    mstrSQLM_Order = mstrSQLM_Order & " A.KDATE  , "
                Case 33
                Case 34
                    mstrSQLM_Order = mstrSQLM_Order & " A.RIYUCD  , "
                Case 35
                Case 36
                Case 37
                    mstrSQLM_Order = mstrSQLM_Order & " A.KAKUTEI  , "
                Case 38
                    mstrSQLM_Order = mstrSQLM_Order & " A.TAISYO  , "
                Case 39
                    mstrSQLM_Order = mstrSQLM_Order & " A.JIKKOU  , "
                Case Else
            End Select
        Next

        ' DENP and GYO are always the last sort keys and carry no trailing comma, which closes the
        ' comma left by the previous column. With mintOrder_Max 0 they are the only keys, and a
        ' duplicate code adds its column twice.
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.GYO "
    End Sub


    ''' <summary>
    ''' Builds the TRTZM detail query into mstrSQLM with the same company and DELDATE handling as
    ''' the KAKUDOUP builder, using gblnTRTZM_ERR for the DELDATE choice. It also adds an MKUBN
    ''' condition taken from gintBaraType. That condition is appended right after the DELDATE test,
    ''' before the three TRTZM helpers are called.
    ''' </summary>
    Private Sub subMake_SQL_TRTZM()
        '【T007】
        mstrSQLM = ""
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "    'KEY
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  TRTZM A "
        If mblnKAISYA_FT = False Then
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        If gblnTRTZM_ERR = False Then
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If

        mstrSQLM_Order = " ORDER BY "
        Call subTable_Chk_Clear()

        ' gintBaraType 0 keeps MKUBN 0 and 1, and every other value, negative ones included, keeps
        ' MKUBN 0 and 2. Rows with a null MKUBN match neither list.
        If gintBaraType = 0 Then
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 1 ) "

        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 2 ) "

        End If


        Call subTRTZM_Item()
        Call subTRTZM_Where()
        Call subTRTZM_Order()

        ' Assembled in the same head, items, FROM, WHERE, ORDER BY order as the KAKUDOUP query.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From &
                    mstrSQLM_Where & mstrSQLM_Order
    End Sub


End Class
