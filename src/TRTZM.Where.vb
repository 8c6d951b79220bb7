' Builds the filter part of a monitor-detail query by walking the 40 condition entries in gPara基本
' and appending one "AND" clause to mstrSQLM_Where for each enabled entry whose range narrows the
' data. Most numeric entries follow one rule: equal From and To give an equality test, From 0 with
' To at or above that entry's ceiling gives no clause, and anything else gives BETWEEN. Some
' entries read companion state instead: the date entry yields to the date-time entry, store and
' season can use prebuilt IN strings, and the category entry can use three flags. Group filters
' reference aliases B, C and D and first call subBUMON_Add, subBUNRI_Add or subSYOHN_Add when the
' matching mblnTable slot is False.
Imports Oracle.DataAccess.Client

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Appends to mstrSQLM_Where without clearing it, so whatever text it holds on entry is kept
    ''' and every clause added here starts with "AND". Calling it twice without resetting the string
    ''' would repeat each clause.
    ''' </summary>
    Private Sub subTRTZM_Where()

        Dim i As Integer
        ' Hold the combined date-time bounds for entry 2, where each value is the date shifted
        ' left six decimal digits with the time added in the low six digits.
        Dim lngFromDateTime As Long
        Dim lngToDateTime As Long


        ' Entries are visited in index order, but because every clause is joined with AND the
        ' order does not change which rows match.
        For i = 1 To 40
            With gPara基本(i)
                ' Entries whose flag is off are skipped entirely, whatever their From and To
                ' values hold.
                If .blnWhereFlag = True Then

                    ' Visual Basic Select Case never falls through, so a Case label with no body
                    ' produces no clause rather than running the next Case's code.
                    Select Case i

                        Case 1  ' 売上期間
                            ' When entry 2 is also enabled the date test is left to entry 2, which
                            ' folds the date range into a combined date-time range; otherwise
                            ' entry 1 filters on the date alone.
                            If (gPara基本(2).blnWhereFlag = False) Then
                                ' Equality is tested before the full-range check, so a From and To
                                ' both equal to 0 still yields "= 0" rather than being dropped.
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.S_DATE = " & .lngFrom
                                ' From 0 with To at or above 99999999 covers every eight-digit
                                ' date, so no clause is added.
                                ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                            "A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 2  ' 売上期間 + 時刻
                            If (gPara基本(1).blnWhereFlag = True) Then
                                ' Example: a From date of 12345678 and a From time of 93000 give
                                ' 12345678 * 1000000 + 93000 = 12345678093000, which fits in a
                                ' Long. The time must stay below 1000000 or it would spill into
                                ' the date digits.
                                lngFromDateTime = (gPara基本(1).lngFrom * 1000000) + .lngFrom
                                lngToDateTime = (gPara基本(1).lngTo * 1000000) + .lngTo

                                ' The database side builds the same combined value from S_DATE and
                                ' UTIME so both sides compare on one scale. This clause has no
                                ' full-range shortcut and is always added when entries 1 and 2 are
                                ' both enabled.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "(A.S_DATE * 1000000) + A.UTIME  BETWEEN " & lngFromDateTime & " AND " & lngToDateTime
                            End If

                        Case 3   ' 店舗
                            ' When mblnTenpoFree is True the store range is ignored and
                            ' mstrWhereInTenpo is appended straight after the column name, so that
                            ' string must carry its own operator and value list.
                            If (mblnTenpoFree = True) Then

                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.TENPO  " & mstrWhereInTenpo

                            ElseIf .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.TENPO = " & .lngFrom
                            ' The store ceiling is 99999, so a range of 0 through 99999 or wider
                            ' is treated as "all stores".
                            ElseIf .lngFrom = 0 And .lngTo >= 99999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 4  ' 部門グループ
                            ' The full-range check comes first here, so the helper calls below run
                            ' only when a real group filter will be written.
                            If (.lngFrom = 0 And .lngTo >= 9999) Then
                            Else
                                ' Each helper is called only when its mblnTable slot is False; the
                                ' clause that follows references alias C.
                                If (mblnTable(1) = False) Then
                                    Call subBUMON_Add()
                                End If

                                If (mblnTable(2) = False) Then
                                    Call subBUNRI_Add()
                                End If

                                If .lngFrom = .lngTo Then
                                    ' NVL maps a missing group to 0, so a range that starts at 0
                                    ' also matches rows with no group.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                             "NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 5  ' 分類グループ
                            ' Same pattern as entry 4, but only subBUMON_Add is checked and the
                            ' test is on alias B.
                            If (.lngFrom = 0 And .lngTo >= 9999) Then
                            Else
                                If (mblnTable(1) = False) Then
                                    Call subBUMON_Add()
                                End If

                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                             "NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo

                                End If
                            End If

                        Case 6  ' 部門コード
                            ' Equal bounds give a direct equality on the department code.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.BUMON = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 7  ' 仕入先コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.SIIRE = " & .lngFrom
                            ' Supplier codes use a seven-digit ceiling of 9999999 for the "no
                            ' filter" test.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 8  ' メーカー
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.MAKER = " & .lngFrom
                            ' Maker codes use a nine-digit ceiling of 999999999.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 9  ' 商品グループ
                            ' The full-range test uses 9999 as the product-group ceiling.
                            If (.lngFrom = 0 And .lngTo >= 9999) Then
                            Else
                                ' mblnTable(3) guards subSYOHN_Add, shared with entry 14, and the
                                ' clause reads alias D.
                                If (mblnTable(3) = False) Then
                                    Call subSYOHN_Add()
                                End If

                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                             "NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 10  ' JANコード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.JAN   = " & .lngFrom
                            ' JAN codes reach thirteen digits, so the ceiling 9999999999999 needs
                            ' the Long type; entries 11 and 12 reuse the same ceiling.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                       "A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 11  ' 担当者コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.TANTO = " & .lngFrom
                            ' Staff codes share the thirteen-digit ceiling used for JAN.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 12  ' 得意先コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYAKU = " & .lngFrom
                            ' Customer codes share the same thirteen-digit ceiling.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "A.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 13  ' 共同仕入先コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYKSO = " & .lngFrom
                            ' The joint-supplier code has a three-digit ceiling of 999.
                            ElseIf .lngFrom = 0 And .lngTo >= 999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "A.KYKSO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 14  ' 取引先グループ
                            ' The trading-partner group has a two-digit ceiling of 99 for the "no
                            ' filter" test.
                            If (.lngFrom = 0 And .lngTo >= 99) Then
                            Else
                                ' Shares the mblnTable(3) guard with entry 9, so subSYOHN_Add runs
                                ' at most once per pass even when both entries are active.
                                If (mblnTable(3) = False) Then
                                    Call subSYOHN_Add()
                                End If

                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                             "NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 15  ' レジ番号
                            If .lngFrom = .lngTo Then
                                ' NVL makes a missing register number compare as 0.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.REGNO, 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.REGNO, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' Entry 16 has no body, so it never filters the query even when its flag
                        ' is on; it does not run entry 17's code.
                        Case 16  ' モニター表示タイプ
                        Case 17  ' 伝票管理タイプ
                            ' Entry 17 filters on A.TNMTNO with a four-digit ceiling of 9999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TNMTNO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 18  ' 区分
                            ' When gintKUBN_Type is 0 the category uses the usual From/To range;
                            ' any other value switches to a flag-built IN list and ignores From
                            ' and To.
                            If gintKUBN_Type = 0 Then
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KUBN , 0) = " & .lngFrom
                                ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                               "NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            Else
                                ' The list always starts with 0, so rows with category 0 or a
                                ' missing category always match. Example: with gblnKUBN_1 and
                                ' gblnKUBN_3 True and gblnKUBN_2 False the clause reads IN( 0 , 1
                                ' , 3 ).
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KUBN , 0 )" & " IN( 0  "
                                If (gblnKUBN_1 = True) Then
                                    mstrSQLM_Where = mstrSQLM_Where & " , 1 "
                                End If
                                If (gblnKUBN_2 = True) Then
                                    mstrSQLM_Where = mstrSQLM_Where & " , 2 "
                                End If
                                If (gblnKUBN_3 = True) Then
                                    mstrSQLM_Where = mstrSQLM_Where & " , 3 "
                                End If
                                mstrSQLM_Where = mstrSQLM_Where & "  ) "
                            End If

                        ' Entry 19 has no body and adds nothing; entry 20 filters the slip number
                        ' with an eight-digit ceiling.
                        Case 19  ' マルチオプション
                        Case 20  ' 伝票No
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DENP , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 21  ' 特売
                            ' The single-digit ceiling of 9 means a range of 0 through 9 counts as
                            ' no filter.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TOKUBAI , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 22  ' 本・部
                            If .lngFrom = .lngTo Then
                                ' Uses the same single-digit ceiling of 9 as entry 21.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.ITAK , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' Entries 23 and 24 have no body and add nothing.
                        Case 23   ' 国家グルー（未定）
                        Case 24  ' 年齢グルー（未定）
                        Case 25  ' 会員No
                            ' Entry 25 filters the A.DDATE column with an eight-digit ceiling of
                            ' 99999999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DDATE , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' Entries 26 through 29 have no body and add nothing.
                        Case 26   ' 所在地（未定）
                        Case 27   ' 自宅（未定）
                        Case 28   ' 会社（未定）
                        Case 29   ' 実店舗（未定）

                        Case 30  ' 季節
                            ' Like the store entry, mblnKisetuFree switches to the prebuilt
                            ' mstrWhereInKisetu text, which must begin with its own operator after
                            ' the column.
                            If mblnKisetuFree = True Then

                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KISETU ,0) " & mstrWhereInKisetu

                            ElseIf .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KISETU , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                        "NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 31  ' 品番コード
                            ' Text bounds are trimmed before comparing, so values that differ only
                            ' in leading or trailing spaces count as one value and give an
                            ' equality test.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                ' Each single quote is doubled before the value is placed between
                                ' quotes, so a value such as O'B becomes 'O''B' in the SQL text.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                            Else
                                ' The text range is compared by the database's own collation,
                                ' while the full-range test above uses Visual Basic string
                                ' comparison against fifteen "z" characters.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If

                        Case 32  ' Cｺｰﾄﾞ
                            ' Entry 32 filters A.COLONO with a four-digit ceiling of 9999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLONO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 33  ' SIZEｺｰﾄﾞ
                            If .lngFrom = .lngTo Then
                                ' Entry 33 filters A.SIZENO with the same four-digit ceiling.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SIZENO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' Entry 34 has no body and adds nothing; entry 35 filters the color text
                        ' with a ten-"z" full-range ceiling.
                        Case 34  ' cut
                        Case 35  ' color
                            If Trim(.strFrom) = Trim(.strTo) Then
                                ' Quotes are doubled in the same way as in entry 31.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        Case 36  ' size
                            ' Same text-range pattern as entry 35, applied to A.SSIZE.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & _
                                         "NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        ' Indexes 37 through 40 fall here and never add a clause.
                        Case Else

                    End Select

                End If
            End With
        Next

    End Sub

End Class
