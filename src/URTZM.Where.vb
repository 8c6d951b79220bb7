' Builds the extra filter part of the monitor-detail query by walking the gPara基本 condition
' entries and appending one "  AND  ..." clause per active entry to the form-level string
' mstrSQLM_Where. The entry's index picks the column and the form of the clause. A free-entry list
' is used when the matching mblnXxxFree flag is set, an equality when From equals To, nothing when
' the range spans the whole field, and BETWEEN otherwise. Conditions on columns of joined masters
' first call the join-setup routines guarded by mblnTable. The string is only appended to here,
' never reset, so the caller must prepare mstrSQLM_Where before the call and use the result
' afterwards.
Option Strict Off
Option Explicit On
Imports clsCommDB
Imports clsCommDB.mclsCommDB
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

	'** 日時範囲、店番範囲、部門範囲、

	'************************************************************************************************
	'*  処理概要    ：抽出条件設定処理を行う
	'*  引数        ：なし
	'*  戻り値      ：なし
	'*  備考        ：
	'************************************************************************************************
	Private Sub subURTZM_Where()

        ' Date and time are merged into one Long key in case 2. Long is 64-bit, so an 8-digit date
        ' multiplied by 1,000,000 still fits.
        Dim lngFromDateTime As Long
		Dim lngToDateTime As Long
		Dim intJJ As Integer        'ＳＱＬ変換用ローカルカウンタ

        ' Entries are read from index 1, so element 0 is never used. The bound follows the array
        ' size, but only indices 1 to 44 can produce a clause.
        For intJJ = 1 To UBound(gPara基本)
            With gPara基本(intJJ)


                ' An entry whose flag is False adds nothing, whatever its From/To values hold.
                If .blnWhereFlag = False Then
                    Continue For
                End If

                Select Case intJJ

                    ' The date alone is filtered here only when entry 2 (time) is inactive.
                    ' Otherwise case 2 builds a single combined date-time range from this entry's
                    ' values, so the date is never filtered twice.
                    Case 1 '基本</>日付
                        If gPara基本(2).blnWhereFlag = True Then
                        Else
                            ' Equal bounds give an equality; for example From = To = 5 appends
                            ' "A.S_DATE = 5".
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.S_DATE = " & .lngFrom
                            Else
                                ' From 0 with To at or above 99999999 is treated as all dates and
                                ' adds no clause. The same full-range test recurs below with a
                                ' field-specific upper bound, such as 99999 for stores and 9999
                                ' for departments.
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        End If

                    Case 2 '日付/UTIME
                        ' The time range only applies together with the date. If entry 1 is
                        ' inactive, case 2 adds nothing even though it is flagged.
                        If gPara基本(1).blnWhereFlag = True Then
                            ' Shifting the date six digits left and adding the time gives one
                            ' ordered number, so a range that crosses days works. For example,
                            ' date bounds 10 to 11 with time bounds 30 and 5 give 10000030 to
                            ' 11000005. That keeps rows from time 30 on day 10 through time 5 on
                            ' day 11, which two separate BETWEENs on date and time could not
                            ' express.
                            lngFromDateTime = (gPara基本(1).lngFrom * 1000000) + .lngFrom         'KeyはDate,UTIME (yymmdd00-99)
                            lngToDateTime = (gPara基本(1).lngTo * 1000000) + .lngTo               'KeyはDate,UTIME (yymmdd00-99)
                            ' The SQL side applies the same formula to each row, so both sides of
                            ' BETWEEN use the same scale.
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "(A.S_DATE * 1000000) + A.UTIME  BETWEEN " & lngFromDateTime & " AND " & lngToDateTime
                        Else
                        End If

                    Case 3 '基本</>店番
                        ' With gblnInBRILALIO set, the store filter goes on Z.SCD instead of
                        ' A.TENPO. Also, the free-list form is not used on this path.
                        If gblnInBRILALIO = True Then
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "Z.SCD = " & .lngFrom
                            Else
                                ' For the Z.SCD path the store full range is From 0 with To at or
                                ' above 99999, the same bound as the A.TENPO path below.
                                If .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "Z.SCD BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Else
                            ' mstrWhereInTenpo is appended right after the column name, so it must
                            ' itself carry the operator and the value list. From/To are ignored in
                            ' this mode.
                            If mblnTenpoFree Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If
                        End If
                    Case 4 '基本</>部門</>分類Ｃ/Ｎｏ.

                        ' The full-range test comes first here, so a whole-range setting neither
                        ' adds a clause nor triggers any join. From = To = 0 still falls through
                        ' to an equality on 0.
                        If .lngFrom = 0 And .lngTo >= 9999 Then
                        Else
                            ' C.GRUP and B.GRUP come from joined masters, so the join routines run
                            ' before the clause is added. Each routine is guarded by its own
                            ' mblnTable slot and is called only while that slot is False.
                            If mblnTable(1) = False Then
                                '部門マスターＦＲ結合設定処理（マスターをＦＲで結ぶ）
                                Call subBUMON_Add()
                            End If
                            If mblnTable(2) = False Then
                                '分類マスターＣ結合設定処理（マスターをＣで結ぶ）
                                Call subBUNRI_Add()
                            End If
                            If .lngFrom = .lngTo Then
                                ' NVL turns a missing joined value into 0, so rows without a
                                ' matching master compare as group 0 instead of failing every
                                ' comparison.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(C.GRUP, 0 ) = " & .lngFrom
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If

                    Case 5 '基本</>部門</>分類Ｆ/Ｒｎｏ.

                        ' Same pattern as case 4, but B.GRUP needs only the first master join, so
                        ' subBUNRI_Add is not called.
                        If .lngFrom = 0 And .lngTo >= 9999 Then
                        Else
                            If mblnTable(1) = False Then
                                '部門マスターＦＲ結合設定処理（マスターをＦＲで結ぶ）
                                Call subBUMON_Add()
                            End If
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(B.GRUP , 0 ) = " & .lngFrom
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If

                    Case 6 '基本</>部門
                        ' When the free-list flag is set, the department list in mstrWhereInBumon
                        ' replaces the From/To range entirely.
                        If mblnBumonFree Then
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
                    Case 7 '基本</>仕入先

                        If mblnSiireFree Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE " & mstrWhereInSiire
                        Else
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                            Else
                                ' The supplier code uses 9999999 as its full-range upper bound.
                                If .lngFrom = 0 And .lngTo >= 9999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        End If
                    Case 8 '基本</>取引先

                        If mblnMakerFree Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER  " & mstrWhereInMaker
                        Else
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & .lngFrom
                            Else
                                ' The maker code counts as full range from 0 to 999999999 or
                                ' above.
                                If .lngFrom = 0 And .lngTo >= 999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        End If
                    Case 9 '基本</>商品分類

                        ' D.CLASS lives on the product master, so subSYOHN_Add is called while
                        ' mblnTable(3) is False. Case 14 checks the same slot before it uses alias
                        ' D.
                        If .lngFrom = 0 And .lngTo >= 9999 Then
                        Else
                            If mblnTable(3) = False Then
                                '商品マスター結合設定処理
                                Call subSYOHN_Add()
                            End If
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.CLASS , 0 ) = " & .lngFrom
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 10 '基本</>ＪＡＮコード

                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.JAN   = " & .lngFrom
                        Else
                            ' The JAN range test uses a 13-digit bound, which fits in a Long.
                            If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 11 '基本</>担当者コード

                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.TANTO = " & .lngFrom
                        Else
                            ' The staff code reuses the 13-digit full-range bound.
                            If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 12 '基本</>客層コード

                        ' When the customer-layer free-list flag is set, its list replaces the
                        ' range.
                        If mblnKMFFree Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.KYAKU  " & mstrWhereInKMF
                        Else
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYAKU = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        End If
                    Case 13 '基本</>供給相手

                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYKSO = " & .lngFrom
                        Else
                            ' The full range for this code is 0 to 999.
                            If .lngFrom = 0 And .lngTo >= 999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "A.KYKSO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 14 '基本</>集計日

                        ' Here the full range is 0 to 99. D.SYUKYU also needs the product-master
                        ' join, under the same mblnTable(3) guard as case 9.
                        If .lngFrom = 0 And .lngTo >= 99 Then
                        Else
                            If mblnTable(3) = False Then
                                '商品マスター結合設定処理
                                Call subSYOHN_Add()
                            End If
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.SYUKYU , 0) = " & .lngFrom
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 15 '基本</>証番号
                        ' From here on most columns are wrapped in NVL(...,0). A NULL row
                        ' therefore counts as 0, is kept by a range starting at 0, and is excluded
                        ' by an equality on any other value.
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.REGNO, 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.REGNO, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    ' Entries 16, 19, 23, 24, 26 to 29, 34, 37 to 40 and 42 match a Case but add
                    ' no clause, so flagging them does not change the query.
                    Case 16
                        '>カレンダー日付
                    Case 17 '基本</>手入力伝課
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TNMTNO , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 18 '基本</>区分
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KUBN , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 19
                        '>取引形態
                    Case 20 '基本</>伝票番号
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DENP , 0) = " & .lngFrom
                        Else
                            ' The slip number uses an 8-digit full-range bound, the same as the
                            ' date.
                            If .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 21  '基本</>特売コード
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TOKUBAI , 0) = " & .lngFrom
                        Else
                            ' For single-digit codes the whole range is 0 to 9.
                            If .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 22 '基本</>一括登録証番号
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.ITAK , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 23
                        '>マスターフラグ
                    Case 24
                        '>一括納品伝票
                    Case 25 '基本</>伝票日付
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DDATE , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 26
                        '>インストア商品黒白
                    Case 27
                        '>インストア売価変更
                    Case 28
                        '>国コード
                    Case 29
                        '>産地コード
                    Case 30 '基本</>季節コード
                        ' Unlike the other free lists, the season list is applied to
                        ' NVL(A.KISETU,0), so a NULL season matches a list that contains 0.
                        If mblnKisetuFree Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                        Else
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KISETU , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        End If
                    Case 31 '基本</>品番
                        ' Text conditions compare trimmed values, so bounds that differ only in
                        ' surrounding spaces count as equal and give an equality clause.
                        If Trim(.strFrom) = Trim(.strTo) Then
                            ' Single quotes in the input are doubled before the value goes inside
                            ' the quoted literal, so an apostrophe in a code does not end the SQL
                            ' string early.
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                        Else
                            ' For text, the full range is a blank From with a To that compares at
                            ' or above a run of "z" characters. The run is 15 characters for this
                            ' field and 10 for colour name and size spec.
                            If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        End If
                    Case 32 '基本</>色番号
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLONO , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 33 '基本</>サイズ
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SIZENO , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 34
                        '>色巾
                    Case 35 '基本</>色名
                        ' Same text handling as case 31, applied to A.COLOR with a 10-character
                        ' sentinel.
                        If Trim(.strFrom) = Trim(.strTo) Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                        Else
                            If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        End If
                    Case 36 '基本</>規格
                        ' Same text handling again, applied to A.SSIZE.
                        If Trim(.strFrom) = Trim(.strTo) Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                        Else
                            If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If
                        End If
                    Case 37
                        '>価格
                    Case 38
                        '>数量

                    Case 39
                        '>原価額
                    Case 40
                        '>売価額
                    Case 41 '基本</>送信データ
                        ' For the send flag the full range is 0 to 99.
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SENDFLAG , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.SENDFLAG , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 42
                        '>訂正フラグ 1
                    Case 43 '基本</>面区分
                        ' For this code the full range is 0 to 9.
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.MENKUBN , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.MENKUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    Case 44 '基本</>面状態コード
                        ' For the state code the full range is 0 to 99999.
                        If .lngFrom = .lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.MEN_STATE_CD , 0) = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 99999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  " & "NVL(A.MEN_STATE_CD , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If

                    ' Indices above 44 reach this branch and are ignored.
                    Case Else
                End Select
            End With
        Next intJJ


	End Sub
	End Class
