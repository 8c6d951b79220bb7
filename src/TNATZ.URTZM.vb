' Builds the Oracle SELECT text for the URTZM table from module-level string pieces and then joins
' them into mstrSQLM. subMake_SQL_URTZM resets the pieces and writes the fixed filters: company,
' DELDATE, KUBN and MKUBN. It then runs the column, condition and sort builders in that order, so
' each of them can append to a piece that already has its SELECT, WHERE or ORDER BY keyword. The
' column and sort builders are driven by shared settings: which gPara取得M entries are flagged, and
' the sort keys held in mintOrder. Some sort keys need joined tables under the aliases B, C and D.
' The mblnTable flags record whether those joins have been added, so each join-adding routine is
' called only when its flag is False.
Option Strict Off
Option Explicit On

Imports clsCommDB
Imports Oracle.DataAccess.Client
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    '↓↓↓↓↓↓↓↓↓↓↓２０１６／１２／１５↓↓↓↓↓↓↓↓↓↓
    '↑↑↑↑↑↑↑↑↑↑↑２０１６／１２／１５↑↑↑↑↑↑↑↑↑↑
    '↓↓↓↓↓↓↓↓↓↓↓２０１８／０９／２６↓↓↓↓↓↓↓↓↓↓
    '↑↑↑↑↑↑↑↑↑↑↑２０１８／０９／２６↑↑↑↑↑↑↑↑↑↑
    '↓↓↓↓↓↓↓↓↓↓↓２０１８／０９／２６↓↓↓↓↓↓↓↓↓↓
    '↑↑↑↑↑↑↑↑↑↑↑２０１８／０９／２６↑↑↑↑↑↑↑↑↑↑
    '-------------------------------------------------------
    '呼び出し内部変数
    '-------------------------------------------------------
    '-------------------------------------------------------
    '会社情報
    '-------------------------------------------------------

    '-------------------------------------------------------
    'モジュール内部
    '-------------------------------------------------------
    '-------------------------------------------------------
    'SQL編集
    '-------------------------------------------------------
    '----------------------------------------
    '飲食　並び順
    '※取得項目順と同様
    '----------------------------------------
    Private Sub subTNATZ_Order()
        ' Walks the user's sort keys in priority order, from index 1 to mintOrder_Max. Each key
        ' appends its column followed by a trailing comma to whatever mstrSQLM_Order already
        ' holds, so the caller must have set that string to " ORDER BY " first.
        Dim intI As Integer

        For intI = 1 To mintOrder_Max
            ' Key codes that have no column here (12, 13, 15, 19 to 21, 23 to 29 and 34) append
            ' nothing, as does any code outside 1 to 36. Such keys are silently ignored rather
            ' than rejected.
            Select Case mintOrder(intI)
                Case 1          '日付
                    mstrSQLM_Order = mstrSQLM_Order & " A.SDATE , "
                Case 2          '時間
                    mstrSQLM_Order = mstrSQLM_Order & " A.STIME , "
                Case 3          '店舗
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                Case 4          '卓番
                    ' Sorting on C.GRUP needs the join that subBUNRI_Add supplies. subBUMON_Add is
                    ' called first, so the B join is in place before the C join is added. The
                    ' mblnTable flags stop a table from being joined twice when several keys need
                    ' it.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "
                Case 5          '品目グループ
                    ' B.GRUP needs only the join that subBUMON_Add supplies, guarded by the same
                    ' flag that case 4 uses.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "
                Case 6          '部門
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 7          '仕入先
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 8          '製造元
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 9          '売上分類
                    ' Keys 9 and 14 both read from alias D, so whichever key comes first adds the
                    ' subSYOHN_Add join, and the later key finds mblnTable(3) already set.
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "
                Case 10         'ＪＡＮコード
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "
                Case 11         '担当者
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "
                Case 12         'お客様数
                Case 13         '客層
                Case 14         '従者
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "
                Case 15         '伝票備考
                Case 16         '棚番
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANA , "
                Case 17         '票番
                    mstrSQLM_Order = mstrSQLM_Order & " A.HTNO , "
                Case 18         '区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "
                Case 19         '担当者
                Case 20         '客層
                Case 21         'お客様数
                Case 22         '板区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23         '特売区分
                Case 24         '外税区分
                Case 25         'その屋客層
                Case 26         '顧客分類
                Case 27         '顧客
                Case 28         '顧客支所
                Case 29         '元伝票区分
                Case 30         '季節
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "
                Case 31         '品番
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32         'コロNO
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 33         'サイズnNO
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34         'お得意先
                Case 35         '色
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36         'サイズ
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
                Case Else
            End Select
        Next intI
        ' The fixed tail ends the clause without a comma, which absorbs the trailing comma left by
        ' the last key. It also makes the clause valid when no key matched. For example, mintOrder
        ' = {3, 10} with mintOrder_Max = 2 gives " ORDER BY  A.TENPO  ,  A.JAN    ,  A.DENP ,
        ' A.SEQ , A.GYO , A.BGYO". Rows with equal keys then come out in a stable document and
        ' line order.
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.SEQ , A.GYO , A.BGYO"
    End Sub
    '----------------------------------------------------------
    'SQL文編集（mblnテーブル＝URTZM）
    '----------------------------------------------------------
    Private Sub subMake_SQL_URTZM()
        ' Every piece is assigned here, not appended to, so calling this routine again rebuilds
        ' the statement from scratch instead of adding to a previous query.
        mstrSQLM = ""
        ' The head already selects one column. This is why every column that subURTZM_Item adds
        ' starts with a comma. NVL makes rows with a null company read as company 0.
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  URTZM A "
        '↓↓↓↓↓↓↓↓↓↓↓２０１８／０９／２６↓↓↓↓↓↓↓↓↓↓
        If mblnKAISYA_FT = False Then
            ' Without a range flag, only the company from gintIni会社 is read. With the flag, a
            ' range is read instead. For example, mintKAISYA_F = 1 and mintKAISYA_T = 3 give
            ' "BETWEEN 1 AND 3", which includes both ends. The values are joined into the text as
            ' literals, not passed as bind parameters.
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If
        ' Normally only rows with DELDATE = 0 are read. When gblnURTZM_ERR is set, rows whose
        ' DELDATE is 99999999 are also included.
        If gblnURTZM_ERR = False Then
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If
        '↑↑↑↑↑↑↑↑↑↑↑２０１８／０９／２６↑↑↑↑↑↑↑↑↑↑

        '// 前回処理まで

        If gblnUrtzm_9394 = True Then
            ' The KUBN list always contains 1, 11, 2 and 12. Codes 93 and 94 are added only when
            ' gblnUrtzm_9394 is True.
            mstrSQLM_Where = mstrSQLM_Where & "  AND A.KUBN  IN ( 1 , 11 , 2 , 12 , 93 , 94 ) "
        Else
            mstrSQLM_Where = mstrSQLM_Where & "  AND A.KUBN  IN ( 1 , 11 , 2 , 12 ) "
        End If

        ' The sort builder called below appends its columns after this keyword, so it must be set
        ' before that call.
        mstrSQLM_Order = " ORDER BY "

        ' The Z join must exist whenever gblnInBRILALIO is True, because subURTZM_Item then
        ' selects Z.SCD as TENPO under the same flag. Skipping this call while the flag is set
        ' would produce SQL that refers to an unknown alias.
        If gblnInBRILALIO = True Then
            subTENPO_Table_ADD_Z() 'ｿﾉ他店舗を結合('23.04.24
        End If

        ' Runs after the optional Z join and before the three builders, so it comes before any
        ' join those builders request through subBUMON_Add, subBUNRI_Add or subSYOHN_Add.
        subTable_Chk_Clear()            'テーブルチェック処理初期化
        '////// 曖昧検索 OR 区分 ////////////////
        If gintBaraType = 0 Then
            ' gintBaraType 0 keeps MKUBN values 0 and 1. Any other value keeps 0 and 2, so MKUBN 0
            ' rows are read in both modes.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 1 ) "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 2 ) "
        End If

        ' The order matters. The column, condition and sort builders each extend their own piece,
        ' and mstrSQLM_From and mstrSQLM_Where must already be in place for any joins and
        ' conditions they add.
        subURTZM_Item()
        subURTZM_Where()
        subURTZM_Order()
        ' The pieces are simply joined, so each one must carry its own leading keyword or comma
        ' and enough spacing. For example, if only S_DATE is requested, the result reads " SELECT
        ' NVL(A.KAISYA,0) AS KAISYA  ,NVL(A.S_DATE ...) AS S_DATE  FROM  URTZM A  WHERE ..."
        ' followed by the ORDER BY clause.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order
    End Sub

    ''' <summary>
    ''' Builds the column list from the flagged entries of gPara取得M. The index of each entry fixes
    ''' which URTZM column it stands for.
    ''' </summary>
    Private Sub subURTZM_Item()
        Dim intI As Integer

        ' The loop starts at 1, but index 1 has no case. The company column is always selected by
        ' the head, whatever that entry's flag says.
        For intI = 1 To UBound(gPara取得M)
            ' Only flagged entries add a column. If no entry is flagged, mstrSQLM_Item stays empty
            ' and the query returns KAISYA alone.
            If gPara取得M(intI).blnGetFlag = True Then
                ' Indexes with no case (60 to 64, 66, 74 to 93, and any above 98) add nothing even
                ' when flagged. Each column comes after those already added, in ascending index
                ' order.
                Select Case intI
                    Case 2
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE  ,0  )  AS  S_DATE  "
                    Case 3
                        ' Index 3 reads the store code from the joined Z table when gblnInBRILALIO
                        ' is True. It keeps the alias TENPO, so code reading the result by column
                        ' name sees the same name in both modes.
                        If gblnInBRILALIO = False Then
                            mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
                        Else
                            mstrSQLM_Item = mstrSQLM_Item & " ,NVL(Z.SCD       ,0 )  AS  TENPO  " ' ｿﾉ他店舗を結合('23.04.24
                        End If
                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.REGNO   ,0  )  AS  REGNO   "
                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN    ,0  )  AS  KUBN    "
                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN   ,0  )  AS  MKUBN   "
                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYAKU   ,0  )  AS  KYAKU   "
                    Case 8
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CCD     ,0  )  AS  CCD     "
                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DDATE   ,0  )  AS  DDATE   "
                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP    ,0  )  AS  DENP    "
                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO     ,0  )  AS  GYO     "
                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO    ,0  )  AS  BGYO    "
                    Case 13
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO   ,0  )  AS  TANTO   "
                    Case 14
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE   ,0  )  AS  SIIRE   "
                    Case 15
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER   ,0  )  AS  MAKER   "
                    Case 16
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON   ,0  )  AS  BUMON   "
                    Case 17
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSU   ,0  )  AS  KYKSU   "
                    Case 18
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN     ,0  )  AS  JAN     "
                    Case 19
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIX     ,0  )  AS  MIX     "
                    Case 20
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK    ,0  )  AS  ITAK    "
                    Case 21
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI ,0  )  AS  TOKUBAI "
                    Case 22
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN ,0  )  AS  TAXKUBN "
                    Case 23
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU    ,0  )  AS  KOSU    "
                    Case 24
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN    ,0  )  AS  DKIN    "
                    Case 25
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS   ,0  )  AS  DKINS   "
                    Case 26
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN    ,0  )  AS  UKIN    "
                    Case 27
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS   ,0  )  AS  UKINS   "
                    Case 28
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKIN   ,0  )  AS  URKIN   "
                    Case 29
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKINS  ,0  )  AS  URKINS  "
                    Case 30
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI    ,0  )  AS  DKEI    "
                    Case 31
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS   ,0  )  AS  DKEIS   "
                    Case 32
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI    ,0  )  AS  UKEI    "
                    Case 33
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS   ,0  )  AS  UKEIS   "
                    Case 34
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEI   ,0  )  AS  URKEI   "
                    Case 35
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEIS  ,0  )  AS  URKEIS  "
                    Case 36
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NKUBN   ,0  )  AS  NKUBN   "
                    Case 37
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBK    ,0  )  AS  NEBK    "
                    Case 38
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBKS   ,0  )  AS  NEBKS   "
                    Case 39
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKEIANBN,0  )  AS  SKEIANBN"
                    Case 40
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIXANBN ,0  )  AS  MIXANBN "
                    Case 41
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXANBN ,0  )  AS  TAXANBN "
                    Case 42
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO   ,0  )  AS  KYKSO   "
                    Case 43
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO1  ,0  )  AS  KYKSO1  "
                    Case 44
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UTIME   ,0  )  AS  UTIME   "
                    Case 45
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN  ,0  )  AS  ZKOSIN  "
                    Case 46
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE ,0  )  AS  SETDATE "
                    Case 47
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE ,0  )  AS  HENDATE "
                    Case 48
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE ,0  )  AS  DELDATE "
                    Case 49
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE ,0  )  AS  KOSDATE "
                    Case 50
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME ,0  )  AS  KOSTIME "
                    Case 51
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO  ,0  )  AS  TNMTNO  "
                    Case 52
                        ' Text columns such as PGMID, HINBAN, COLOR, SSIZE and MEN_STATE default
                        ' to a single space instead of 0. This keeps each result column's type
                        ' consistent when the value is null.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID   ,' ')  AS  PGMID   "
                    Case 53
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN  ,' ')  AS  HINBAN   "
                    Case 54
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO  ,0  )  AS  COLONO  "
                    Case 55
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO  ,0  )  AS  SIZENO  "
                    Case 56
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU  ,0  )  AS  KISETU  "
                    Case 57
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "
                    Case 58
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "
                    Case 59
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDFLAG,0  )  AS  SENDFLAG "
                        '2011.01.28追加
                    Case 65
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DATEPAIED    ,0   ) AS DATEPAIED "
                        '2011.01.28追加
                    Case 67     'CLASS
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS    ,0   ) AS CLASS "
                    Case 68     'HINBAN_N
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN_N ,0   ) AS HINBAN_N "
                    Case 69     'COLOR_N
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR_N  ,0   ) AS COLOR_N "
                    Case 70     'MENKUBN
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MENKUBN ,0   ) AS MENKUBN "
                    Case 71     'MEN_KIN
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_KIN ,0   ) AS MEN_KIN "
                    Case 72     'MEN_STATE
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_STATE ,' ' ) AS MEN_STATE "
                    Case 73     'MEN_STATE_CD
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_STATE_CD ,0 ) AS MEN_STATE_CD "
                    Case 94     'TAXNO
                        ' The tax columns use COALESCE. With two arguments it gives the same
                        ' result as the NVL used above, so a null tax value still reads as 0.
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "
                    Case 95     'TAXRATE
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "
                    Case 96     'TAXNO_D
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "
                    Case 97     'TAXRATE_D
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "
                    Case 98     'TAXSWITCHFLAG
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXSWITCHFLAG, 0) AS TAXSWITCHFLAG "
                    Case Else
                End Select
            End If
        Next
    End Sub


End Class
