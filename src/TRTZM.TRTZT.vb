' Builds the Oracle-style SQL text that reads the TRTZT table, plus the ORDER BY text for the
' TRTZM query, and prepares the key columns of the two DataTables that receive the rows.
' subMake_SQL_TRTZT is the entry point for the TRTZT query: it picks a key layout, seeds the
' SELECT, FROM, WHERE and ORDER BY fragments, then calls subTRTZT_Item, subTRTZT_Where and
' subTRTZT_Order, which each append to one fragment before the pieces are joined into mstrSQLT.
' The column choices come from the shared parameter arrays gPara取得T (columns to fetch) and gPara基本
' (filters), and the sort order from mintOrder. subTRTZM_Order instead appends to mstrSQLM_Order
' and may first call the table-join helpers so that aliases B, C and D exist.
Option Strict Off
Option Explicit On
Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form

    '------<< 取得データパラメータ >>------
    '   定義は、[frmPara]を参照して下さい。
    '

    '総額等のDBの抽出条件のキー

    '組織データ選択時のパラメータ

    '   取引データのパラメータ
    '
    '   各ファイルデータラインのバッファー
    '   └gdtbOutTableT  項目配列

    '   各ファイルデータ（状態DBカラム－＞部課／ビュー－＞データテーブルに備わった項目）
    '   └DB カラム－＞部課（マッピング）
    '       １．１店舗１日にデータが２つ以上になるその他
    '       ２．店員きろく票データ
    '       ３．得意先別売上データ
    '       ４．従業員別売上データ
    '       ５．伝票明細データ(6)
    '   └ビュー－＞データテーブルに備わった項目
    '       ６．商品別売上データ

    '連結会社追加

    '■明細の取得 ↓↓↓
    '   商品別売上データ用定数
    '   商品別売上データテーブル
    '   出力項目並び順
    '   Where文作成文字列
    '   SQL文作成文字列　【取引】

    '   ソート文字列
    '■明細の取得 ↑↑↑

    '''＜<< SQL文書作成関連 >>＞'''
    '
    'ＳＱＬ文書作成（Ｍモニター）
    Private Sub subTRTZM_Order()        'OrderBy項目文の作成
        '
        '   注）入力値ごとにデータの検証（範囲オーバーしていないか）をしないといけない。
        '   　　→Ｖｆと範囲が一致しないため【●要検討】
        Dim intPre As Integer

        ' Walks the sort keys in the order the user entered them (mintOrder(1) to
        ' mintOrder(mintOrder_Max)) and appends each column to whatever mstrSQLM_Order already
        ' holds, so the caller must have put the ORDER BY keyword there first. Every appended
        ' column ends with a comma because the fixed A.DENP, A.GYO, A.BGYO tail is always added
        ' after the loop and closes the list; with no keys the clause is just that tail.
        For intPre = 1 To mintOrder_Max
            '入力順に項目選択
            Select Case mintOrder(intPre)
                Case 1      ' 年月日
                    mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2      ' 時間
                    mstrSQLM_Order = mstrSQLM_Order & " A.UTIME  , "
                Case 3      ' 店舗
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                ' Sorting by C.GRUP needs the joins behind aliases B and C, so subBUMON_Add and
                ' subBUNRI_Add run first whenever mblnTable(1) or mblnTable(2) is still False; the
                ' B join is added before the C join.
                Case 4      ' 統括        Ｖｆには存在しない項目
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "
                Case 5      ' 部門
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "
                Case 6      ' 部課
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 7      ' 仕入先      Ｖｆ元売上データ - 得意先
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 8      ' メーカー     Ｖｆ元売上データ - 得意先
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 9      ' クラス       Ｖｆには存在しない項目
                    ' Column D.CLASS comes from the joined table behind alias D, so subSYOHN_Add
                    ' runs first unless mblnTable(3) already shows that join is in place; case 14
                    ' uses the same check for D.SYUKYU.
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "
                Case 10     ' ＪＡＮコード 商品別売上データ - 得意先
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "
                Case 11     ' 担当コード   ※ＶＦは選択が従業員コードになっている。
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "
                Case 12     ' 顧客コード  ※ＶＦは選択が得意先コードになっている。
                    mstrSQLM_Order = mstrSQLM_Order & " A.KYAKU  , "
                Case 13     ' 客層コード  Ｖｆ商品別売上データ 得意先
                    mstrSQLM_Order = mstrSQLM_Order & " A.KYKSO  , "
                Case 14     ' 集約コード
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "
                Case 15     ' レジ機
                    mstrSQLM_Order = mstrSQLM_Order & " A.REGNO  , "
                ' A Case with no statements adds nothing to the clause, because Visual Basic
                ' Select Case never falls through to the next Case; codes 16, 19, 20, 23, 24, 26
                ' to 29 and 34 are silently skipped as sort keys.
                Case 16     ' レジ担当者
                Case 17     ' トラン通番
                    mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO , "
                Case 18     ' 伝票区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "
                Case 19     ' 伝票枚数
                Case 20     ' レジ金額
                Case 21     ' 特売区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "
                Case 22     ' 委託区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23     ' 仮伝票
                Case 24     ' 設定日付
                Case 25     ' 返品日付（期間）
                    ''Ｖｆは期間で検索されている

                    mstrSQLM_Order = mstrSQLM_Order & " A.DDATE   , "
                Case 26     ' 取消区分
                Case 27     ' 登録区分
                Case 28     ' ＰＯＳ区分
                Case 29     ' 担当者コード
                Case 30     '季節コード
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "
                Case 31     ' 品番
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32     ' カラーNO
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 33     ' サイズNo
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34     'コンサル区分
                Case 35     ' カラー
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36     ' サイズ
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
            End Select
        Next
        '●ＶＦ A.GYO が A.BGYOの代用をしているため
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.GYO , A.BGYO "
    End Sub
    '
    'ＳＱＬ文書作成（商品）
    '
    '
    '取引データ用SQL定義
    '
    Private Sub subMake_SQL_TRTZT()
        '
        '   ●明細の取得　対応 ☆★☆
        '入力項目数に応じた処理
        If gPara取得T(C_商品).blnGetFlag = True Then
            ' When the product flag of gPara取得T is set, the key layout that adds the line number
            ' GYO is used, so several lines of one slip can be held as separate rows; otherwise
            ' the nine-column layout without GYO is used. Both helpers add columns to mdtbDataT
            ' and gdtbOutTableT, and DataColumnCollection.Add throws if a column name already
            ' exists, so this method expects fresh tables each time.
            subTRTZT_Key_9_Set()    '
        Else
            subTRTZT_Key_Set()      '取引データ用キー項目設定
        End If
        '
        '   メイン項目
        mstrSQLT = ""
        ' The SELECT starts with KAISYA alone, and every column that subTRTZT_Item appends begins
        ' with a comma, so the list stays well formed however many optional columns follow.
        mstrSQLT_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        '
        mstrSQLT_Item = ""

        '
        mstrSQLT_From = " FROM  TRTZT A "
        '
        '連結対応により、比較対象とする会社を範囲選択とする
        If mblnKAISYA_FT = False Then
            ' With a single company the filter is an equality on gintIni会社; when mblnKAISYA_FT is
            ' True the consolidated range mintKAISYA_F to mintKAISYA_T is used. NVL maps a null
            ' KAISYA to 0, so rows without a company match only a filter that covers 0.
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            ''Ｖｆ　WhereのTRTZTに　 A.DELDATE=0 が必ず付いているが今はそのままにしてある
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        '取消し伝票を含む場合と含まない場合のＳＱＬの切り替え
        If gblnTRTZT_ERR = False Then                       '取消し伝票を含まない場合
            ' Without the cancelled-slip option only rows whose DELDATE is 0 are read.
            mstrSQLT_Where = mstrSQLT_Where & " AND A.DELDATE = 0 "
        Else
            ' With gblnTRTZT_ERR True the IN list also admits rows whose DELDATE is 99999999, the
            ' value this branch treats as a cancelled slip.
            mstrSQLT_Where = mstrSQLT_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If
        '
        mstrSQLT_Order = " ORDER BY "
        '
        Call subTRTZT_Item()    '項目(ｾﾚｸﾄ文)
        ' The three builders must run after the fragments above are seeded, because each only
        ' appends: subTRTZT_Where adds AND conditions behind the company and DELDATE filter, and
        ' subTRTZT_Order adds columns behind the ORDER BY keyword.
        Call subTRTZT_Where()   '条件(Where文)
        Call subTRTZT_Order()   '順(Order By文)
        ' Joining in head, items, FROM, WHERE, ORDER BY order gives the final text; for example,
        ' with no optional columns, filters or sort keys the result selects the nine fixed columns
        ' from TRTZT A, filters by company and DELDATE, and ends with ORDER BY A.DENP.
        mstrSQLT = mstrSQLT_Head & mstrSQLT_Item & mstrSQLT_From & mstrSQLT_Where & mstrSQLT_Order
    End Sub

    '取引データ項目文の作成
    Private Sub subTRTZT_Item()
        '
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.S_DATE  ,0  )  AS  S_DATE  "
        ' The columns from KAISYA at the head through DKUBN here are always selected because they
        ' are exactly the primary key columns that subTRTZT_Key_Set puts on the receiving tables,
        ' so every fetched row can fill its key.
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TENPO   ,0  )  AS  TENPO   "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.REGNO   ,0  )  AS  REGNO   "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KUBN    ,0  )  AS  KUBN    "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KYAKU   ,0  )  AS  KYAKU   "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DDATE   ,0  )  AS  DDATE   "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DENP    ,0  )  AS  DENP    "
        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DKUBN   ,0  )  AS  DKUBN   "

        For I = 1 To 60
            If gPara取得T(I).blnGetFlag = True Then
                Select Case I
                    Case 7      ' コーナーコード
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.CCD     ,0  )  AS  CCD     "
                    Case 10     ' 行番号
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.GYO     ,0  )  AS  GYO     "
                    Case 11     ' 担当コード
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TANTO   ,0  )  AS  TANTO   "
                    Case 12     ' 客層コード
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KYKSO   ,0  )  AS  KYKSO   "
                    Case 13     ' タイム
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.UTIME   ,0  )  AS  UTIME   "
                    Case 15     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA1   ,0  )  AS  DATA1   "
                    Case 16     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA2   ,0  )  AS  DATA2   "
                    Case 17     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA3   ,0  )  AS  DATA3   "
                    Case 18     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA4   ,0  )  AS  DATA4   "
                    Case 19     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA5   ,0  )  AS  DATA5   "
                    Case 20     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA6   ,0  )  AS  DATA6   "
                    Case 21     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA7   ,0  )  AS  DATA7   "
                    Case 22     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA8   ,0  )  AS  DATA8   "
                    Case 23     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA9   ,0  )  AS  DATA9   "
                    Case 24     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA10  ,0  )  AS  DATA10  "
                    Case 25     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA11  ,0  )  AS  DATA11  "
                    Case 26     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA12  ,0  )  AS  DATA12  "
                    Case 27     ' キーデータ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DATA13  ,0  )  AS  DATA13  "
                    Case 28     ' メモ
                        ' Text columns MEMO1, MEMO2 and PGMID default to a single space rather
                        ' than 0 when null, so the result column keeps a text type.
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.MEMO1   ,' ')  AS  MEMO1   "
                    Case 29     ' メモ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.MEMO2   ,' ')  AS  MEMO2   "
                    Case 30     ' 設定日付
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SETDATE ,0  )  AS  SETDATE "
                    Case 31     ' 変更日付
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.HENDATE ,0  )  AS  HENDATE "
                    Case 32     '削除フラグ
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DELDATE ,0  )  AS  DELDATE "
                    Case 33     '古日付
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KOSDATE ,0  )  AS  KOSDATE "
                    Case 34     '古時間
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KOSTIME ,0  )  AS  KOSTIME "
                    Case 35     'トラン通番
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TNMTNO  ,0  )  AS  TNMTNO  "
                    Case 36     '変更プログラム
                        mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.PGMID   ,' ')  AS  PGMID   "
                End Select

            End If

        Next I
        '
    End Sub

    '取引データ条件文の作成
    Private Sub subTRTZT_Where()
        ' These hold the combined date-and-time bounds built in Case 2, as date times 1000000 plus
        ' time; an eight-digit date times 1000000 gives a 14-digit number, which fits in a Long.
        Dim lngFromDateTime As Long        '比較用
        Dim lngToDateTime As Long        'Ｔｏ比較用

        ' Only the first 30 entries of gPara基本 are examined, and each adds a condition only when
        ' its blnWhereFlag is True; every condition starts with AND because the company filter
        ' always opens the WHERE clause.
        For I = 1 To 30 '最後のフィールドのDel（65)は、SQL(UTIME)でＶＦと合わせるため
            With gPara基本(I)
                If .blnWhereFlag = True Then
                    Select Case I
                        ' Code 30 is listed only so it matches no other branch; it adds no
                        ' condition.
                        Case 30
                        Case 1      ' 年月日
                            ''Ｖｆは、販売伝票だけを検索用に使用している場合に一行で作成ｓｒているため、
                            ''　対応できない　ゆえ、ここの結合の処理方法を、外部変数などにして、
                            ''　ＳＱＬ文書作成処理とは別のところで処理した方がよい【●注意】
                            If gPara基本(2).blnWhereFlag = True Then
                                ' When a time range is also set, the date is left to Case 2, which
                                ' combines both into one condition; Exit Select leaves only the
                                ' Select, and the loop carries on with the next index.
                                Exit Select
                            Else
                                ' Equal From and To values give an exact match instead of a
                                ' one-value range.
                                If .lngFrom = .lngTo Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  A.S_DATE = " & .lngFrom
                                Else
                                    ' The BETWEEN is skipped when the range is the full default,
                                    ' From 0 and To 99999999, since it would filter nothing;
                                    ' narrowing either end adds it, so From 0 To 500 still adds
                                    ' the condition. Later cases apply the same test with their
                                    ' own upper bound, such as 99999 for shops or 999 for KYKSO.
                                    If .lngFrom <> 0 Or .lngTo < 99999999 Then
                                        ''Ｖｆは、()でくくられてはいない
                                        mstrSQLT_Where = mstrSQLT_Where & "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                        Case 2      ' 時間区間
                            ' The time filter is used only together with a date filter; a time
                            ' range set without a date adds no condition at all.
                            If gPara基本(1).blnWhereFlag = True Then
                                ''Ｖｆ　(E.S_DATE  * 1000000 ) + A.UTIME
                                ''Ｖｆでは、ＴｒｔｚｄｌｔＦのS_DATEでもＴＲＴＺＴＦのS_DATEでも対応できるのか？
                                ''Ｖｆは()で囲われてない
                                ''＜注意＞
                                ''時間が前日ならば前日の伝票というデータの作りだった。
                                ''現在はまだシステムで対応していない。　○○
                                lngFromDateTime = gPara基本(1).lngFrom * 1000000 + .lngFrom
                                ' Inside With, .lngFrom and .lngTo are the time bounds of entry 2,
                                ' while gPara基本(1) gives the dates. For example, date From 5 and
                                ' time From 123000 give 5 * 1000000 + 123000 = 5123000, so one
                                ' range compares date and time together.
                                lngToDateTime = gPara基本(1).lngTo * 1000000 + .lngTo
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  (A.S_DATE * 1000000) + A.UTIME  " & "BETWEEN " & lngFromDateTime & " AND " & lngToDateTime
                            End If
                        Case 3      ' 店舗
                            ' In free shop selection mstrWhereInTenpo is appended directly after
                            ' A.TENPO, so it must carry its own operator and values, such as an IN
                            ' list.
                            If mblnTenpoFree = True Then
                                '   店舗自由指定の場合(=無指定を含む)
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO  " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO = " & .lngFrom
                                Else
                                    If .lngFrom <> 0 Or .lngTo < 99999 Then
                                        mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                        ' Codes 4 to 10 have no body, so their filters are ignored here; no Case
                        ' falls through to the TANTO filter under code 11.
                        Case 4      ' 統括
                        Case 5      ' 部門
                        Case 6      ' 部課
                        Case 7      ' 仕入先
                        Case 8      ' メーカー
                        Case 9      ' クラス
                        Case 10     ' ＪＡＮコード
                        Case 11     ' 担当者コード       ※ＶＦは、従業員コードだった
                            '文字列型の項目の時は、文字(全てが数字の場合も数字)
                            If .lngFrom = .lngTo Then
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TANTO = " & .lngFrom
                            Else
                                ' Codes 11, 12 and 17 treat 9999999999999 (13 digits) as the open
                                ' upper end; values are inserted as plain numeric literals without
                                ' quotes.
                                If .lngFrom <> 0 Or .lngTo < 9999999999999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 12     ' 顧客コード        ※ＶＦは、得意先コードだった
                            If .lngFrom = .lngTo Then
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  A.KYAKU = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 9999999999999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  A.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 13     ' 客層コード
                            If .lngFrom = .lngTo Then       '指定が": Vf がＴｏの数値が１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  A.KYKSO = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  A.KYKSO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 14     ' 集約コード
                        Case 15     ' レジ機
                            If .lngFrom = .lngTo Then       '指定が": Vf がＴｏの数値が１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.REGNO, 0) = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 9999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.REGNO, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 16     ' レジ担当者
                        Case 17     ' トラン通番
                            If .lngFrom = .lngTo Then       '指定が ": Vfよりは１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 9999999999999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 18     ' 伝票区分
                            '以下の場合以外はこの選択ではできない
                            '絶対的な取引--全てを求める場合
                            If gintKUBN_Type = 0 Then       '伝票区分の範囲選択
                                '範囲選択
                                If .lngFrom = .lngTo Then       '指定が ": Vfよりは1桁多い"
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                                Else
                                    If .lngFrom <> 0 Or .lngTo < 99 Then
                                        mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            Else
                                '伝票区分但し書き
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.KUBN , 0 ) IN( 0  "
                                ' The IN list always contains 0 and then adds 1, 2 and 3 for each
                                ' flag set; for example gblnKUBN_1 and gblnKUBN_3 True give IN( 0
                                ' , 1 , 3 ).
                                If gblnKUBN_1 = True Then
                                    mstrSQLT_Where = mstrSQLT_Where & " , 1 "
                                End If
                                If gblnKUBN_2 = True Then
                                    mstrSQLT_Where = mstrSQLT_Where & " , 2 "
                                End If
                                If gblnKUBN_3 = True Then
                                    mstrSQLT_Where = mstrSQLT_Where & " , 3 "
                                End If
                                mstrSQLT_Where = mstrSQLT_Where & "  ) "
                            End If
                        Case 19     ' 伝票枚数
                        Case 20     ' レジ金額
                            ' The filter for this code is applied to column A.DENP with 99999999
                            ' as the open upper end.
                            If .lngFrom = .lngTo Then           '指定が ": Vfよりは１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 99999999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 21     ' 特売区分
                        Case 22     ' 委託区分
                        Case 23     ' 仮伝票
                        Case 24     ' 設定日付
                        Case 25     ' 返品期間
                            If .lngFrom = .lngTo Then           '指定が ": Vfよりは１桁多い
                                ''Ｖｆは期間指定では使用されていない
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 99999999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 26     ' 取消区分
                        Case 27     ' 登録区分
                        Case 28     ' ＰＯＳ区分
                            If .lngFrom = .lngTo Then           '指定が ": Vfよりは１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DKUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom <> 0 Or .lngTo < 999 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DKUBN, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 29     ' 担当者コード
                            '文字列型の項目の時は、文字(全てが数字の場合も数字)
                            'Ｖｆはないが従業員コードと同じように文字にしたほうが良い
                            If .lngFrom = .lngTo Then           '指定が ": Vfよりは１桁多い
                                mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DATA13 , 0) = " & .lngFrom
                            Else
                                ' Code 29 filters column A.DATA13, and its open range is From 0 To
                                ' 9, so any To below 9 or any From other than 0 adds the BETWEEN.
                                If .lngFrom <> 0 Or .lngTo < 9 Then
                                    mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DATA13 , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                    End Select
                End If
            End With
        Next I
    End Sub

    '取引データ順文の作成
    Private Sub subTRTZT_Order()
        'OrderBy項目文の作成
        '   ●    項目対応に伴う修正 ☆★☆　
        Dim intPre As Integer
        '
        For intPre = 1 To mintOrder_Max
            '入力順に項目選択
            Select Case mintOrder(intPre)
                ' Codes 29 and 30 are matched here only to add nothing, like every other Case
                ' without statements in this Select.
                Case 29, 30     '終わりのコード
                Case 1          ' 年月日
                    mstrSQLT_Order = mstrSQLT_Order & " A.S_DATE , "
                Case 2          ' 時間
                    mstrSQLT_Order = mstrSQLT_Order & " A.UTIME  , "
                Case 3          ' 店舗
                    mstrSQLT_Order = mstrSQLT_Order & " A.TENPO  , "
                ' Codes 4 to 10 add no sort column because the TRTZT query selects from alias A
                ' only and has no joined tables; the same mintOrder codes in subTRTZM_Order do add
                ' columns.
                Case 4          ' 統括        Ｖｆには存在しない項目
                Case 5          ' 部門
                Case 6          ' 部課
                Case 7          ' 仕入先      Ｖｆ元売上データ - 得意先
                Case 8          ' メーカー     Ｖｆ元売上データ - 得意先
                Case 9          ' クラス       Ｖｆには存在しない項目
                Case 10         ' ＪＡＮコード 商品別売上データ - 得意先
                Case 11         ' 担当コード   ※ＶＦは選択が従業員コードになっている。
                    mstrSQLT_Order = mstrSQLT_Order & " A.TANTO  , "
                Case 12         ' 顧客コード  ※ＶＦは選択が得意先コードになっている。
                    mstrSQLT_Order = mstrSQLT_Order & " A.KYAKU  , "
                Case 13         ' 客層コード Ｖｆ商品別売上データ 得意先
                    mstrSQLT_Order = mstrSQLT_Order & " A.KYKSO  , "
                Case 14         ' 集約コード
                Case 15         ' レジ機
                    mstrSQLT_Order = mstrSQLT_Order & " A.REGNO  , "
                Case 16         ' レジ担当者
                Case 17         ' トラン通番
                    mstrSQLT_Order = mstrSQLT_Order & " A.TNMTNO , "
                Case 18         ' 伝票区分
                    mstrSQLT_Order = mstrSQLT_Order & " A.KUBN   , "
                Case 19         ' 伝票枚数
                Case 20         ' レジ金額
                Case 21         ' 特売区分
                Case 22         ' 委託区分
                Case 23         ' 仮伝票
                Case 24         ' 設定日付
                Case 25         ' 返品日付（期間） ｖｆは使われていない
                    mstrSQLT_Order = mstrSQLT_Order & " A.DDATE , "
                Case 26         ' 取消区分
                Case 27         ' 登録区分
                Case 28         ' ＰＯＳ区分
            End Select
        Next
        '常に設定（伝票で１まとまり）
        mstrSQLT_Order = mstrSQLT_Order & " A.DENP  "
    End Sub

    ''' <summary>
    ''' Sets the nine-column key on both the work table mdtbDataT and the output table
    ''' gdtbOutTableT, in the same column order, and stores the same order in mstrSORT for sorting
    ''' the rows later.
    ''' </summary>
    Private Sub subTRTZT_Key_Set()
        Dim AryColumns(8) As DataColumn        'キー設定用配列

        ' ■会社コードの設定　●やむをえない場合　○○
        '連結用
        AryColumns(0) = mdtbDataT.Columns.Add("KAISYA", GetType(Integer))
        AryColumns(1) = mdtbDataT.Columns.Add("S_DATE", GetType(Integer))
        AryColumns(2) = mdtbDataT.Columns.Add("TENPO", GetType(Integer))
        AryColumns(3) = mdtbDataT.Columns.Add("REGNO", GetType(Integer))
        AryColumns(4) = mdtbDataT.Columns.Add("KUBN", GetType(Integer))
        ' KYAKU is a Long because customer codes may run to 13 digits (see the 9999999999999
        ' bound), which is more than an Integer can hold.
        AryColumns(5) = mdtbDataT.Columns.Add("KYAKU", GetType(Long))
        AryColumns(6) = mdtbDataT.Columns.Add("DDATE", GetType(Integer))
        AryColumns(7) = mdtbDataT.Columns.Add("DENP", GetType(Integer))
        AryColumns(8) = mdtbDataT.Columns.Add("DKUBN", GetType(Integer))

        ' With this PrimaryKey a second row having the same values in all nine columns is rejected
        ' by the DataTable, so the key must match the columns that tell one fetched row from
        ' another.
        mdtbDataT.PrimaryKey = AryColumns                       'テーブルに設定

        '連結用
        AryColumns(0) = gdtbOutTableT.Columns.Add("KAISYA", GetType(Integer))
        AryColumns(1) = gdtbOutTableT.Columns.Add("S_DATE", GetType(Integer))
        AryColumns(2) = gdtbOutTableT.Columns.Add("TENPO", GetType(Integer))
        AryColumns(3) = gdtbOutTableT.Columns.Add("REGNO", GetType(Integer))
        AryColumns(4) = gdtbOutTableT.Columns.Add("KUBN", GetType(Integer))
        AryColumns(5) = gdtbOutTableT.Columns.Add("KYAKU", GetType(Long))
        AryColumns(6) = gdtbOutTableT.Columns.Add("DDATE", GetType(Integer))
        AryColumns(7) = gdtbOutTableT.Columns.Add("DENP", GetType(Integer))
        AryColumns(8) = gdtbOutTableT.Columns.Add("DKUBN", GetType(Integer))

        ' AryColumns is refilled with the output table's own columns before this assignment,
        ' because a primary key can only use columns of the table it is set on.
        gdtbOutTableT.PrimaryKey = AryColumns                       'テーブルに設定

        '   ソート文作成
        '連結用
        mstrSORT = "KAISYA ,S_DATE ,TENPO ,REGNO ,KUBN ,KYAKU ,DDATE ,DENP ,DKUBN "

    End Sub

    ''' <summary>
    ''' Same as subTRTZT_Key_Set, except that line number GYO sits between DENP and DKUBN, giving a
    ''' ten-column key so that each line of a slip is its own row; mstrSORT follows that order.
    ''' </summary>
    Private Sub subTRTZT_Key_9_Set()
        Dim AryColumns(9) As DataColumn        'キー設定用配列（商品別用）
        '
        '連結対応
        AryColumns(0) = mdtbDataT.Columns.Add("KAISYA", GetType(Integer))
        AryColumns(1) = mdtbDataT.Columns.Add("S_DATE", GetType(Integer))
        AryColumns(2) = mdtbDataT.Columns.Add("TENPO", GetType(Integer))
        AryColumns(3) = mdtbDataT.Columns.Add("REGNO", GetType(Integer))
        AryColumns(4) = mdtbDataT.Columns.Add("KUBN", GetType(Integer))
        AryColumns(5) = mdtbDataT.Columns.Add("KYAKU", GetType(Long))
        AryColumns(6) = mdtbDataT.Columns.Add("DDATE", GetType(Integer))
        AryColumns(7) = mdtbDataT.Columns.Add("DENP", GetType(Integer))
        ' GYO must also be among the selected columns for rows to fill this key column.
        AryColumns(8) = mdtbDataT.Columns.Add("GYO", GetType(Integer))
        AryColumns(9) = mdtbDataT.Columns.Add("DKUBN", GetType(Integer))

        mdtbDataT.PrimaryKey = AryColumns

        AryColumns(0) = gdtbOutTableT.Columns.Add("KAISYA", GetType(Integer))
        AryColumns(1) = gdtbOutTableT.Columns.Add("S_DATE", GetType(Integer))
        AryColumns(2) = gdtbOutTableT.Columns.Add("TENPO", GetType(Integer))
        AryColumns(3) = gdtbOutTableT.Columns.Add("REGNO", GetType(Integer))
        AryColumns(4) = gdtbOutTableT.Columns.Add("KUBN", GetType(Integer))
        AryColumns(5) = gdtbOutTableT.Columns.Add("KYAKU", GetType(Long))
        AryColumns(6) = gdtbOutTableT.Columns.Add("DDATE", GetType(Integer))
        AryColumns(7) = gdtbOutTableT.Columns.Add("DENP", GetType(Integer))
        AryColumns(8) = gdtbOutTableT.Columns.Add("GYO", GetType(Integer))
        AryColumns(9) = gdtbOutTableT.Columns.Add("DKUBN", GetType(Integer))

        gdtbOutTableT.PrimaryKey = AryColumns                       'テーブルに設定
        '連結対応
        mstrSORT = "KAISYA ,S_DATE ,TENPO ,REGNO ,KUBN ,KYAKU ,DDATE ,DENP ,GYO ,DKUBN "
    End Sub
    ''＜<< End >>＞'''

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components holds the designer-created components of the form and exists only if the
        ' designer made any, hence the null check; base disposal runs in either case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
