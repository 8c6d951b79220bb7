' Builds SQL text piece by piece in form-level string fields. The SITZM methods extend
' mstrSQLM_Where and mstrSQLM_Order, and subMake_SQL_SITZT resets and fills the mstrSQLT_ parts
' for table SITZT, then joins them into mstrSQLT. Filter and sort choices come from shared arrays:
' gPara基本 holds a flag and From/To bounds per key number, and mintOrder lists key numbers in sort
' order. A key number names the same column in both the filter and the sort builder. Keys that
' read the B, C or D aliases first call subBUMON_Add, subBUNRI_Add or subSYOHN_Add, but only when
' the matching mblnTable flag is False. Fragments are appended with a leading AND or a trailing
' comma, so the base WHERE and ORDER BY text must already be in place, as subMake_SQL_SITZT sets
' up for its own parts.
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks gPara基本 and appends one AND condition to mstrSQLM_Where for each key whose
    ''' blnWhereFlag is set. Most numeric keys follow a three-way rule: equal bounds give "=", a
    ''' From of 0 with a To at or above the key's top value gives no condition, and anything else
    ''' gives BETWEEN. For example, From 10 and To 20 on key 6 appends AND A.BUMON BETWEEN 10 AND
    ''' 20, while From 0 and To 9999 appends nothing. Keys whose Case is empty never filter.
    ''' </summary>
    Private Sub subSITZM_Where()
        Dim intCnt As Integer
        ' Index 0 is never read; the loop index itself is the key number that Select Case tests.
        For intCnt = 1 To UBound(gPara基本)
            With gPara基本(intCnt)
                If .blnWhereFlag Then
                    Select Case intCnt
                        Case 1 '年月(S_DATE)
                            ' Equality is tested before the full-range check, so From = To = 0
                            ' still filters on S_DATE = 0.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE = " & .lngFrom

                            ' A From of 0 with a To of 99999999 or more means the whole range, and
                            ' the empty branch leaves S_DATE unfiltered.
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE BETWEEN " _
                                & .lngFrom & " AND " & .lngTo

                            End If
                        Case 2 '会社
                        Case 3 '店
                            ' With gblnInBRILALIO set, the store range filters on Z.SCD instead of
                            ' A.TENPO, so the Z alias must be present in the query. The free store
                            ' list (mblnTenpoFree) is not applied in that mode.
                            If Not gblnInBRILALIO Then
                                ' A free store list overrides the From/To bounds. mstrWhereInTenpo
                                ' is appended directly after the column name, so it must carry its
                                ' own comparison operator.
                                If mblnTenpoFree Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  " & mstrWhereInTenpo

                                ElseIf .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom

                                ElseIf .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If

                            Else
                                ' The same three-way rule as the A.TENPO branch, with the store
                                ' number matched against Z.SCD.
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD = " & .lngFrom

                                ElseIf .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 4 '分類
                            ' Unlike most keys, the full-range test comes first here, so the B and
                            ' C joins are added only when a real filter follows. NVL makes a null
                            ' C.GRUP compare as 0, so a range starting at 0 also keeps rows with
                            ' no group.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(1) = False Then Call subBUMON_Add()
                                If mblnTable(2) = False Then Call subBUNRI_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom

                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 5 '部門
                            ' Only the B join is needed for this key. From 0 To 5 would include
                            ' rows with a null B.GRUP, because NVL turns it into 0.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(1) = False Then Call subBUMON_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom

                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 6 '課
                            ' No NVL here, so rows with a null BUMON never match either
                            ' comparison.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON BETWEEN " _
                                & .lngFrom & " AND " & .lngTo

                            End If
                        Case 7 '仕入先
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                            ' SIIRE treats only a To of 999999 or more, with From 0, as the whole
                            ' range.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 8 'メーカー
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & .lngFrom
                            ' MAKER uses a nine-digit top value, so From 0 To 99999999 is still
                            ' treated as a real BETWEEN filter.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 9 '品種A
                            ' D.CLASS comes from the join that subSYOHN_Add adds. Keys 9 and 14
                            ' and the sort builder all test the same mblnTable(3) flag before
                            ' calling it.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(3) = False Then Call subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 10 'JANｺｰﾄﾞ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 11 'ﾀﾝﾄｳ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & .lngFrom
                            ' TANTO reuses the thirteen-digit full-range bound of JAN, so only
                            ' From 0 with a To of 9999999999999 or more skips this filter.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 12 '取組
                        Case 13
                        Case 14 '品種D
                            ' SYUKYU is a two-digit key, so From 0 To 99 disables it.
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                If mblnTable(3) = False Then Call subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 15 'RANK
                        Case 16 'ｽｰﾊﾟｰNO
                        Case 17 '商品台帳№
                            If .lngFrom = .lngTo Then
                                ' Here the equality branch is also wrapped in NVL, so From = To =
                                ' 0 also matches rows whose TNMTNO is null.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 18 '区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 19 '移動区分
                        Case 20 '伝票
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                            '' 本部コメント不要
                        Case 21 '特売 
                            ' TOKUBAI is a one-digit key. From 0 To 9 disables the filter, while
                            ' From 1 To 9 drops rows with a null value, since NVL turns them into
                            ' 0.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 22 '実績１
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 23 '拡張１ 
                        Case 24 '拡張２
                        Case 25 '実績発生日
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 26 '発生年月
                        Case 27 '移動元年月
                        Case 28 '原票№９
                        Case 29 '原票№１０
                        Case 30 '季節 
                            ' The free season list is compared against the NVL value, so a list
                            ' containing 0 also picks up rows with no season.
                            If mblnKisetuFree Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                            ElseIf .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo
                            End If
                        Case 31 '品番
                            ' Text keys use strFrom and strTo instead of the numeric bounds. Both
                            ' are trimmed before each test and inside the SQL, and each single
                            ' quote is doubled so a value containing an apostrophe stays one
                            ' literal. The whole range is an empty From with a To compared as a
                            ' string at or above fifteen z's.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"

                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then

                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" _
                                & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"

                            End If
                        Case 32 'カラーＮｏ．
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0) = " & .lngFrom

                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo

                            End If
                        Case 33 'サイズNO．
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0) = " & .lngFrom

                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo

                            End If
                        Case 34 'バーコード
                        Case 35 'カラー
                            ' The same text rule as key 31, but the full-range To here is ten z's.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR  , ' ') = '" _
                                & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then

                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" _
                                & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"

                            End If
                        Case 36 'サイズ
                            ' The same text rule as key 35, applied to SSIZE.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE  , ' ') = '" _
                                & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then

                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" _
                                & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        ' Index numbers 37 to 40, and any above 41, match no Case, so they add
                        ' nothing even when flagged.
                        Case 41 'モニター区分 '' 051029
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0) = " & .lngFrom

                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " _
                                & .lngFrom & " AND " & .lngTo

                            End If
                    End Select
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Appends one sort column for each entry of mintOrder(1) through mintOrder(mintOrder_Max), in
    ''' that order, to mstrSQLM_Order. Every column carries a trailing comma, and the fixed tail
    ''' appended after the loop completes the list. Key numbers with an empty Case add nothing,
    ''' including 20, whose column A.DENP is already in the tail.
    ''' </summary>
    Private Sub subSITZM_Order()
        Dim intCnt As Integer

        For intCnt = 1 To mintOrder_Max
            Select Case mintOrder(intCnt)
                Case 1 '年月(S_DATE)
                    mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2 '会社
                Case 3 '店
                    ' The store sort always uses A.TENPO, even in gblnInBRILALIO mode, where the
                    ' filter uses Z.SCD instead.
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "

                ' Sorting on C.GRUP, B.GRUP, D.CLASS or D.SYUKYU needs those aliases in the FROM
                ' list. Their join is added here when no filter has added it.
                Case 4 '分類
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "

                Case 5 '部門
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "

                Case 6 '課
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "

                Case 7 '仕入先
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "

                Case 8 'メーカー
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "

                Case 9 '品種A
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "

                Case 10 'JANｺｰﾄﾞ
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "

                Case 11 'ﾀﾝﾄｳ
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "

                Case 12 '取組
                Case 13
                Case 14 '品種D
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "

                Case 15 'RANK
                Case 16 'ｽｰﾊﾟｰNO
                Case 17 '商品台帳№
                    mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO , "

                Case 18 '区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "

                Case 19 '移動区分
                Case 20 '伝票
                    ''本部コメント不要

                Case 21 '特売 
                    mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "
                Case 22 '実績１
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23 '拡張１ 
                Case 24 '拡張２
                Case 25 '実績発生日
                    mstrSQLM_Order = mstrSQLM_Order & " A.DDATE   , "
                Case 26 '発生年月
                Case 27 '移動元年月
                Case 28 '原票№９
                Case 29 '原票№１０
                Case 30 '季節 
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "
                Case 31 '品番
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32 'カラーＮｏ．
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "

                Case 33 'サイズNO．
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34 'バーコード
                Case 35 'カラー
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36 'サイズ
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
            End Select
        Next

        ' The tail absorbs the last trailing comma and breaks ties between rows that are equal on
        ' every chosen key. With mintOrder(1) = 3 and mintOrder(2) = 6 the list becomes A.TENPO,
        ' A.BUMON, A.DENP, A.SEQ, A.GYO, A.BGYO. With mintOrder_Max = 0 only the four tail columns
        ' remain.
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.SEQ , A.GYO , A.BGYO "
    End Sub
    ''' <summary>
    ''' Rebuilds the SITZT query on each call. It picks a key routine, resets every mstrSQLT_ part
    ''' and writes the company and DELDATE conditions. It then lets the item, where and order
    ''' builders extend the parts, and finally concatenates them into mstrSQLT.
    ''' </summary>
    Private Sub subMake_SQL_SITZT()
        ' gPara取得T(9).blnGetFlag decides which key routine runs, and it runs before any SQL text
        ' is built.
        If gPara取得T(9).blnGetFlag Then
            Call subSITZT_Key_8_Set()
        Else
            Call subSITZT_Key_Set()
        End If

        ' Every part is reassigned here, so no text from an earlier build carries over into the
        ' new query.
        mstrSQLT = ""
        mstrSQLT_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLT_Item = ""
        mstrSQLT_From = " FROM  SITZT A "

        ' By default only the company in gintIni会社 is read. With mblnKAISYA_FT set, the range
        ' mintKAISYA_F to mintKAISYA_T is used instead, and NVL makes a null KAISYA count as
        ' company 0.
        If Not mblnKAISYA_FT Then
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLT_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        ' DELDATE has three outcomes. With gblnSITZT_ERR False and gintUriITAK_ON 0, only DELDATE
        ' 0 is kept. With gintUriITAK_ON nonzero, 1109 is also kept. With gblnSITZT_ERR True,
        ' 99999999 is also kept. Each branch starts with AND because the company condition is
        ' already in place.
        If gblnSITZT_ERR = False Then
            If gintUriITAK_ON = 0 Then
                mstrSQLT_Where = mstrSQLT_Where & " AND A.DELDATE = 0 "
            Else
                mstrSQLT_Where = mstrSQLT_Where & "  AND A.DELDATE IN( 0, 1109 )"
            End If
        Else
            mstrSQLT_Where = mstrSQLT_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If
        ' Only the keyword is placed here; the concatenation below appends mstrSQLT_Order as it
        ' stands after subSITZT_Order has run.
        mstrSQLT_Order = " ORDER BY "

        ' This runs before the three builders, so the store table it adds is already in place when
        ' any of them runs.
        If gblnInBRILALIO Then
            Call subTENPO_Table_ADD_ZT()
        End If

        Call subSITZT_Item()
        Call subSITZT_Where()
        Call subSITZT_Order()

        ' The parts are joined in SQL clause order with nothing inserted between them, so each
        ' part must begin with its own leading space, as the literals above do.
        mstrSQLT = mstrSQLT_Head & mstrSQLT_Item & mstrSQLT_From _
        & mstrSQLT_Where & mstrSQLT_Order

    End Sub

End Class
