Partial Public Class mFrmモニター明細
    Inherits Form

#Region " メンバー変数定義 "

    '***  「売上ZT」関連

    '***  エラーを含める

    '***  売上伝票種別

    '*** 「bririvio」

    '***  「店舗」入力時、指定あり
    '***  フリー条件指定/ 「 店舗・顧客マスター 」 によって選択
    '***  フリー条件

    '***  「顧客名」入力時、指定あり
    '***  フリー条件指定/ 「 店舗・顧客マスター 」 によって選択
    '***  フリー条件


    '***  会社コード

#End Region

#Region " モジュール変数定義 "

    '*** メニュー設定時のカラムＩＮＤＥＸ

    '*** 出力時テーブル(複数会社対応)


    '*** 商品マスタ検索処理用コード
    '*** 会社コード入力値

    '*** 元データテーブル


    '*** ＳＱＬ 文字列(WHERE , ORDER BY 部)  売上ZT

    '*** ＳＱＬ 文字列部品  売上ZT

#End Region

    ''' <summary>
    ''' 「ORDER BY 部」 編集処理(売上明細用条件)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subURTZMJUTZT_Order()

        ' Appends one "column , " item to mstrSQLM_Order for each sort key in mintOrder(1) to
        ' mintOrder(mintOrder_Max), without clearing the text first, then closes with fixed
        ' tie-breakers. Codes with an empty case body, such as 16, 19 and 20, add nothing. So do
        ' codes with no case at all, such as 37 to 40 and 42. The on-screen key order therefore
        ' carries through only for codes that map to a column.
        Dim intIndex As Integer     '*** ループカウンタ

        '*** 「明細情報」ソート有り
        For intIndex = 1 To mintOrder_Max

            '*** 抽出項目
            Select Case mintOrder(intIndex)

                '*** 日付
                Case 1
                    ' For example, with mintOrder_Max = 2, mintOrder(1) = 3 and mintOrder(2) = 1,
                    ' the text grows by " J.TENPO  , ", then " J.S_DATE , ", then the fixed tail,
                    ' so rows sort by TENPO, S_DATE, SEQ, GYO, BGYO.
                    mstrSQLM_Order += " J.S_DATE , "

                    '*** 時間
                Case 2
                    mstrSQLM_Order += " A.UTIME  , "

                    '*** 店舗
                Case 3
                    mstrSQLM_Order += " J.TENPO  , "

                    '*** 中分類
                Case 4
                    ' C.GRUP needs both tables that subBUMON_Add and subBUNRI_Add bring in, and
                    ' they are called in the same order as in the WHERE builder. Each mblnTable
                    ' entry is checked first, so a table already added by a WHERE criterion or an
                    ' earlier sort key is not added a second time.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order += " C.GRUP   , "

                    '*** 小分類
                Case 5
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order += " B.GRUP   , "

                    '*** 部門
                Case 6
                    mstrSQLM_Order += " A.BUMON  , "

                    '*** 仕入先
                Case 7
                    mstrSQLM_Order += " A.SIIRE  , "

                    '*** メーカー品名コード
                Case 8
                    mstrSQLM_Order += " A.MAKER  , "

                    '*** 分類
                Case 9
                    ' D.CLASS, like D.SYUKYU under code 14, comes from the table that subSYOHN_Add
                    ' brings in. The call is guarded by mblnTable(3), so repeated keys or WHERE
                    ' criteria share one addition.
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order += " D.CLASS  , "

                    '*** コード
                Case 10
                    mstrSQLM_Order += " A.JAN    , "

                    '*** 担当者コード Add 2007/02/07
                Case 11
                    mstrSQLM_Order += " A.TANTO  , "

                    '*** 客
                Case 12
                    mstrSQLM_Order += " J.KYAKU  , "

                    '*** 競争相手
                Case 13
                    mstrSQLM_Order += " A.KYKSO  , "

                    '*** 取引先
                Case 14
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order += " D.SYUKYU , "

                    '*** 登録番号
                Case 15
                    mstrSQLM_Order += " J.REGNO  , "

                    '*** 税種別 追加 20060704
                Case 16

                    '*** 登録番号の枝番追加 2011/08/25
                Case 17
                    mstrSQLM_Order += " J.TNMTNO , "

                    '*** 伝票区分種別 追加 20060704
                Case 18
                    mstrSQLM_Order += " J.KUBN   , "

                    '*** 抽出項目追加
                Case 19

                ' Codes 19 and 20, like 16, 23, 24 and 26 to 29, have an empty body and add no
                ' sort column.
                Case 20

                Case 21
                    mstrSQLM_Order += " A.TOKUBAI   , "

                Case 22
                    mstrSQLM_Order += " A.ITAK   , "

                Case 23

                Case 24

                Case 25
                    mstrSQLM_Order += " J.DDATE   , "

                Case 26

                Case 27

                Case 28

                Case 29

                Case 30
                    mstrSQLM_Order += " A.KISETU   , "

                Case 31
                    mstrSQLM_Order += " A.HINBAN  , "

                Case 32
                    mstrSQLM_Order += " A.COLONO  , "

                Case 33
                    mstrSQLM_Order += " A.SIZENO  , "

                Case 34

                Case 35
                    mstrSQLM_Order += " A.COLOR   , "

                Case 36
                    mstrSQLM_Order += " A.SSIZE   , "
                ' Code 41 follows 36 directly. Codes 37 to 40 and 42, and any code above 44, fall
                ' through the Select and add no sort column.
                Case 41
                    mstrSQLM_Order += " A.SENDFLAG   , "

                Case 43
                    mstrSQLM_Order += " A.MENKUBN  , "

                Case 44
                    mstrSQLM_Order += " A.MEN_STATE_CD  , "

            End Select
        Next
        ' The fixed tail always ends the list, so the ", " left by the last key is followed by a
        ' real column and the SQL stays valid. With no keys at all, the order is just SEQ, GYO,
        ' BGYO. Rows that tie on every chosen key are further ordered by these three columns.
        mstrSQLM_Order += " J.SEQ , J.GYO , J.BGYO "

    End Sub

    ''' <summary>
    ''' SQL文作成処理(売上ZT)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subMake_SQL_URTZT()

        ' Builds the full URTZT query in mstrSQLT from five parts, after preparing the result
        ' tables. The product flag in gPara取得T picks the key-set routine. The routine shown below
        ' adds nine columns to mdtbDataT and gdtbOutTableT. Adding a column whose name a DataTable
        ' already holds throws, so this build expects tables that lack those columns. The head,
        ' item, FROM, WHERE and ORDER BY texts are reset here, the helpers then append to them,
        ' and the parts are joined only at the end, so the helper calls must come after the
        ' resets.
        If gPara取得T(C_商品).blnGetFlag = True Then
            '*** 会社も必ず取得するので、None商品の時のみ 9項目(売上ZTに商品コード無し)
            '*** 売上ZT キー設定処理
            subURTZT_Key_9_Set()
        Else
            '*** 売上ZT キー設定処理
            subURTZT_Key_Set()
        End If

        '***  SQL文初期化
        mstrSQLT = ""
        '***  SELECT部
        mstrSQLT_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        '***  項目部
        mstrSQLT_Item = ""
        '***  FROM部
        mstrSQLT_From = " FROM  URTZT A "
        '***  WHERE部(固定)
        If mblnKAISYA_FT = False Then
            ' A null company counts as 0. Without the range flag, only the company in gintIni会社 is
            ' read. With it, every company from mintKAISYA_F to mintKAISYA_T is read, and a From
            ' above To gives no rows, since BETWEEN then matches nothing. This fixed part opens
            ' the WHERE, which is why every later condition can start with AND.
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社     '*** 会社コード
        Else
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & _
                mintKAISYA_F & " AND " & mintKAISYA_T                         '*** 会社コード
        End If


        ' Without the error flag, only rows whose DELDATE is 0 are read. With it, rows whose
        ' DELDATE is 99999999 are read as well. Any other DELDATE value is left out in both modes.
        If gblnURTZT_ERR = False Then
            mstrSQLT_Where += " AND A.DELDATE = 0 "
        Else
            mstrSQLT_Where += " AND A.DELDATE IN( 0,99999999 ) "
        End If

        '***  ORDER BY部
        mstrSQLT_Order = " ORDER BY "

        ' Type 0 keeps KUBN 1, 11, 2 and 12, type 1 keeps only 30, and type 2 keeps the seven
        ' listed codes. Any other value adds no KUBN condition, so every kind of slip passes this
        ' filter.
        Select Case Me.gintURTZT_Type
            Case 0
                '***  取消含む
                mstrSQLT_Where += "  AND A.KUBN  IN ( 1 , 11 , 2 , 12 ) "

            Case 1
                '***  「新規客」
                mstrSQLT_Where += "  AND A.KUBN = 30 "

            Case 2
                '***  「入金処理」
                mstrSQLT_Where += "  AND A.KUBN  IN ( 1 , 2 , 25 , 23 , 24 , 27 , 61 ) "

        End Select

        '**** 抽出条件で選択された項目
        If gblnInBRILALIO = True Then
            '*** 「bririvio」単品時の検索 FROM部 追加
            Call subTENPO_Table_ADD_ZT()
        End If

        '***  抽出項目
        Call subURTZT_Item()
        '***  Where項目
        Call subURTZT_Where()
        '***  Order項目
        Call subURTZT_Order()

        '***  SQL文 完成
        mstrSQLT = mstrSQLT_Head & mstrSQLT_Item & mstrSQLT_From & mstrSQLT_Where & mstrSQLT_Order

    End Sub

    ''' <summary>
    ''' 抽出項目編集処理(売上ZT)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subURTZT_Item()

        ' Appends the select list after the KAISYA column that the head already holds, which is
        ' why every item starts with " ,". Apart from KAISYA, the eight fixed columns carry the
        ' same names as the key columns that subURTZT_Key_Set creates. NVL gives 0 for numbers and
        ' a single space for text, so none of these columns comes back null.
        Dim intIndex As Integer     '*** ループカウンタ

        '***  基本項目
        mstrSQLT_Item += " ,NVL(A.S_DATE  ,0  )  AS  S_DATE  "
        ' TENPO keeps the same alias in both branches, so code that reads the result by name need
        ' not know which source column was used. Under the flag the source is Z.SCD, the column
        ' the WHERE builder also filters on in that mode.
        If gblnInBRILALIO = False Then
            mstrSQLT_Item += " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
        Else
            mstrSQLT_Item += " ,NVL(Z.SCD       ,0 )  AS  TENPO  "      '*** 園屋用  店舗コード抽出変更
        End If
        mstrSQLT_Item += " ,NVL(A.REGNO   ,0  )  AS  REGNO   "
        mstrSQLT_Item += " ,NVL(A.KUBN    ,0  )  AS  KUBN    "
        mstrSQLT_Item += " ,NVL(A.KYAKU   ,0  )  AS  KYAKU   "
        mstrSQLT_Item += " ,NVL(A.DDATE   ,0  )  AS  DDATE   "
        mstrSQLT_Item += " ,NVL(A.DENP    ,0  )  AS  DENP    "
        mstrSQLT_Item += " ,NVL(A.DKUBN   ,0  )  AS  DKUBN   "


        '***  取得項目で選択された項目
        For intIndex = 1 To 60

            ' Only indices 7, 10 to 13 and 15 to 36 map to a column. Index 14 and every index from
            ' 37 to 60 add nothing, even when flagged. gPara取得T must have an upper bound of at
            ' least 60, or reading it here throws.
            If gPara取得T(intIndex).blnGetFlag = True Then
                Select Case intIndex

                    Case 7
                        mstrSQLT_Item += " ,NVL(A.CCD     ,0  )  AS  CCD     "

                    Case 10
                        mstrSQLT_Item += " ,NVL(A.GYO     ,0  )  AS  GYO     "

                    Case 11
                        mstrSQLT_Item += " ,NVL(A.TANTO   ,0  )  AS  TANTO   "

                    Case 12
                        mstrSQLT_Item += " ,NVL(A.KYKSO   ,0  )  AS  KYKSO   "

                    Case 13
                        mstrSQLT_Item += " ,NVL(A.UTIME   ,0  )  AS  UTIME   "

                    ' Indices 15 to 27 map in order onto DATA1 to DATA13, so index n selects
                    ' DATA(n - 14). For example, index 20 gives DATA6.
                    Case 15
                        mstrSQLT_Item += " ,NVL(A.DATA1   ,0  )  AS  DATA1   "

                    Case 16
                        mstrSQLT_Item += " ,NVL(A.DATA2   ,0  )  AS  DATA2   "

                    Case 17
                        mstrSQLT_Item += " ,NVL(A.DATA3   ,0  )  AS  DATA3   "

                    Case 18
                        mstrSQLT_Item += " ,NVL(A.DATA4   ,0  )  AS  DATA4   "

                    Case 19
                        mstrSQLT_Item += " ,NVL(A.DATA5   ,0  )  AS  DATA5   "

                    Case 20
                        mstrSQLT_Item += " ,NVL(A.DATA6   ,0  )  AS  DATA6   "

                    Case 21
                        mstrSQLT_Item += " ,NVL(A.DATA7   ,0  )  AS  DATA7   "

                    Case 22
                        mstrSQLT_Item += " ,NVL(A.DATA8   ,0  )  AS  DATA8   "

                    Case 23
                        mstrSQLT_Item += " ,NVL(A.DATA9   ,0  )  AS  DATA9   "

                    Case 24
                        mstrSQLT_Item += " ,NVL(A.DATA10  ,0  )  AS  DATA10  "

                    Case 25
                        mstrSQLT_Item += " ,NVL(A.DATA11  ,0  )  AS  DATA11  "

                    Case 26
                        mstrSQLT_Item += " ,NVL(A.DATA12  ,0  )  AS  DATA12  "

                    Case 27
                        mstrSQLT_Item += " ,NVL(A.DATA13  ,0  )  AS  DATA13  "

                    Case 28
                        ' Text columns such as MEMO1, MEMO2 and PGMID default to a single space
                        ' instead of 0, in line with their text type.
                        mstrSQLT_Item += " ,NVL(A.MEMO1   ,' ')  AS  MEMO1   "

                    Case 29
                        mstrSQLT_Item += " ,NVL(A.MEMO2   ,' ')  AS  MEMO2   "

                    Case 30
                        mstrSQLT_Item += " ,NVL(A.SETDATE ,0  )  AS  SETDATE "

                    Case 31
                        mstrSQLT_Item += " ,NVL(A.HENDATE ,0  )  AS  HENDATE "

                    Case 32
                        mstrSQLT_Item += " ,NVL(A.DELDATE ,0  )  AS  DELDATE "

                    Case 33
                        mstrSQLT_Item += " ,NVL(A.KOSDATE ,0  )  AS  KOSDATE "

                    Case 34
                        mstrSQLT_Item += " ,NVL(A.KOSTIME ,0  )  AS  KOSTIME "

                    Case 35
                        mstrSQLT_Item += " ,NVL(A.TNMTNO  ,0  )  AS  TNMTNO  "

                    Case 36
                        mstrSQLT_Item += " ,NVL(A.PGMID   ,' ')  AS  PGMID   "

                End Select

            End If

        Next

    End Sub

    ''' <summary>
    ''' Where項目編集処理(売上ZT)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subURTZT_Where()

        ' Appends one AND condition to mstrSQLT_Where for each flagged criterion in gPara基本(1) to
        ' gPara基本(50); subMake_SQL_URTZT has already opened the text with WHERE. The pattern
        ' matches the detail builder. Equal bounds give an exact match, the range 0 to a per-field
        ' all-nines maximum adds nothing, and anything else gives BETWEEN. The index-to-column
        ' mapping differs, though: here 20 filters A.DENP, 29 filters A.DATA13 and 45 filters
        ' A.DATA6.
        Dim intIndex As Integer     '*** ループカウンタ

        Dim lngFromDateTime   As Long     '***
        Dim lngToDateTime   As Long     '***

        For intIndex = 1 To 50
            ' Inside this With block, .lngFrom and .lngTo belong to the current criterion. Cases 1
            ' and 2 also read the other index of gPara基本 directly.
            With gPara基本(intIndex)
                '***  Where指定ある項目は条件追加
                If .blnWhereFlag = True Then

                    '***  項目指定 による条件追加
                    Select Case intIndex

                        '***  日付
                        Case 1
                            '***   日付と時間の判定以外の時
                            If gPara基本(2).blnWhereFlag = True Then
                                '*** 時間が指定されているとき、他でここは処理する。
                            Else
                                '***   基本項目(日付) (MIN,MAX判定)
                                If .lngFrom = .lngTo Then
                                    '***  開始と終了が同じ
                                    mstrSQLT_Where += "  AND  A.S_DATE = " & .lngFrom
                                Else
                                    ' Equal bounds were handled above, so From = To = 0 still
                                    ' filters on 0. Only a From of 0 with a To of at least
                                    ' 99999999 counts as no filter.
                                    If .lngFrom = 0 And .lngTo >= 99999999 Then
                                        '***  条件指定無し
                                    Else
                                        '***  日付
                                        mstrSQLT_Where += "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If


                            '***  時間
                        Case 2
                            '***   基本項目(時間) (MIN,MAX判定)
                            If gPara基本(1).blnWhereFlag = True Then

                                ' Date and time are merged into one number, the date times 1000000
                                ' plus the time, so a range can start on one day at one time and
                                ' end on another. For example, From date 5 with time 120000 and To
                                ' date 6 with time 90000 give BETWEEN 5120000 AND 6090000. That
                                ' covers date 5 from 120000 onward and date 6 up to 90000. No
                                ' exact-match or full-range shortcut applies here, and with the
                                ' date criterion off, the time adds nothing.
                                lngFromDateTime = (gPara基本(1).lngFrom * 1000000) + .lngFrom
                                lngToDateTime = (gPara基本(1).lngTo * 1000000) + .lngTo
                                '***  日付＋時間
                                mstrSQLT_Where += "  AND  (A.S_DATE * 1000000) + A.UTIME  BETWEEN " & lngFromDateTime & " AND " & lngToDateTime

                            End If

                            '***  店舗
                        Case 3

                            ' Without the flag, the store filter uses A.TENPO and may take the
                            ' prepared text in mstrWhereInTenpo, which must carry its own
                            ' operator. With the flag, the filter moves to Z.SCD and only the
                            ' From/To range is used; the free text is ignored.
                            If gblnInBRILALIO = False Then

                                '***  店舗
                                If mblnTenpoFree = True Then
                                    '***  フリー条件指定時
                                    '***  Where条件追加
                                    mstrSQLT_Where += "  AND  A.TENPO  " & mstrWhereInTenpo

                                Else
                                    If .lngFrom = .lngTo Then
                                        '***  開始と終了が同じ
                                        mstrSQLT_Where += "  AND  A.TENPO = " & .lngFrom
                                    Else
                                        If .lngFrom = 0 And .lngTo >= 99999 Then
                                        Else
                                            '***  店舗
                                            mstrSQLT_Where += "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                        End If
                                    End If
                                End If

                            Else
                                If .lngFrom = .lngTo Then
                                    '***  開始と終了が同じ
                                    mstrSQLT_Where += "  AND  Z.SCD = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        '***  店舗
                                        mstrSQLT_Where += "  AND  Z.SCD BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If

                            End If


                            '***  部門
                        Case 4

                            '***  仕入先
                        Case 5

                            '***  メーカー名
                        Case 6

                            '***  分類
                        Case 7

                            '***  ＪＡＮコード
                        Case 8

                            '***  担当者コード
                        Case 9

                            '***  商品名
                        Case 10

                            '***  担当者コード
                        Case 11
                            ' The bound used here and in cases 12 and 17 has 13 digits, too large
                            ' for an Integer, so the language types the literal as Long.
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  A.TANTO = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    '***  担当者
                                    mstrSQLT_Where += "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                            '***  顧客コード
                        Case 12

                            '***  店舗・顧客マスター チェックによるWhere文
                            If mblnKMFFree = True Then
                                '***  フリー条件指定時
                                '***  Where条件追加
                                mstrSQLT_Where += "  AND  A.KYAKU  " & mstrWhereInKMF
                            Else
                                If .lngFrom = .lngTo Then
                                    '***  開始と終了が同じ
                                    mstrSQLT_Where += "  AND  A.KYAKU = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                    Else
                                        '***  客
                                        mstrSQLT_Where += "  AND  A.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If

                            '***  競争相手
                        Case 13

                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  A.KYKSO = " & .lngFrom
                            Else
                                ' For KYKSO, three nines already mean the whole range, so 0 to 999
                                ' adds no condition.
                                If .lngFrom = 0 And .lngTo >= 999 Then
                                Else
                                    '***  競争相手
                                    mstrSQLT_Where += "  AND  A.KYKSO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                            '***  供給元
                        Case 14

                            '***  登録番号
                        Case 15

                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.REGNO, 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.REGNO, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                            '***  税種別 追加 20060704
                        Case 16

                            '***  最終変更登録番号の枝番追加 2011/08/25
                        Case 17
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '***  伝票区分種別 追加 20060704
                        Case 18
                            ' Here KUBN is compared as stored, while the detail builder compares
                            ' KUBN minus 10 for the same index. A screen value of 1 therefore
                            ' matches KUBN 1 here but KUBN 11 in the detail query.
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                            '*** 抽出条件項目追加
                        Case 19

                        Case 20
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        ' Cases with an empty body add no condition, even when flagged. The same
                        ' holds for indices 31 to 44 and 46 to 50, which have no case at all.
                        Case 21

                        Case 22

                        Case 23

                        Case 24

                        Case 25
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.DDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 26

                        Case 27

                        Case 28
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.DKUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.DKUBN, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 29
                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.DATA13 , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.DATA13 , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 30

                        ' Index 45 lies past that gap and filters DATA6, with a ten-digit
                        ' all-nines top value as its open range.
                        Case 45

                            If .lngFrom = .lngTo Then
                                '***  開始と終了が同じ
                                mstrSQLT_Where += "  AND  NVL(A.DATA6 , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999 Then
                                Else
                                    '***  防止対策 ADD 2012/11/29
                                    mstrSQLT_Where += "  AND  NVL(A.DATA6 , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                    End Select

                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' ORDER BY部編集処理(売上ZT)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subURTZT_Order()
        ' Appends sort columns to mstrSQLT_Order, which subMake_SQL_URTZT set to " ORDER BY "
        ' earlier in the same build. Only codes 1, 2, 3, 11, 12, 13, 15, 17, 18 and 25 map to a
        ' URTZT column; the rest add nothing. A sort on code 4, for example, changes only the
        ' detail query. A.DENP always closes the list and follows the trailing comma.
        Dim intIndex As Integer     '*** ループカウンタ

        For intIndex = 1 To mintOrder_Max

            Select Case mintOrder(intIndex)

                '***  基本項目
                Case 1
                    mstrSQLT_Order += " A.S_DATE , "

                Case 2
                    mstrSQLT_Order += " A.UTIME  , "
                Case 3
                    mstrSQLT_Order += " A.TENPO  , "
                Case 4
                    '***  イメージなし

                Case 5
                    '***  イメージなし

                Case 6
                    '***  イメージなし

                Case 7
                    '***  イメージなし

                Case 8
                    '***  イメージなし

                Case 9
                    '***  イメージなし

                Case 10
                    '***  イメージなし

                Case 11
                    mstrSQLT_Order += " A.TANTO  , "

                Case 12
                    mstrSQLT_Order += " A.KYAKU  , "

                Case 13
                    mstrSQLT_Order += " A.KYKSO  , "

                Case 14
                    '***  イメージなし

                Case 15
                    mstrSQLT_Order += " A.REGNO  , "
                Case 16
                    '***  イメージなし

                Case 17
                    mstrSQLT_Order += " A.TNMTNO , "
                Case 18
                    mstrSQLT_Order += " A.KUBN   , "
                Case 19
                    '***  イメージなし

                Case 20
                    '***  イメージなし

                Case 21
                    '***  イメージなし

                Case 22
                    '***  イメージなし

                Case 23
                    '***  イメージなし

                Case 24
                    '***  イメージなし

                Case 25
                    mstrSQLT_Order += " A.DDATE , "

                Case 26
                    '***  イメージなし

                Case 27
                    '***  イメージなし

                Case 28
                    '***  イメージなし

                Case 29
                    '***  イメージなし

                Case 30
                    '***  イメージなし

            End Select

        Next

        ' For example, keys 3 then 12 give " ORDER BY  A.TENPO  ,  A.KYAKU  ,  A.DENP  ". With no
        ' keys, the query is ordered by DENP alone.
        mstrSQLT_Order += " A.DENP  "

    End Sub

    ''' <summary>
    ''' 売上ZT キー設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subURTZT_Key_Set()

        '*** データテーブルキーの設定
        Dim Para_Key(8) As DataColumn

        '*** 元データテーブル作成
        Para_Key(0) = mdtbDataT.Columns.Add("KAISYA", Type.GetType("System.Int32"))
        ' Together with KAISYA above, these columns mirror the fixed part of the select list in
        ' name and order. A change on one side has to be made on the other side and in mstrSORT
        ' too.
        Para_Key(1) = mdtbDataT.Columns.Add("S_DATE", Type.GetType("System.Int32"))
        Para_Key(2) = mdtbDataT.Columns.Add("TENPO", Type.GetType("System.Int32"))
        Para_Key(3) = mdtbDataT.Columns.Add("REGNO", Type.GetType("System.Int32"))
        Para_Key(4) = mdtbDataT.Columns.Add("KUBN", Type.GetType("System.Int32"))
        ' KYAKU alone is Int64, matching the 13-digit customer range that both WHERE builders
        ' accept, which would overflow Int32.
        Para_Key(5) = mdtbDataT.Columns.Add("KYAKU", Type.GetType("System.Int64"))
        Para_Key(6) = mdtbDataT.Columns.Add("DDATE", Type.GetType("System.Int32"))
        Para_Key(7) = mdtbDataT.Columns.Add("DENP", Type.GetType("System.Int32"))
        Para_Key(8) = mdtbDataT.Columns.Add("DKUBN", Type.GetType("System.Int32"))

        ' With all nine columns as the primary key, the table rejects a second row whose nine
        ' values all equal those of an existing row, and rows can be looked up by that key.
        mdtbDataT.PrimaryKey = Para_Key


        '*** 出力テーブル作成 (複数会社対応)
        Para_Key(0) = gdtbOutTableT.Columns.Add("KAISYA", Type.GetType("System.Int32"))
        Para_Key(1) = gdtbOutTableT.Columns.Add("S_DATE", Type.GetType("System.Int32"))
        Para_Key(2) = gdtbOutTableT.Columns.Add("TENPO", Type.GetType("System.Int32"))
        Para_Key(3) = gdtbOutTableT.Columns.Add("REGNO", Type.GetType("System.Int32"))
        Para_Key(4) = gdtbOutTableT.Columns.Add("KUBN", Type.GetType("System.Int32"))
        Para_Key(5) = gdtbOutTableT.Columns.Add("KYAKU", Type.GetType("System.Int64"))
        Para_Key(6) = gdtbOutTableT.Columns.Add("DDATE", Type.GetType("System.Int32"))
        Para_Key(7) = gdtbOutTableT.Columns.Add("DENP", Type.GetType("System.Int32"))
        Para_Key(8) = gdtbOutTableT.Columns.Add("DKUBN", Type.GetType("System.Int32"))

        gdtbOutTableT.PrimaryKey = Para_Key

        ' mstrSORT lists the key columns in the same order as the primary key, so sorting by it
        ' puts rows in key order.
        mstrSORT = "KAISYA ,S_DATE ,TENPO ,REGNO ,KUBN ,KYAKU ,DDATE ,DENP ,DKUBN "

    End Sub

End Class
