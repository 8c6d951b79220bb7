' Builds pieces of an Oracle SQL statement for the TNATZ mode of the monitor detail form by
' appending text to two form-level strings. subTNATZ_Item adds one select-list column for each
' output item whose blnGetFlag is set in gPara取得M. subTNATZ_Where adds one AND condition for each
' search item whose blnWhereFlag is set in gPara基本. Neither method clears its string first, so the
' caller has to prepare mstrSQLM_Item and mstrSQLM_Where beforehand and then join them into a
' statement. The where builder calls subBUMON_Add, subBUNRI_Add or subSYOHN_Add, guarded by
' mblnTable, before any condition that refers to aliases B, C or D.
Option Strict Off
Option Explicit On
Imports Oracle.DataAccess.Client
Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form
	
	'---------------------------------------------------------------------------------------
	'   変数定義
	'---------------------------------------------------------------------------------------
	
	
	
	'--------------------------------------------------------------------------------------------
	'   TNATZモードで選択された項目を設定する()
	'--------------------------------------------------------------------------------------------
	Private Sub subTNATZ_Item()
		' Walks the flags from index 1 to the upper bound of gPara取得M, so element 0 is never read.
		' Columns are appended in index order, which fixes their position in the result set. Each
		' fragment starts with a comma, so mstrSQLM_Item must already end in a column for the text
		' to be valid SQL. When the row value is NULL, numeric columns fall back to 0 and text
		' columns to a single space.
		Dim i As Integer
		For i = 1 To UBound(gPara取得M)
			If gPara取得M(i).blnGetFlag = True Then
				' An index with no matching Case, such as any index above 50, adds nothing.
				Select Case i
					' Index 1 can be flagged but contributes no column here.
					Case 1
						'商品コード
						
					Case 2
						' Uses the same switch as the store condition in subTNATZ_Where. Outside
						' that mode A.TENPO is read; inside it Z.SCD is returned under the same
						' alias TENPO, so readers of the result see one column name either way.
						If Not gblnInBRILALIO Then
							'店舗コード
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
						Else
							'試験店
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(Z.SCD       ,0 )  AS  TENPO  "
						End If
					Case 3
						'端末機№
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HTNO    ,0   ) AS HTNO   "
					Case 4
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP    ,0   ) AS DENP   "
					Case 5
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SEQ     ,0   ) AS SEQ    "
					Case 6
						'処理区分、調整内容
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN    ,0   ) AS KUBN   "
					Case 7
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN   ,0   ) AS MKUBN  "
					Case 8
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO     ,0   ) AS GYO    "
					Case 9
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO    ,0   ) AS BGYO   "
					Case 10
						'年月日
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDATE   ,0   ) AS SDATE  "
					Case 11
						'時分秒
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.STIME   ,0   ) AS STIME  "
					Case 12
						'棚番号
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANA    ,0   ) AS TANA   "
					Case 13
						'担当者コード
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO   ,0   ) AS TANTO  "
					Case 14
						'仕入先コード
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE   ,0   ) AS SIIRE  "
					Case 15
						'メーカーコード
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER   ,0   ) AS MAKER  "
					Case 16
						'部門
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON   ,0   ) AS BUMON  "
					Case 17
						'JANコード
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN     ,0   ) AS JAN    "
					Case 18
						'外部記号
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK    ,0   ) AS ITAK   "
					Case 19
						'消費税区分
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN ,0   ) AS TAXKUBN"
					Case 20
						'個数
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU    ,0   ) AS KOSU   "
					Case 21
						'大項目金額
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN    ,0   ) AS DKIN   "
					Case 22
						'大項目消費税
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS   ,0   ) AS DKINS  "
					Case 23
						'売上金額
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN    ,0   ) AS UKIN   "
					Case 24
						'売上消費税
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS   ,0   ) AS UKINS  "
					Case 25
						'大項目原価
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI    ,0   ) AS DKEI   "
					Case 26
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS   ,0   ) AS DKEIS  "
					Case 27
						'売上原価
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI    ,0   ) AS UKEI   "
					Case 28
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS   ,0   ) AS UKEIS  "
					Case 29
						'訂正区分
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKUBN   ,0   ) AS SKUBN  "
					Case 30
						'棚番エラー
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNAERR  ,0   ) AS TNAERR "
					Case 31
						'セット日
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE ,0   ) AS SETDATE"
					Case 32
						'返却日
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE ,0   ) AS HENDATE"
					Case 33
						'取消日
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE ,0   ) AS DELDATE"
					Case 34
						'更新日
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE ,0   ) AS KOSDATE"
					Case 35
						'更新時刻
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME ,0   ) AS KOSTIME"
					Case 36
						'TNMT取込№
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO  ,0   ) AS TNMTNO "
					Case 37
						'更新プログラムID
						
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID   ,' ' ) AS PGMID  "
					Case 38
						'品番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN  ,' ' ) AS HINBAN  "
                    Case 39
						'色番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO  ,0   ) AS COLONO "
                    Case 40
						'サイズ№
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO  ,0   ) AS SIZENO "
                    Case 41
						'季節
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU  ,0   ) AS KISETU "
                    Case 42
						'色
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "
                    Case 43
						'サイズ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "
                    Case 44
						'品区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS    ,0   ) AS CLASS "
                    Case 45
						'品番(NB)
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN_N ,0   ) AS HINBAN_N "
                    Case 46
						'色(NB)
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR_N  ,0   ) AS COLOR_N "
                    Case 47
                        '消費税コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "
                    Case 48
                        '消費税率
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "
                    Case 49
                        '対象事業者コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "
                    Case 50
                        '対象事業者消費税率
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "
                End Select
            End If
        Next 
	End Sub
	
	'--------------------------------------------------------------------------------------------
	'   TNATZモードの指定された条件をWhere文の一部として設定する(
	'--------------------------------------------------------------------------------------------
    Private Sub subTNATZ_Where()
        ' Scans the fixed indices 1 to 40, so gPara基本 needs an element at index 40. Indices with
        ' no Case (34 and 37 to 40) and the empty cases add no condition. Every fragment begins
        ' with "  AND ", so mstrSQLM_Where must already hold a WHERE clause with at least one
        ' condition. In most cases an item whose lngFrom equals lngTo becomes an equality test;
        ' otherwise it becomes an inclusive BETWEEN.
        Dim i As Integer
        Dim lngFromDateTime As Long
        Dim lngToDateTime As Long

        For i = 1 To 40
            If gPara基本(i).blnWhereFlag = True Then
                Select Case i
                    '日付
                    Case 1
                        '時分秒も指定されているときは、日付の条件は時分秒の条件に含めるのでスルー
                        If gPara基本(2).blnWhereFlag = True Then
                            ' Exit Select leaves only this Case; the For loop carries on with the
                            ' next index.
                            Exit Select
                        End If
                        ' Example: lngFrom 5 and lngTo 5 give A.SDATE = 5, while lngFrom 5 and
                        ' lngTo 9 give A.SDATE BETWEEN 5 AND 9.
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SDATE = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SDATE BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '時分秒
                    Case 2
                        ' The time bounds are used only together with the date bounds. When only
                        ' the time item is flagged, no condition is added and the time range has
                        ' no effect.
                        If gPara基本(1).blnWhereFlag = False Then
                            Exit Select
                        End If
                        ' Packs date and time into one number by shifting the date six decimal
                        ' places left, which holds as long as time values stay below 1000000. For
                        ' example, date 100 with time 123456 gives 100123456. The range then
                        ' starts at a time on the first day and ends at a time on the last day,
                        ' instead of applying a time window to each day. Long is 64-bit, so an
                        ' eight-digit date times 1000000 still fits.
                        lngFromDateTime = gPara基本(1).lngFrom * 1000000 + gPara基本(i).lngFrom
                        lngToDateTime = gPara基本(1).lngTo * 1000000 + gPara基本(i).lngTo
                        ' The columns are packed the same way on the database side, so both sides
                        ' of BETWEEN use one scale.
                        mstrSQLM_Where = mstrSQLM_Where & "  AND  (A.SDATE * 1000000) + A.STIME  BETWEEN " & lngFromDateTime & " AND " & lngToDateTime
                        '店
                    Case 3
                        ' Outside the gblnInBRILALIO mode the store filter applies to A.TENPO;
                        ' inside it, the filter moves to Z.SCD, matching the column chosen in
                        ' subTNATZ_Item.
                        If gblnInBRILALIO = False Then
                            '連続検索のとき
                            If mblnTenpoFree Then
                                ' mstrWhereInTenpo is appended right after the column name, so it
                                ' has to carry its own operator and values. The From and To bounds
                                ' are not used in this branch.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  " & mstrWhereInTenpo
                            Else
                                If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & gPara基本(i).lngFrom
                                Else
                                    ' A range from 0 to 99999 or higher is treated as all stores
                                    ' and produces no condition. For example, 0 to 99999 adds
                                    ' nothing, while 1 to 99999 adds BETWEEN 1 AND 99999.
                                    If gPara基本(i).lngFrom = 0 And gPara基本(i).lngTo >= 99999 Then
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO  BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                                    End If
                                End If
                            End If
                        Else
                            If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD = " & gPara基本(i).lngFrom
                            Else
                                ' Same all-stores shortcut as above, applied to Z.SCD.
                                If gPara基本(i).lngFrom = 0 And gPara基本(i).lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  Z.SCD BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                                End If
                            End If
                        End If
                        '部門分類
                    Case 4
                        ' C.GRUP is referenced only after subBUMON_Add and subBUNRI_Add have been
                        ' called for any of mblnTable entries 1 and 2 that is still 0.
                        If mblnTable(1) = 0 Then
                            Call subBUMON_Add()
                        End If
                        If mblnTable(2) = 0 Then
                            Call subBUNRI_Add()
                        End If

                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            ' NVL maps a missing group to 0, so a range that includes 0 also
                            ' matches rows that have no group value.
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '部門グループ
                    Case 5
                        ' Only entry 1 is checked here, because this condition refers to alias B
                        ' alone.
                        If mblnTable(1) = 0 Then
                            Call subBUMON_Add()
                        End If
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '部門
                    Case 6
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '仕入先
                    Case 7
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        'メーカー
                    Case 8
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.MAKER BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '商品分類
                    Case 9
                        ' Both Case 9 and Case 14 test mblnTable entry 3 and call subSYOHN_Add if
                        ' it is still 0 before using alias D.
                        If mblnTable(3) = 0 Then
                            Call subSYOHN_Add()
                        End If
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        'JANコード
                    Case 10
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '担当者
                    Case 11
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If

                        '処理区分,調整内容区分
                    Case 12

                        '訂正区分
                    Case 13

                        '出庫先コード
                    Case 14
                        If mblnTable(3) = 0 Then
                            Call subSYOHN_Add()
                        End If
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '仮伝票

                    Case 15

                        '棚番号
                    Case 16
                        ' From here on the columns are wrapped in NVL, unlike the department,
                        ' supplier and maker cases, so NULL values compare as 0.
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TANA , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.TANA , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        'HTNO
                    Case 17
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HTNO , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HTNO , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '処理区分,調整内容区分
                    Case 18
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '訂正区分
                    Case 19

                        '伝票№
                    Case 20
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '行 
                    Case 21
                        '外部記号 
                    Case 22
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0) = " & gPara基本(i).lngFrom
                        Else
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.ITAK , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                        End If
                        '大項目金額＆消費税
                    Case 23
                        '売上額＆消費税
                    Case 24
                        '大項目原価
                    Case 25
                        '売上原価
                    Case 26
                        '出庫日
                    Case 27
                        '伝票日
                    Case 28
                        'セット日
                    Case 29
                        '季節
                    Case 30
                        ' When mblnKisetuFree is set, the text in mstrWhereInKisetu supplies the
                        ' operator and values after the column, and the From and To bounds are not
                        ' used.
                        If mblnKisetuFree Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                        Else
                            If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0) = " & gPara基本(i).lngFrom
                            Else
                                ' A season range from 0 to 9999 or more means every season and
                                ' adds no condition. Color number and size number use the same
                                ' 9999 threshold.
                                If gPara基本(i).lngFrom = 0 And gPara基本(i).lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KISETU , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                                End If
                            End If
                        End If
                        '品番
                    Case 31
                        ' Text bounds are trimmed before comparison, and every single quote is
                        ' doubled. For example, a value such as O'B is written as 'O''B' inside
                        ' the SQL literal.
                        If Trim(gPara基本(i).strFrom) = Trim(gPara基本(i).strTo) Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "'"
                        Else
                            ' An empty From with a To of at least fifteen z characters is taken as
                            ' the whole range and adds nothing. The test is a string comparison,
                            ' so a longer run of z also qualifies.
                            If Trim(gPara基本(i).strFrom) = "" And Trim(gPara基本(i).strTo) >= "zzzzzzzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "' AND '" & Replace(Trim(gPara基本(i).strTo), "'", "''") & "'"
                            End If
                        End If
                        '色番
                    Case 32
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0) = " & gPara基本(i).lngFrom
                        Else
                            If gPara基本(i).lngFrom = 0 And gPara基本(i).lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLONO , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                            End If
                        End If
                        'サイズ№
                    Case 33
                        If gPara基本(i).lngFrom = gPara基本(i).lngTo Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0) = " & gPara基本(i).lngFrom
                        Else
                            If gPara基本(i).lngFrom = 0 And gPara基本(i).lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " & gPara基本(i).lngFrom & " AND " & gPara基本(i).lngTo
                            End If
                        End If
                        '色
                    Case 35
                        ' Color and size use the same text handling as the product number, with a
                        ' ten-character run of z as the open upper bound.
                        If Trim(gPara基本(i).strFrom) = Trim(gPara基本(i).strTo) Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR  , ' ') = '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "'"
                        Else
                            If Trim(gPara基本(i).strFrom) = "" And Trim(gPara基本(i).strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "' AND '" & Replace(Trim(gPara基本(i).strTo), "'", "''") & "'"
                            End If
                        End If
                        'サイズ
                    Case 36
                        If Trim(gPara基本(i).strFrom) = Trim(gPara基本(i).strTo) Then
                            mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE  , ' ') = '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "'"
                        Else
                            If Trim(gPara基本(i).strFrom) = "" And Trim(gPara基本(i).strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(gPara基本(i).strFrom), "'", "''") & "' AND '" & Replace(Trim(gPara基本(i).strTo), "'", "''") & "'"
                            End If
                        End If

                End Select
            End If
        Next
    End Sub
End Class
