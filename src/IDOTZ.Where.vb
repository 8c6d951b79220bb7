Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

#Region " FORM変数 "
#End Region


#Region "  検索処理(Where句作成)  "
    ''' <summary>
    ''' Appends one condition per flagged entry of gPara基本 to mstrSQLM_Where, in index order. Every
    ''' piece starts with "  AND ", so mstrSQLM_Where must already hold a WHERE clause with at least
    ''' one condition. The method neither resets nor starts that clause. Before it references
    ''' columns of the aliases B, C or D, it may call subBUMON_Add, subBUNRI_Add or subSYOHN_Add,
    ''' each guarded by mblnTable.
    ''' </summary>
    Private Sub subIDOTZ_Where()

        Dim intCnt As Integer

        '条件文の作成
        '-データ無し項目のWhereを作成-
        For intCnt = 1 To 50
            ' Only indices 1 to 50 are read. Indices with no Case below, such as 34, 37 to 39, 42
            ' to 45 and 47 to 50, add nothing even when flagged. The cases left empty below add
            ' nothing either.
            With gPara基本(intCnt)
                ' The flag alone decides whether an entry is used. The bounds of an unflagged
                ' entry are ignored, however they are set.
                If .blnWhereFlag = True Then

                    'Where項目ごとに処理を行う
                    Select Case intCnt

                        ' Most numeric cases follow one pattern. Equal bounds give "=". A range
                        ' from 0 up to the column's limit gives no condition at all. Anything else
                        ' gives BETWEEN, which includes both ends. From 100 to 200 appends "  AND
                        ' A.S_DATE BETWEEN 100 AND 200", while 0 to 99999999 appends nothing.
                        Case 1 '4:日付
                            ' Equality is tested before the full-range check, so bounds of 0 and 0
                            ' still produce "A.S_DATE = 0" and are not treated as no filter.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE = " & .lngFrom
                            Else
                                ' The empty Then branch is the no-filter case. If lngFrom is
                                ' greater than lngTo, the BETWEEN below matches no row.
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    ' The bounds are Long values joined as text, so they appear as
                                    ' plain digits, with a leading minus sign if negative.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        ' Whether flagged or not, this entry adds no condition. The same holds for
                        ' entries 12, 13, 15, 16, 21, 24, 27 and 28 below.
                        Case 2 '5:区分

                        Case 3 '6:店・グループ
                            ' gblnInBRILALIO switches the store filter from A.TENPO to Z.SCD. When
                            ' it is True, the FROM clause must already contain the alias Z.
                            If gblnInBRILALIO = False Then
                                ' With mblnTenpoFree set, the text of mstrWhereInTenpo is placed
                                ' right after the column, so that text must begin with its own
                                ' operator and list. lngFrom and lngTo are then not read.
                                If mblnTenpoFree = True Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  " _
                                                                    & mstrWhereInTenpo
                                Else
                                    ' This branch is reached only when neither gblnInBRILALIO nor
                                    ' mblnTenpoFree is set.
                                    If .lngFrom = .lngTo Then
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom
                                    Else
                                        ' The full-range limit for stores is 99999, so a range of
                                        ' 0 to 99999 adds nothing, while 0 to 99998 adds a
                                        ' BETWEEN.
                                        If .lngFrom = 0 And .lngTo >= 99999 Then
                                        Else
                                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  BETWEEN " _
                                                                            & .lngFrom & " AND " _
                                                                            & .lngTo
                                        End If
                                    End If
                                End If

                            Else
                                ' Takes the same equality, full-range and BETWEEN steps as the
                                ' A.TENPO branch, with the same 99999 limit, but on Z.SCD and with
                                ' no free-list option.
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD BETWEEN " _
                                                                        & .lngFrom & " AND " _
                                                                        & .lngTo
                                    End If
                                End If
                            End If

                        ' Unlike the plain cases, the full-range check comes first here. A range
                        ' that means all groups therefore neither adds a condition nor calls the
                        ' join builders, so they run only when C.GRUP is actually filtered.
                        Case 4 '7:グループ
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' These are the same two guarded calls that the order builder
                                ' makes for its key 4, which also sorts on C.GRUP.
                                If mblnTable(1) = False Then subBUMON_Add()  'グループ件数数えるためOracleSLCT部門()呼ばれず. 20120331
                                If mblnTable(2) = False Then subBUNRI_Add()
                                If .lngFrom = .lngTo Then
                                    ' NVL turns a missing group into 0, so a row with a null
                                    ' C.GRUP matches a filter of 0 or a range starting at 0.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' Same shape as case 4, but only the mblnTable(1) call is needed because
                        ' the filter is on B.GRUP.
                        Case 5 '8:グループ
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' The same guarded call appears in the order builder's key 5,
                                ' which sorts on B.GRUP.
                                If mblnTable(1) = False Then subBUMON_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' Cases 6, 7, 8, 10 and 11 compare A columns without NVL. In SQL a null
                        ' never satisfies "=" or BETWEEN, so a row whose column is null is dropped
                        ' by any condition these cases add. The limit here is 9999.
                        Case 6 '9:部門
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' The limit is 999999, so a range from 0 to 999999 or more is treated as
                        ' no filter.
                        Case 7 '10:仕入先
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' The limit is 999999999, nine digits, which a Long holds easily.
                        Case 8 '11:メーカ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' As in cases 4 and 5, the full-range check comes first, so the table
                        ' builder is called only when D.CLASS is really filtered. NVL counts a
                        ' null class as 0.
                        Case 9 '12:クラス
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' mblnTable(3) guards this call, just as in the order builder's
                                ' keys 9 and 14, which also read columns of D.
                                If mblnTable(3) = False Then subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' The limit 9999999999999 has thirteen digits, which fits in a Long but
                        ' not in an Integer. A range from 0 to that value or more adds nothing.
                        Case 10 '13:ＪＡＮ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 11 '14:担当者
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & .lngFrom
                            Else
                                ' The limit has fifteen nines and is still within the range of a
                                ' Long.
                                If .lngFrom = 0 And .lngTo >= 999999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 12 '15:課税区分（非課税・課税）

                        Case 13 '16:行区分 (削除・適用)


                        ' Checked in the same order as case 9, with the same guarded table
                        ' builder, but on D.SYUKYU with a limit of 99.
                        Case 14 '17:属性

                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                If mblnTable(3) = False Then subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 15 '18:状態（完了・未完）

                        Case 16 '19:作成

                        Case 17 '20:仮伝

                            ' From here on, most numeric cases wrap their A column in NVL(...,0),
                            ' so a null matches 0. Bounds of 0 and 0 give "NVL(A.TNMTNO , 0) = 0".
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' With a limit of 99, a range of 0 to 99 adds nothing, while 1 to 99 adds
                        ' "BETWEEN 1 AND 99".
                        Case 18 '21:区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' Filters A.FRKUBN with a limit of 99. Case 40 filters the same column
                        ' with a limit of 999. If both entries are flagged, both conditions are
                        ' appended, and a row must meet both.
                        Case 19 '22:集計区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.FRKUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.FRKUBN , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' The limit is 99999999, applied to A.DENP with nulls counted as 0.
                        Case 20 '23:伝票区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 21 '24:品種

                        ' With a limit of 9, only a range from 0 to 9 or more counts as no filter
                        ' on A.ITAK.
                        Case 22 '25:項
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 23 '26:Ａ店
                            ' Uses the same switch as case 3. With gblnInBRILALIO set, the filter
                            ' moves from A.ATEN to Y.SCD, so the FROM clause must then contain the
                            ' alias Y. This entry has no free-list option.
                            If gblnInBRILALIO = False Then
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ATEN , 0) = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ATEN , 0 ) BETWEEN " _
                                                                        & .lngFrom & " AND " _
                                                                        & .lngTo
                                    End If
                                End If
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  Y.SCD = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  Y.SCD BETWEEN " _
                                                                        & .lngFrom & " AND " _
                                                                        & .lngTo
                                    End If
                                End If
                            End If

                        Case 24 '27:売上区分

                        ' The limit is 99999999, applied to A.DDATE with nulls counted as 0. Case
                        ' 26 below does the same on A.NDATE.
                        Case 25 '28:起票日
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DDATE , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 26 '29:入荷日
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 27 '30:社員

                        Case 28 '31:連絡欄

                        ' With a limit of 9 on A.DENPR, a range from 0 to 9 or more adds nothing.
                        Case 29 '32:客注
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENPR , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENPR  , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        Case 30 '33:季節
                            ' mblnKisetuFree takes precedence over the bounds. mstrWhereInKisetu
                            ' is placed right after NVL(A.KISETU ,0), so it must begin with its
                            ' own operator, and lngFrom and lngTo are not read.
                            If mblnKisetuFree = True Then

                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " _
                                                                & mstrWhereInKisetu
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0) = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0 ) BETWEEN " _
                                                                        & .lngFrom & " AND " _
                                                                        & .lngTo
                                    End If
                                End If
                            End If
                        ' Text entries use strFrom and strTo instead of the Long bounds.
                        Case 31 '34:標準品番
                            ' Both bounds are trimmed before they are compared and before they are
                            ' used, so "AB" and "AB  " count as equal bounds and give an equality.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                ' Each single quote is doubled so the value stays one SQL string
                                ' literal. A bound of AB'C becomes 'AB''C'.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                ' The full-range check compares strings. An empty From, together
                                ' with a To that sorts at or after fifteen z characters, adds
                                ' nothing. A To of "zzz" sorts before that, so it still gives a
                                ' BETWEEN.
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" _
                                                                    & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                                                    & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If

                        ' Numeric again, with a limit of 9999 on A.COLONO and nulls counted as 0.
                        Case 32 '35:個別伝票番号
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' Same as case 32, but on A.SIZENO.
                        Case 33 'サイズ№
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' Takes the same trim and quote-doubling steps as case 31, but the
                        ' full-range To is ten z characters instead of fifteen. Case 36 below
                        ' repeats this on A.SSIZE.
                        Case 35 'カラー'自己情報
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" _
                                                                    & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                                                    & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If

                        Case 36 'サイズ '自己情報
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" _
                                                                    & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                                                    & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If

                        ' The limit is 999 on A.FRKUBN. Case 19 filters the same column with a
                        ' smaller limit.
                        Case 40 '51:最小単価率区分'自己情報
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.FRKUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.FRKUBN , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' The limit is 99 on A.SENDFLAG, with nulls counted as 0.
                        Case 41 '52:送信済区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                        ' A numeric filter on A.HINBAN_N with a limit of 99999, separate from the
                        ' text filter on A.HINBAN in case 31. Both apply if both entries are
                        ' flagged.
                        Case 46 '標準品番(数値)
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN_N , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN_N , 0 ) BETWEEN " _
                                                                    & .lngFrom & " AND " _
                                                                    & .lngTo
                                End If
                            End If

                    End Select
                End If
            End With
        Next
    End Sub
#End Region

End Class
