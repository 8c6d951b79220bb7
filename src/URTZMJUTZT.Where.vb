' Builds the SQL filter for this detail report by appending one condition to the form-level string
' mstrSQLM_Where for each active entry of gPara基本. The entry's array index decides which column is
' tested. When From and To are equal it adds an equality test, when From is 0 and To is at or
' above a ceiling set for that field it adds nothing, and otherwise it adds a BETWEEN range. Some
' fields use a prebuilt fragment instead when their free-selection flag is set. Conditions on
' alias C or D first call subBUMON_Add, subBUNRI_Add or subSYOHN_Add if the matching mblnTable
' flag is False. The string is only ever appended to, so the caller must start it off, and each
' clause begins with AND.
Option Strict Off
Option Explicit On

Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form
	
	
	'********************************
	'* ｵｰﾀﾞｰｼｮｯﾄﾗｲﾄｰ帳票ﾊﾟﾗﾒｰﾀ   *
	'*            ｾｯﾃｨﾝｸﾞ            *
	'********************************
	
	
	
	Private Sub subURTZMJUTZT_Where()
		' i is both the index into gPara基本 and the Select Case key, so each array position always
		' stands for one fixed column.
		Dim i As Integer
		' These hold date and time packed into one number, so a date-plus-time range can be tested
		' with a single BETWEEN.
		Dim lngFromDateTime As Long
		Dim lngToDateTime As Long
		
		' The loop starts at 1, so element 0 of gPara基本 is never read.
		For i = 1 To UBound(gPara基本)
			With gPara基本(i)
				' Entries whose flag is off add no condition at all.
				If .blnWhereFlag Then
					Select Case i
						Case 1 '納品日 *****************************************
							' When the time entry (index 2) is also active, Case 2 tests date and
							' time together, so no date clause is added here and the two never
							' conflict.
							If gPara基本(2).blnWhereFlag Then
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  J.S_DATE = " & .lngFrom
								Else
									' From 0 with To at or above 99999999 counts as the whole
									' range, so no clause is added. Each field below uses its own
									' ceiling for this check.
									If .lngFrom = 0 And .lngTo >= 99999999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  J.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
						Case 2 '納品時間
							' The time entry is used only together with the date entry. With index
							' 1 off, a time range adds nothing.
							If gPara基本(1).blnWhereFlag Then
								' The date is shifted six digits left and the time is added,
								' matching the SQL expression. For example, date 12 with time
								' 93000 gives 12093000, and a NULL UTIME counts as 0.
								lngFromDateTime = gPara基本(1).lngFrom * 1000000 + .lngFrom
								lngToDateTime = gPara基本(1).lngTo * 1000000 + .lngTo
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  (J.S_DATE * 1000000) + NVL(A.UTIME, 0)  BETWEEN " & lngFromDateTime & " AND " & lngToDateTime
							End If
							
						Case 3 '店
							' With the free-selection flag set, mstrWhereInTenpo is appended right
							' after the column name, so that fragment must carry its own operator.
							' The From/To values are ignored in this case.
							If mblnTenpoFree Then
								'テーブルの設定
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  J.TENPO  " & mstrWhereInTenpo
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  J.TENPO = " & .lngFrom
								Else
									If .lngFrom = 0 And .lngTo >= 99999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  J.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
							
						Case 4 '分類
							' The full-range check comes before the table helpers, so an
							' unrestricted range adds neither a clause nor a table.
							If .lngFrom = 0 And .lngTo >= 9999 Then
							Else
								' Both helpers run before the condition that uses alias C. Each
								' one is called only while its mblnTable flag is False.
								If Not mblnTable(1) Then
									call subBUMON_Add()
								End If
								If Not mblnTable(2) Then
									call subBUNRI_Add()
								End If
								If .lngFrom = .lngTo Then
									' NVL turns a NULL group into 0, so rows without a value still
									' match a range or equality that includes 0.
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 5 '部門
							If .lngFrom = 0 And .lngTo >= 9999 Then
							Else
								' The condition uses alias B and needs only the first helper,
								' unlike Case 4.
								If Not mblnTable(1) Then
									call subBUMON_Add()
								End If
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 6 '入力部門
							' Same pattern as the store field: the flag switches to the prebuilt
							' mstrWhereInBumon fragment and skips the numeric range.
							If mblnBumonFree Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.BUMON  " & mstrWhereInBumon
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.BUMON = " & .lngFrom
								Else
									If .lngFrom = 0 And .lngTo >= 9999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
						Case 7 '仕入先
							If mblnSiireFree Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.SIIRE " & mstrWhereInSiire
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.SIIRE = " & .lngFrom
								Else
									' The ceiling is 9999999 here, so To must reach at least that
									' value for the range to be dropped.
									If .lngFrom = 0 And .lngTo >= 9999999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
						Case 8 'ﾒｰｶｰ
							If mblnMakerFree Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.MAKER  " & mstrWhereInMaker
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.MAKER = " & .lngFrom
								Else
									' The maker field uses the widest Integer-sized ceiling,
									' 999999999.
									If .lngFrom = 0 And .lngTo >= 999999999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
						Case 9 '分析
							If .lngFrom = 0 And .lngTo >= 9999 Then
							Else
								' The condition uses alias D, so subSYOHN_Add runs first unless
								' mblnTable(3) is already set.
								If Not mblnTable(3) Then
									call subSYOHN_Add()
								End If
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 10 'JAN ｺｰﾄﾞ
							' The equality test comes before the full-range test, so a From and To
							' of 0 still adds "= 0".
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.JAN   = " & .lngFrom
							Else
								' The 13-digit ceiling needs the L suffix to be a Long literal.
								If .lngFrom = 0 And .lngTo >= 9999999999999L Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 11 '担当
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.TANTO = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9999999999999L Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 12 '顧客
							' The customer field is the only one here that uses mstrWhereInKMF,
							' following the same free-selection pattern as the store field.
							If mblnKMFFree Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  J.KYAKU  " & mstrWhereInKMF
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  J.KYAKU = " & .lngFrom
								Else
									If .lngFrom = 0 And .lngTo >= 9999999999999L Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  J.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
							
						Case 13 '商品相手
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  A.KYKSO = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  A.KYKSO BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 14 '集客区分
							' This check comes first as in Case 9, so subSYOHN_Add is called only
							' when a real restriction follows.
							If .lngFrom = 0 And .lngTo >= 99 Then
							Else
								If Not mblnTable(3) Then
									call subSYOHN_Add()
								End If
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 15 'マーケット
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(J.REGNO, 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(J.REGNO, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						' Visual Basic's Select Case does not fall through, so this empty branch
						' does not run Case 17's code. The same holds for indexes 19, 23, 24, 26
						' to 29, 34, 37 to 40 and 42: setting their flags has no effect on the
						' query.
						Case 16 '業種、会社区分
						Case 17 '伝票番号
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(J.TNMTNO , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(J.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 18 'データ区分
							If .lngFrom = .lngTo Then
								' The column value is lowered by 10 before comparing. For example,
								' a parameter of 3 matches rows whose KUBN is 13, and a NULL KUBN
								' compares as -10.
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(J.KUBN , 0) - 10 = " & .lngFrom
							Else
								' The ceiling 99 applies to the parameter values, which are
								' already on the lowered scale.
								If .lngFrom = 0 And .lngTo >= 99 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(J.KUBN , 0 ) - 10 BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 19 '棚№
						Case 20 'レジ通番
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(J.SEQ , 0) = " & .lngFrom
							Else
								' The register sequence uses an eight-digit ceiling, the same as
								' the date fields.
								If .lngFrom = 0 And .lngTo >= 99999999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(J.SEQ , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 21 '特売セット
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.TOKUBAI , 0) = " & .lngFrom
							Else
								' Single-digit flags use 9 as the whole-range ceiling.
								If .lngFrom = 0 And .lngTo >= 9 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 22 '板区分
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.ITAK , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 23
						Case 24
						Case 25 '伝票日付
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(J.DDATE , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 99999999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(J.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 26, 27, 28, 29
							'ｶﾞｽﾄ共通
						Case 30 '機種
							' Here NVL wraps the column even before the free-selection fragment,
							' so a NULL value is tested as 0 against mstrWhereInKisetu.
							If mblnKisetuFree Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
							Else
								If .lngFrom = .lngTo Then
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.KISETU , 0) = " & .lngFrom
								Else
									If .lngFrom = 0 And .lngTo >= 9999 Then
									Else
										mstrSQLM_Where = mstrSQLM_Where & _
														 "  AND  NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
							
						Case 31 '品番
							' Text fields compare trimmed values. Single quotes are doubled so an
							' embedded apostrophe stays inside the SQL literal, for example O'K
							' becomes 'O''K'.
							If Trim(.strFrom) = Trim(.strTo) Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.HINBAN , ' ') = '" & Trim(.strFrom).Replace("'", "''") & "'"
							Else
								' An empty From with a To that sorts at or above fifteen z
								' characters counts as the whole range. This is a string
								' comparison, not a length check.
								If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" & Trim(.strFrom).Replace("'", "''") & "' AND '" & Trim(.strTo).Replace("'", "''") & "'"
								End If
							End If
							
						Case 32 '色№
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.COLONO , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 33 'ｻｲｽﾞ№
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.SIZENO , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 34
						Case 35 '色
							If Trim(.strFrom) = Trim(.strTo) Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.COLOR  , ' ') = '" & Trim(.strFrom).Replace("'", "''") & "'"
							Else
								' The colour and size fields use a ten-character z ceiling instead
								' of fifteen.
								If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" & Trim(.strFrom).Replace("'", "''") & "' AND '" & Trim(.strTo).Replace("'", "''") & "'"
								End If
							End If
							
						Case 36 'サイズ
							If Trim(.strFrom) = Trim(.strTo) Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.SSIZE  , ' ') = '" & Trim(.strFrom).Replace("'", "''") & "'"
							Else
								If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" & Trim(.strFrom).Replace("'", "''") & "' AND '" & Trim(.strTo).Replace("'", "''") & "'"
								End If
							End If
							
						Case 37 'サイズ@
						Case 38 'サイズA
						Case 39
						Case 40 '仕入エラー区分
						Case 41 '送信区分
							' The send flag follows the numeric pattern, and NULL counts as 0.
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.SENDFLAG , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 99 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 42
						Case 43 '免区分
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.MENKUBN , 0) = " & .lngFrom
							Else
								If .lngFrom = 0 And .lngTo >= 9 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.MENKUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 44 '免状態コード
							If .lngFrom = .lngTo Then
								mstrSQLM_Where = mstrSQLM_Where & _
												 "  AND  NVL(A.MEN_STATE_CD , 0) = " & .lngFrom
							Else
								' The status-code ceiling is five digits, 99999.
								If .lngFrom = 0 And .lngTo >= 99999 Then
								Else
									mstrSQLM_Where = mstrSQLM_Where & _
													 "  AND  NVL(A.MEN_STATE_CD , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
					End Select
				End If
			End With
		Next 
		
		
	End Sub
	
	
End Class
