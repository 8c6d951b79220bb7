Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form
    
    '入力された条件保持パラメータ
    '会社
    
    Private Sub subMake_SQL_HACYU_SK()
        ' Every fragment is reset before it is rebuilt, so nothing from an earlier query survives.
        ' The final statement is these fragments joined in the order head, item, from, where and
        ' order, with no separator added, so each fragment carries its own leading space.
        mstrSQLM = ""
        ' KAISYA is the only selected column written without a leading comma, so every column
        ' later appended to mstrSQLM_Item must begin with a comma.
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        ' The table is aliased A, and every column and filter built for this query refers to it
        ' through that alias.
        mstrSQLM_From = " FROM  HACYU A "
        ' mstrSQLM_Where and mstrSQLM_Order are assigned outright after this call. Anything it
        ' appends to those two fragments is therefore lost; only its changes to the head, item or
        ' FROM fragments remain.
        Call subSYOHN_H_Add()
        '条件部の作成（共通default）
        If mblnKAISYA_FT = False Then
            '１社のみ
            mstrSQLM_Where = " WHERE " & " NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            'ユーザー任意会社指定の時
            mstrSQLM_Where = " WHERE " & " NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If
        
        ' When gblnHACYU_ERR is off, only rows with DELDATE 0 are read. When it is on, rows with
        ' DELDATE 99999999 are let through as well. Any other DELDATE value is excluded in both
        ' cases.
        If gblnHACYU_ERR = False Then
            ' This starts with AND because the company condition above already opened the WHERE
            ' clause.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            ' The IN list holds exactly two values, so widening what is shown means adding values
            ' here.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If
    
        '発注はデフォルト条件
        mstrSQLM_Order = " ORDER BY "
    
        '通番管理用テーブルフラグ初期化
        subTable_Chk_Clear()
    
        '各々の項目毎に出力可能かチェック
        subHACYU_Item()
        ' Filters are appended after the company and DELDATE conditions, so each filter fragment
        ' has to start with AND.
        subHACYU_Where()
        ' After the order keys are built, a date condition on gPara基本(1) is placed between the
        ' WHERE fragment and the ORDER BY. For example, with lngFrom 5 and lngTo 9, a row is kept
        ' if S_DATE or SIDATE lies between 5 and 9, or if SIDATE is 0.
        subHACYU_Order()
    
        'ヘッダー条件などの作成
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & " AND ( ( A.S_DATE BETWEEN " & gPara基本(1).lngFrom & " AND " & gPara基本(1).lngTo & ") OR A.SIDATE = 0  OR A.SIDATE BETWEEN " & gPara基本(1).lngFrom & "      AND " & gPara基本(1).lngTo & ")" & mstrSQLM_Order
    End Sub
    
    ''' <summary>
    ''' Builds the same kind of statement as the method above for table HTTZM. It has no DELDATE
    ''' filter and no extra date condition, so the result is just the joined fragments.
    ''' </summary>
    Private Sub subMake_SQL_HTTZM()
        mstrSQLM = ""
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        ' The B, C and D columns used by the filter and sort routines only work once their tables
        ' have been added to the query.
        mstrSQLM_From = " FROM  HTTZM A "
    
        '条件部の作成（共通default）
        If mblnKAISYA_FT = False Then
            '１社のみ
            mstrSQLM_Where = " WHERE " & " NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            'ユーザー任意会社指定の時
            mstrSQLM_Where = " WHERE " & " NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If
    
        '導入はデフォルト条件無
        mstrSQLM_Order = " ORDER BY "
    
        '通番管理用テーブルフラグ初期化
        subTable_Chk_Clear()
    
        '各々の項目毎に出力可能かチェック
        subHTTZM_Item()
        ' The filter and sort routines below may both call subBUMON_Add, subBUNRI_Add and
        ' subSYOHN_Add. The mblnTable guards skip a call when the flag is already set, so a table
        ' needed by both routines is requested by whichever runs first.
        subHTTZM_Where()
        ' The statement is assembled only after all three routines have run, so anything they add
        ' to the fragments is included.
        subHTTZM_Order()
    
        'ヘッダー条件などの作成
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order
    End Sub
    
    
    '導入項目出力チェック
    Private Sub subHTTZM_Item()
        ' The loop bound is fixed at 80 rather than taken from UBound, so gPara取得M must have at
        ' least 81 elements. Otherwise VB throws IndexOutOfRangeException.
        Dim i As Integer
    
        ' Only indexes 2 to 17 produce a column. Index 1 and every index from 18 to 80 are read
        ' but add nothing, even when their flag is set.
        For i = 1 To 80
            ' Columns appear in index order, not in the order the user picked them. For example,
            ' with flags 9 and 2 set, TENPO comes before KOSU.
            If gPara取得M(i).blnGetFlag = True Then
                Select Case i
                    Case 2
                        ' Numeric columns are wrapped in NVL with 0, so a null never reaches the
                        ' code reading the result.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO"
                    Case 3
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE    ,0 )  AS  S_DATE"
                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SEQ       ,0 )  AS  SEQ"
                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN      ,0 )  AS  KUBN"
                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP      ,0 )  AS  DENP"
                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO       ,0 )  AS  GYO"
                    Case 8
                        ' JAN is read as a number with a default of 0, unlike the text columns,
                        ' which default to a single space.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN       ,0 )  AS  JAN"
                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU      ,0 )  AS  KOSU"
                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSI      ,0 )  AS  KOSI"
                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HTNO      ,0 )  AS  HTNO"
                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE   ,0 )  AS  SETDATE"
                    Case 13
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE   ,0 )  AS  HENDATE"
                    Case 14
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE   ,0 )  AS  KOSDATE"
                    Case 15
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME   ,0 )  AS  KOSTIME"
                    Case 16
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO    ,0 )  AS  TNMTNO"
                    Case 17
                        ' PGMID is the one text column here, so its default is a space instead of
                        ' 0.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID     ,' ')  AS  PGMID"
                End Select
            End If
        Next i
    End Sub
    

    ''' <summary>
    ''' Each entry of gPara基本 holds a from/to pair for one filter. A condition is only considered
    ''' when that entry's blnWhereFlag is set.
    ''' </summary>
    Private Sub subHTTZM_Where()
        Dim i As Integer
    
        ' The fixed bound needs at least 51 elements in gPara基本. Indexes with no Case, such as 34
        ' and 37 to 50, add no condition.
        For i = 1 To 50
            With gPara基本(i)
                If .blnWhereFlag = True Then
                    Select Case i
                        Case 1
                            ' The equality test comes before the test for no filter. So from 0 to
                            ' 0 gives "S_DATE = 0", from 0 to 99999999 gives nothing, and from 5
                            ' to 9 gives a BETWEEN.
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE = " & .lngFrom
                            ' When this branch adds no condition, rows with a null S_DATE are
                            ' kept. Any = or BETWEEN condition drops them, because A.S_DATE is
                            ' compared without NVL.
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then '指定なしか
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        Case 3
                            ' mstrWhereInTenpo is appended right after A.TENPO, so it must hold
                            ' its own operator and values. The from/to pair is ignored in this
                            ' mode.
                            If mblnTenpoFree = True Then
                                'ユーザー任意店舗指定の時
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO " & " " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then                       '開始終了が同一か
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom
                                ' For stores, 99999 is the top value that counts as no filter.
                                ElseIf .lngFrom = 0 And .lngTo >= 99999 Then '指定なしか
                                Else                                            '条件設定あり
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO " & " BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 2
                        
    
                        Case 4
                            ' Here the no-filter test comes first, so the extra tables are only
                            ' added when a real condition on C.GRUP follows.
                            If .lngFrom = 0 And .lngTo >= 9999 Then '指定なしか
                                'なにもしない
                            Else                                    '条件設定あり
                                ' A condition on C.GRUP needs both the B and C tables. Each helper
                                ' runs only if its mblnTable flag is not already set.
                                If mblnTable(1) = False Then '部門テーブルの使用
                                    subBUMON_Add()
                                End If
                                If mblnTable(2) = False Then '小分類テーブルの使用
                                    subBUNRI_Add()
                                End If
                                If .lngFrom = .lngTo Then
                                    ' NVL makes a null GRUP compare as 0, so a range starting at 0
                                    ' also matches rows whose GRUP is null.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
    
                        ' B.GRUP needs only the B table, so subBUNRI_Add is not called here.
                        Case 5
                            If .lngFrom = 0 And .lngTo >= 9999 Then '指定なしか
                                'なにもしない
                            Else                                    '条件設定あり
                                If mblnTable(1) = False Then '部門テーブル使用
                                    subBUMON_Add()
                                End If
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            
                        ' BUMON is compared without NVL, so any condition here drops rows whose
                        ' BUMON is null.
                        Case 6
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then '指定なしか（0-9999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        ' For SIIRE, the no-filter top value is 999999.
                        Case 7
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 999999 Then '指定なしか（0-999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        ' For MAKER, the no-filter top value is 999999999.
                        Case 8
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 999999999 Then '指定なしか（0-999999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        ' D.CLASS comes from the table added by subSYOHN_Add, which is guarded by
                        ' mblnTable(3).
                        Case 9
                            If .lngFrom = 0 And .lngTo >= 9999 Then         '指定なしか
                                'なにもしない
                            Else
                                If mblnTable(3) = False Then        '商品テーブル使用
                                    subSYOHN_Add()
                                End If
                                If .lngFrom = .lngTo Then                   '開始終了が同一
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
    
                        ' JAN uses a 13-digit top value, so lngTo must be at least 9999999999999
                        ' for the range to count as no filter.
                        Case 10
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then '指定なしか（0-9999999999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        ' TANTO reuses the same 13-digit top value as JAN.
                        Case 11
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then '指定なしか（0-9999999999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            
                        ' Cases 12 and 13 add no condition.
                        Case 12
    
                        Case 13
    
                        ' SYUKYU also comes from the D table. Its no-filter top value is 99.
                        Case 14
                            If .lngFrom = 0 And .lngTo >= 99 Then           '指定なしか
                                'なにもしない
                            Else                                            '条件設定あり
                                If mblnTable(3) = False Then        '商品テーブル使用
                                    subSYOHN_Add()
                                End If
                                If .lngFrom = .lngTo Then                   '開始終了が同一
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            
                        ' VB Select Case never falls through to the next case. Cases 15 and 16
                        ' therefore add nothing; they do not share the TNMTNO condition below.
                        Case 15
                        Case 16
                        Case 17
                            ' TNMTNO is wrapped in NVL, so a range starting at 0 includes rows
                            ' where it is null.
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then     '指定なしか（0-9999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        ' For KUBN, the no-filter top value is 99.
                        Case 18
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then       '指定なしか（0-99)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        ' Case 19 adds nothing and does not fall through to the DENP condition.
                        Case 19
                        Case 20
                            ' For DENP, the no-filter top value is 99999999.
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then '指定なしか（0-99999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        Case 21
                            ' TOKUBAI has a single-digit range, so from 0 to 9 means no filter.
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then        '指定なしか（0-9)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        Case 22
                            ' ITAK uses the same 0 to 9 no-filter range as TOKUBAI.
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then        '指定なしか（0-9)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        ' Cases 23 and 24 add no condition.
                        Case 23
    
                        Case 24
    
                        ' For DDATE, the no-filter top value is 99999999.
                        Case 25
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then '指定なしか（0-99999999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        
                        ' Cases 26 to 29 add no condition.
                        Case 26
    
                        Case 27
    
                        Case 28
    
                        Case 29
    
                        Case 30
                            ' mstrWhereInKisetu is applied to NVL(A.KISETU, 0), so a row with a
                            ' null KISETU is tested as 0 by the free-form condition.
                            If mblnKisetuFree = True Then
                                'ユーザー任意指定
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                            Else
                                If .lngFrom = .lngTo Then                       '開始終了が同一か
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0) = " & .lngFrom
                                ElseIf .lngFrom = 0 And .lngTo >= 9999 Then     '指定なしか（0-9999)
                                Else                                            '条件設定あり
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
    
                        Case 31
                            ' Both ends are trimmed before comparing, so values that differ only
                            ' in surrounding spaces count as the same and give an equality test.
                            If Trim(.strFrom) = Trim(.strTo) Then            '開始終了が同一か
                                ' Each single quote is doubled so it stays inside the SQL literal.
                                ' For example, O'K becomes 'O''K'.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then '指定なしか
                            Else                                                                  '条件設定あり
                                ' BETWEEN on text compares by the database's string order, not
                                ' numerically. The no-filter test uses 15 z's for HINBAN, while
                                ' COLOR and SSIZE use 10.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        
                        ' For COLONO, the no-filter top value is 9999.
                        Case 32
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then '指定なしか（0-9999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
    
                        ' For SIZENO, the no-filter top value is 9999.
                        Case 33
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then '指定なしか（0-9999)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        
                        ' COLOR counts as no filter when the start is blank and the end is at
                        ' least 10 z's.
                        Case 35
                            If Trim(.strFrom) = Trim(.strTo) Then            '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then '指定なしか
                            Else                                                             '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                            
                        ' SSIZE follows the same text rules as COLOR, including quote doubling.
                        Case 36
                            If Trim(.strFrom) = Trim(.strTo) Then            '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then '指定なしか
                            Else                                                             '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
    
                        ' For SENDFLAG, the no-filter top value is 99. Case 34 has no Case here,
                        ' so it adds no condition.
                        Case 41
                            If .lngFrom = .lngTo Then                       '開始終了が同一か
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then '指定なしか（0-99)
                            Else                                            '条件設定あり
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                    End Select
                End If
            End With
        Next i
    End Sub
End Class
