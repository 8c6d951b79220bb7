' Builds the filter and sort parts of a SQL query for this form by appending text to the shared
' strings mstrSQLM_Where and mstrSQLM_Order. subHACYU_Where reads each numbered entry of gPara基本
' and, for flagged entries, adds an equality, BETWEEN or caller-supplied condition on a column of
' alias A, B, C or D. subHACYU_Order walks mintOrder and adds one sort column per listed item,
' then always ends with A.DENP and A.GYO. Columns on B, C and D need joins requested through
' subBUMON_Add, subBUNRI_Add and subSYOHN_Add, and the mblnTable flags guard each request. Both
' methods only append, so the caller must set up both strings before calling, and calling either
' twice without a reset repeats every fragment.
Option Explicit On

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns each flagged gPara基本 entry into one condition on mstrSQLM_Where. Every fragment starts
    ''' with "  AND", so it reads correctly only after a condition already held in the string.
    ''' Numeric items use lngFrom/lngTo; items 31, 35 and 36 use trimmed strFrom/strTo instead.
    ''' </summary>
    Private Sub subHACYU_Where()
        Dim intI As Integer

        ' The entry's index in gPara基本 selects its column, so element 0 is never read. Indices
        ' above 37, and the items whose Case is empty (2, 12, 13, 15, 16, 23 to 25, 27 to 29), add
        ' nothing even when flagged.
        For intI = 1 To UBound(gPara基本)
            With gPara基本(intI)
                ' Entries whose blnWhereFlag is False are skipped entirely, whatever their From/To
                ' values hold.
                If .blnWhereFlag Then
                    Select Case intI
                        '期間
                        Case 1
                            ' Equal bounds give an exact match, so From = To = 5 appends "  AND
                            ' A.S_DATE = 5". Because equality is tested first, From = To = 0 still
                            ' adds "= 0" rather than being treated as the full range.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE = " & .lngFrom
                            Else
                                ' From 0 with To at or above 99999999 is treated as the whole
                                ' range and adds no condition. The empty Then branch is how that
                                ' skip is written. Each item below has its own upper limit for
                                ' this test.
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '期首期末区分
                        Case 2
                        Case 3
                            ' When mblnTenpoFree is True, the From/To values are ignored and
                            ' mstrWhereInTenpo is placed straight after the column name. That
                            ' string must therefore carry its own operator and operand list. Cases
                            ' 6, 7, 8 and 30 follow the same pattern with their own flags and
                            ' strings.
                            If mblnTenpoFree = True Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom
                                Else
                                    ' The full-range skip is tested only after the bounds differ.
                                    ' For example, From 0 and To 99999 adds nothing, while From 0
                                    ' and To 500 adds "BETWEEN 0 AND 500".
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                            '枝番グループ
                        Case 4
                            ' For items 4, 5, 9 and 14, the full-range test comes before the join
                            ' requests. A filter that would add nothing therefore requests no join
                            ' at all.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' The C.GRUP column needs both joins, with B requested before C.
                                ' Each request is made only while its mblnTable flag is False,
                                ' which keeps a join from being added twice when several items
                                ' need it.
                                If mblnTable(1) = False Then
                                    Call subBUMON_Add()
                                End If
                                If mblnTable(2) = False Then
                                    Call subBUNRI_Add()
                                End If
                                ' NVL maps a NULL C.GRUP to 0. Rows with no group therefore match
                                ' any range that starts at 0, for example BETWEEN 0 AND 3.
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '個人項目
                        Case 5
                            ' Item 5 reads B.GRUP and so needs only the join guarded by
                            ' mblnTable(1).
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(1) = False Then
                                    Call subBUMON_Add()
                                End If
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '部門
                        Case 6
                            ' Whether the bounds are equal or a range, A.BUMON is compared
                            ' directly without NVL. Rows where the column is NULL therefore never
                            ' pass this condition.
                            If mblnBumonFree = True Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON  " & mstrWhereInBumon
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                            '仕入先
                        Case 7
                            If mblnSiireFree = True Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE " & mstrWhereInSiire
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 999999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                            'メーカー
                        Case 8
                            If mblnMakerFree = True Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER  " & mstrWhereInMaker
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 999999999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                            '商品分類
                        Case 9
                            ' Items 9 and 14 both read alias D, so each requests the join guarded
                            ' by mblnTable(3), and only when that flag is False.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(3) = False Then
                                    Call subSYOHN_Add()
                                End If
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            'JAN_CODE
                        Case 10
                            ' The JAN bounds are compared as numbers, with 9999999999999 as the
                            ' full-range limit, so lngFrom and lngTo must hold values of that
                            ' size.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '担当者
                        Case 11
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '作者
                        Case 12
                            'ﾍﾞｰｽ日付
                        Case 13
                            '終売区分
                        Case 14
                            ' The upper limit for the skip here is 99. As with item 9, a NULL
                            ' D.SYUKYU counts as 0.
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                If mblnTable(3) = False Then
                                    Call subSYOHN_Add()
                                End If
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 15
                            'POP区分
                        Case 16
                            'トラ
                        Case 17
                            ' From item 17 on, most numeric items wrap the column in NVL(…, 0), so
                            ' a NULL value falls inside any range that starts at 0. Item 17 uses
                            ' the same 9999999999999 limit as items 10 and 11.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '作区
                        Case 18
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '発区
                        Case 19
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HAHOU , 0) = " & .lngFrom
                            Else
                                ' A limit of 9 means a filter from 0 to 9 covers every value and
                                ' adds no condition. Items 21 and 22 also use 9.
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HAHOU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '伝票NO
                        Case 20
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '特売区分
                        Case 21
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '委託区分
                        Case 22
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            'Ｈ仕入区分
                        Case 23
                            'Ｈ返品区分
                        Case 24
                            'Ｈ在庫調整区分
                        Case 25
                            '納品日付
                        Case 26
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '発注日付
                        Case 27
                        Case 28
                        Case 29
                        Case 30
                            ' In this free-form branch the column is still wrapped in NVL, so
                            ' mstrWhereInKisetu sees NULL rows as 0.
                            If mblnKisetuFree = True Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0) = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                            '品番
                        Case 31
                            ' String bounds are trimmed before both the comparison and the SQL
                            ' text, so "AB " and "AB" count as equal and give an exact match on
                            ' 'AB'.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                ' Doubling each single quote keeps the value inside its SQL
                                ' literal. For example, O'K becomes 'O''K'. NVL maps a NULL HINBAN
                                ' to a single space.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                ' An empty From together with a To that compares at or above the
                                ' run of z characters is the full-range case and adds nothing. Any
                                ' other To, or any non-empty From, produces a quoted BETWEEN.
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If
                            '色番
                        Case 32
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            'サイズNO
                        Case 33
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '入荷日
                        Case 34
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE1 , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE1 , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                            '色名
                        Case 35
                            ' Items 35 and 36 follow item 31's string rules, but their full-range
                            ' limit is ten z characters instead of fifteen.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If
                            'サイズ名
                        Case 36
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If
                            '出荷日
                        Case 37
                            ' Item 37 is the last item with a filter. As with the other numeric
                            ' items, equal bounds give "=" and unequal bounds give BETWEEN unless
                            ' they span 0 to 99999999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                    End Select
                End If
            End With
        Next intI

    End Sub

    ''' <summary>
    ''' Builds the ORDER BY column list from the item numbers in mintOrder(1) to
    ''' mintOrder(mintOrder_Max), keeping the order in which they are listed.
    ''' </summary>
    Private Sub subHACYU_Order()
        Dim intI As Integer

        ' If mintOrder_Max is 0 the loop does nothing, and only the closing A.DENP , A.GYO is
        ' added.
        For intI = 1 To mintOrder_Max
            ' Each column is written with a trailing comma, and the fixed tail appended after the
            ' loop closes the list. For example, items 3 then 1 give " A.TENPO  ,  A.S_DATE ,
            ' A.DENP , A.GYO ". Items with an empty Case, or with no Case at all, add no column.
            Select Case mintOrder(intI)
                Case 1
                    mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2
                Case 3
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                ' Sorting by items 4, 5, 9 or 14 (B, C and D columns) adds their join when no
                ' filter has added it.
                Case 4
                    ' As in the filter, a join is requested only while its mblnTable flag is
                    ' False. A join already added by subHACYU_Where is therefore not added again.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "
                Case 5
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "
                Case 6
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 7
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 8
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 9
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "
                Case 10
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "
                Case 11
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "
                Case 12
                Case 13
                Case 14
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "
                Case 15
                Case 16
                Case 17
                    mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO , "
                Case 18
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "
                Case 19
                    mstrSQLM_Order = mstrSQLM_Order & " A.HAHOU  , "
                Case 20
                Case 21
                    mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "
                Case 22
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23
                Case 24
                Case 25
                Case 26
                    mstrSQLM_Order = mstrSQLM_Order & " A.NDATE  , "
                Case 27
                    ' Item 27 sorts on A.HDATE, a column the filter method never reads.
                    mstrSQLM_Order = mstrSQLM_Order & " A.HDATE  , "
                Case 28
                Case 29
                Case 30
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU  , "
                Case 31
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 33
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34
                    mstrSQLM_Order = mstrSQLM_Order & " A.NDATE1  , "
                Case 35
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
            End Select

        Next intI

        ' A.DENP and A.GYO are always the last sort keys, so rows that tie on every chosen item
        ' still come out in a fixed order. This also ends the list without a dangling comma. Item
        ' 20 adds no column of its own, because A.DENP is already part of this tail.
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.GYO "

    End Sub


End Class
