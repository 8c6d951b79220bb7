' Builds the text of an Oracle-style SQL query (using NVL) and sets up the key layout of the
' in-memory tables that receive its rows. The SITZT builders only append to the class-level
' strings mstrSQLT_Item, mstrSQLT_Where and mstrSQLT_Order; they never reset them. So the caller
' must clear those strings before each build, or clauses repeat. The column list, the filters and
' the sort order all follow the flag and index arrays gPara取得T, gPara基本 and mintOrder. A separate
' key step adds the key columns and primary key to mdtbDataT and gdtbOutTableT and sets mstrSORT.
' subMake_SQL_TNATZ resets and assembles a complete query for table TNATZ in the mstrSQLM_*
' strings.
Option Strict Off
Option Explicit On

Imports clsCommDB

Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form
	
	'----------------------------------------------------------
	'--   Table Nameから　テーブルを一個引用とし
	'　　　以下　の変数を宣言する
	'----------------------------------------------------------
	
	'
	'-------------------------------------------------------------------------------
	'   機能    : TNATZ 項目の設定　
	'   変数    :
	'   戻り値  : SQL  SELECT部以降Item部
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subSITZT_Item()
		
		' S_DATE goes first but already has a leading comma, so this list must follow a head that
		' selects at least one column, such as the KAISYA head in subMake_SQL_TNATZ. NVL turns
		' nulls into 0 here and below.
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.S_DATE        ,0   ) AS   S_DATE       "
		
		' The TENPO column comes from the Z alias's SCD in this mode, so the FROM clause must
		' contain a Z alias. subSITZT_Where uses the same switch when it filters on the store.
		If gblnInBRILALIO = False Then
			mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
		Else
			mstrSQLT_Item = mstrSQLT_Item & " ,NVL(Z.SCD       ,0 )  AS  TENPO  "
		End If
		
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KUBN          ,0   ) AS   KUBN         "
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SIIRE         ,0   ) AS   SIIRE        "
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SEQ           ,0   ) AS   SEQ          "
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DDATE         ,0   ) AS   DDATE        "
		mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DENP          ,0   ) AS   DENP         "
		
		Dim i As Integer
		' Only indices 9 to 48, 57 and 58 map to a column; a set flag at any other index adds
		' nothing. Columns come out in index order, not in the order the flags were set. For
		' example, flags 33 and 9 give GYO before MEMO.
		For i = 1 To 60
			If gPara取得T(i).blnGetFlag = True Then
				Select Case i
					Case 9
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.GYO           ,0   ) AS   GYO          "
					Case 10
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TANTO         ,0   ) AS   TANTO        "
					Case 11
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TKOSU         ,0   ) AS   TKOSU        "
					Case 12
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TDKEI         ,0   ) AS   TDKEI        "
					Case 13
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TDKEIS        ,0   ) AS   TDKEIS       "
					Case 14
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TDKEIN        ,0   ) AS   TDKEIN       "
					Case 15
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TUKEI         ,0   ) AS   TUKEI        "
					Case 16
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TUKEIS        ,0   ) AS   TUKEIS       "
					Case 17
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TUKEIN        ,0   ) AS   TUKEIN       "
					Case 18
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SZEI_TAISYO_D ,0   ) AS   SZEI_TAISYO_D"
					Case 19
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SZEI_TAISYO_U ,0   ) AS   SZEI_TAISYO_U"
					Case 20
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.UZEI_TAISYO_D ,0   ) AS   UZEI_TAISYO_D"
					Case 21
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.UZEI_TAISYO_U ,0   ) AS   UZEI_TAISYO_U"
					Case 22
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.HZEI_TAISYO_D ,0   ) AS   HZEI_TAISYO_D"
					Case 23
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.HZEI_TAISYO_U ,0   ) AS   HZEI_TAISYO_U"
					Case 24
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.NEBIKI        ,0   ) AS   NEBIKI       "
					Case 25
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SORYO         ,0   ) AS   SORYO        "
					Case 26
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TAXKIN        ,0   ) AS   TAXKIN       "
					Case 27
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.ITAK          ,0   ) AS   ITAK         "
					Case 28
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SKEI          ,0   ) AS   SKEI         "
					Case 29
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TEGATA        ,0   ) AS   TEGATA       "
					Case 30
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TEDATE        ,0   ) AS   TEDATE       "
					Case 31
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TESURYO       ,0   ) AS   TESURYO      "
					Case 32
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.ZAN           ,0   ) AS   ZAN          "
					Case 33
						
						' MEMO, and PGMID below, fall back to a single space rather than 0,
						' because they are text columns.
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.MEMO          ,' ' ) AS   MEMO         "
					Case 34
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SETDATE       ,0   ) AS   SETDATE      "
					Case 35
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.HENDATE       ,0   ) AS   HENDATE      "
					Case 36
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DELDATE       ,0   ) AS   DELDATE      "
					Case 37
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KOSDATE       ,0   ) AS   KOSDATE      "
					Case 38
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.KOSTIME       ,0   ) AS   KOSTIME      "
					Case 39
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TNMTNO        ,0   ) AS   TNMTNO       "
					Case 40
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.PGMID         ,' ' ) AS   PGMID        "
					Case 41
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.DENPR         ,0   ) AS   DENPR        "
					Case 42
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TKKEI         ,0   ) AS   TKKEI        "
					Case 43
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TKKEIS        ,0   ) AS   TKKEIS       "
					Case 44
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TKKEIN        ,0   ) AS   TKKEIN       "
					Case 45
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.SZEI_TAISYO_K ,0   ) AS   SZEI_TAISYO_K "
					Case 46
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TPKEIN        ,0   ) AS   TPKEIN       "
					Case 47
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TAXKKIN        ,0   ) AS   TAXKKIN       "
					Case 48
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.CYOUAI        ,0   ) AS  CYOUAI "
					Case 57
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TSDKEI        ,0   ) AS   TSDKEI        "
					Case 58
						
						mstrSQLT_Item = mstrSQLT_Item & " ,NVL(A.TSDKEIS       ,0   ) AS   TSDKEIS       "
				End Select
			End If
		Next 
		
		
	End Sub
	
	'
	'-------------------------------------------------------------------------------
	'   機能    : TNATZ From 条件の設定　
	'   変数    :
	'   戻り値  : SQL  SELECT部以降Where部
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subSITZT_Where()
		
		Dim i As Integer
		
		' Each handled condition follows one rule. If From equals To, it adds an equality. If From
		' is 0 and To is at or above that column's full-range value, it adds nothing. Otherwise it
		' adds an inclusive BETWEEN. For example, SIIRE 100..100 gives "= 100", 0..999999 gives no
		' filter, and 100..200 gives "BETWEEN 100 AND 200". The numbers are joined in as plain
		' text, and every fragment starts with AND, so a WHERE clause must already come before it.
		For i = 1 To 30
			
			With gPara基本(i)
				
				' Only flagged entries count. Indices whose Case is empty or holds only a comment
				' add no condition, even when flagged.
				If ( .blnWhereFlag = True) Then
					Select Case i
						Case 1
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  A.S_DATE = " & .lngFrom
							Else
								
								' The empty Then branch means the full date range adds no filter
								' at all.
								If .lngFrom = 0 And .lngTo >= 99999999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  A.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
							
						Case 2
							'商品no
						Case 3
							
							
							If gblnInBRILALIO = False Then 
								
								' The whole of mstrWhereInTenpo follows "A.TENPO" directly, so
								' that string must carry its own operator and values. The From/To
								' bounds are ignored in that case.
								If (mblnTenpoFree = True) Then 
									
									mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO  " & mstrWhereInTenpo
								Else
									
									If .lngFrom = .lngTo Then 
										mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO = " & .lngFrom
									Else
										
										If .lngFrom = 0 And .lngTo >= 99999 Then 
										Else
											mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
										End If
									End If
								End If
							Else
								
								' In Z mode the store filter always uses From/To on Z.SCD;
								' mblnTenpoFree and mstrWhereInTenpo are not consulted.
								If .lngFrom = .lngTo Then 
									mstrSQLT_Where = mstrSQLT_Where & "  AND  Z.SCD = " & .lngFrom
								Else
									
									If .lngFrom = 0 And .lngTo >= 99999 Then 
									Else
										mstrSQLT_Where = mstrSQLT_Where & "  AND  Z.SCD BETWEEN " & .lngFrom & " AND " & .lngTo
									End If
								End If
							End If
						Case 4
							'商品名
						Case 5
							'明細数
						Case 6
							'金額
						Case 7
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  A.SIIRE = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 999999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 8
							'単価
						Case 9
							'数量
						Case 10
						Case 11
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TANTO = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 9999999999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 12
							'面積
						Case 13
							'日付
						Case 14
						Case 15
						Case 16
						Case 17
							
							
							If .lngFrom = .lngTo Then 
								' Unlike S_DATE, TENPO, SIIRE and TANTO, this column is wrapped in
								' NVL, so rows with a null TNMTNO compare as 0 and match a From of
								' 0.
								mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.TNMTNO , 0) = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 9999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 18
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 99 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 19
							'更新日
						Case 20
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENP , 0) = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 99999999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 21
						Case 22
						Case 23
						Case 24
						Case 25
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DDATE , 0) = " & .lngFrom
							Else
								
								If .lngFrom = 0 And .lngTo >= 99999999 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 26
						Case 27
						Case 28
						Case 29
							
							
							If .lngFrom = .lngTo Then 
								mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENPR , 0) = " & .lngFrom
							Else
								
								' For DENPR the full-range value is 9, so a range of 0..9 or wider
								' drops this filter.
								If .lngFrom = 0 And .lngTo >= 9 Then 
								Else
									mstrSQLT_Where = mstrSQLT_Where & "  AND  NVL(A.DENPR  , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
								End If
							End If
						Case 30
					End Select
					
				End If
			End With
			
		Next i
		
	End Sub
	
	'
	'-------------------------------------------------------------------------------
	'   機能    : from Order by 条件の設定　
	'   変数    :
	'   戻り値  : SQL  SELECT部以降Order部
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subSITZT_Order()
		
		
		Dim i As Integer
		
		' mintOrder(1..mintOrder_Max) holds condition indices in sort priority. These use the same
		' numbering as gPara基本 in subSITZT_Where. Only 1, 3, 7, 11, 17, 18 and 25 add a column,
		' and any other value adds nothing. Each added column carries a trailing comma, and a
		' repeated index repeats its column.
		For i = 1 To mintOrder_Max
			Select Case mintOrder(i)
				Case 1
					mstrSQLT_Order = mstrSQLT_Order & " A.S_DATE , "
				Case 2
				Case 3
					' This stays A.TENPO in both modes, while the selected and filtered store
					' value switches to Z.SCD when gblnInBRILALIO is set.
					mstrSQLT_Order = mstrSQLT_Order & " A.TENPO  , "
				Case 4
				Case 5
				Case 6
				Case 7
					mstrSQLT_Order = mstrSQLT_Order & " A.SIIRE  , "
				Case 8
				Case 9
				Case 10
				Case 11
					mstrSQLT_Order = mstrSQLT_Order & " A.TANTO  , "
				Case 12
				Case 13
				Case 14
				Case 15
				Case 16
				Case 17
					mstrSQLT_Order = mstrSQLT_Order & " A.TNMTNO , "
				Case 18
					mstrSQLT_Order = mstrSQLT_Order & " A.KUBN   , "
				Case 19
				Case 20
				Case 21
				Case 22
				Case 23
				Case 24
				Case 25
					mstrSQLT_Order = mstrSQLT_Order & " A.DDATE   , "
				Case 26
				Case 27
				Case 28
				Case 29
				Case 30
			End Select
		Next i
		' A.DENP always closes the list, so it never ends in a comma and is still valid when
		' mintOrder_Max is 0. For example, mintOrder = {7, 1} gives " A.SIIRE  ,  A.S_DATE ,
		' A.DENP  ". The caller must supply the ORDER BY keyword.
		mstrSQLT_Order = mstrSQLT_Order & " A.DENP  "
	End Sub
	
	'
	'-------------------------------------------------------------------------------
	'   機能    :TNATZ Key Setting 処理
	'   変数    :
	'   戻り値  :
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subSITZT_Key_Set()
		
		' Columns.Add throws a DuplicateNameException if a column name already exists. So this
		' runs once per table setup, and only one of subSITZT_Key_Set and subSITZT_Key_8_Set
		' should run for the same tables.
		Dim column(7) As DataColumn
		
		column(0) = mdtbDataT.Columns.Add("KAISYA", GetType(Integer))
		column(1) = mdtbDataT.Columns.Add("S_DATE", GetType(Integer))
		column(2) = mdtbDataT.Columns.Add("TENPO", GetType(Integer))
		column(3) = mdtbDataT.Columns.Add("KUBN", GetType(Integer))
		column(4) = mdtbDataT.Columns.Add("SIIRE", GetType(Long))
		column(5) = mdtbDataT.Columns.Add("SEQ", GetType(Long))
		column(6) = mdtbDataT.Columns.Add("DDATE", GetType(Integer))
		column(7) = mdtbDataT.Columns.Add("DENP", GetType(Integer))
		' With a composite primary key, adding a row whose eight key values match an existing row
		' raises a ConstraintException, and key columns reject DBNull.
		mdtbDataT.PrimaryKey = column
		
		' The same array is filled again with the output table's columns, so both tables get the
		' same key names, order and types. SIIRE and SEQ are Long; the others are Integer.
		column(0) = gdtbOutTableT.Columns.Add("KAISYA", GetType(Integer))
		column(1) = gdtbOutTableT.Columns.Add("S_DATE", GetType(Integer))
		column(2) = gdtbOutTableT.Columns.Add("TENPO", GetType(Integer))
		column(3) = gdtbOutTableT.Columns.Add("KUBN", GetType(Integer))
		column(4) = gdtbOutTableT.Columns.Add("SIIRE", GetType(Long))
		column(5) = gdtbOutTableT.Columns.Add("SEQ", GetType(Long))
		column(6) = gdtbOutTableT.Columns.Add("DDATE", GetType(Integer))
		column(7) = gdtbOutTableT.Columns.Add("DENP", GetType(Integer))
		gdtbOutTableT.PrimaryKey = column
		
		' mstrSORT lists the key columns in the same order as the primary key.
		mstrSORT = "KAISYA ,S_DATE ,TENPO , KUBN , SIIRE , SEQ , DDATE , DENP  "
	End Sub
	
	'
	'-------------------------------------------------------------------------------
	'   機能    : TNATZ Key Setting 処理
	'   変数    :
	'   戻り値  :
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subSITZT_Key_8_Set()
		
		' GYO is added as a ninth key column. subSITZT_Item selects GYO only when flag 9 of
		' gPara取得T is set, and this layout keeps apart rows that share the eight other key values
		' but differ in GYO.
		Dim column(8) As DataColumn
		column(0) = mdtbDataT.Columns.Add("KAISYA", GetType(Integer))
		column(1) = mdtbDataT.Columns.Add("S_DATE", GetType(Integer))
		column(2) = mdtbDataT.Columns.Add("TENPO", GetType(Integer))
		column(3) = mdtbDataT.Columns.Add("KUBN", GetType(Integer))
		column(4) = mdtbDataT.Columns.Add("SIIRE", GetType(Long))
		column(5) = mdtbDataT.Columns.Add("SEQ", GetType(Long))
		column(6) = mdtbDataT.Columns.Add("DDATE", GetType(Integer))
		column(7) = mdtbDataT.Columns.Add("DENP", GetType(Integer))
		column(8) = mdtbDataT.Columns.Add("GYO", GetType(Integer))
		mdtbDataT.PrimaryKey = column
		
		column(0) = gdtbOutTableT.Columns.Add("KAISYA", GetType(Integer))
		column(1) = gdtbOutTableT.Columns.Add("S_DATE", GetType(Integer))
		column(2) = gdtbOutTableT.Columns.Add("TENPO", GetType(Integer))
		column(3) = gdtbOutTableT.Columns.Add("KUBN", GetType(Integer))
		column(4) = gdtbOutTableT.Columns.Add("SIIRE", GetType(Long))
		column(5) = gdtbOutTableT.Columns.Add("SEQ", GetType(Long))
		column(6) = gdtbOutTableT.Columns.Add("DDATE", GetType(Integer))
		column(7) = gdtbOutTableT.Columns.Add("DENP", GetType(Integer))
		column(8) = gdtbOutTableT.Columns.Add("GYO", GetType(Integer))
		gdtbOutTableT.PrimaryKey = column
		
		mstrSORT = "KAISYA ,S_DATE ,TENPO , KUBN , SIIRE , SEQ , DDATE , DENP , GYO "
	End Sub
	
	'
	'-------------------------------------------------------------------------------
	'   機能    : MakeSQL
	'   変数    :
	'   戻り値  :
	'   備考    :
	'-------------------------------------------------------------------------------
	''
	Private Sub subMake_SQL_TNATZ()
		
		
		
		' All mstrSQLM pieces are reset here, so calling this again rebuilds the query from
		' scratch instead of appending to the last one.
		mstrSQLM = ""
		mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
		mstrSQLM_Item = ""
		mstrSQLM_From = " FROM  TNATZ A "
		
		' The query covers either the single company gintIni会社 or the inclusive range
		' mintKAISYA_F..mintKAISYA_T. The base WHERE ends without a trailing AND, so any later
		' fragment has to begin with AND.
		If mblnKAISYA_FT = False Then 
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
		Else
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
		End If
		
		' DELDATE 0 selects live rows. In gblnTNATZ_ERR mode, rows with DELDATE 99999999 are
		' included as well.
		If gblnTNATZ_ERR = False Then 
			mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
		Else
			mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
		End If
		
		mstrSQLM_Order = " ORDER BY "
		
		Call subTable_Chk_Clear()
		
		' gintBaraType 0 keeps MKUBN 0 and 1; any other value keeps MKUBN 0 and 2.
		If gintBaraType = 0 Then 
			mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 1 ) "
		Else
			mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 2 ) "
		End If
		
		' With gblnTANATZ_ALL set, TNAERR is not filtered. Otherwise it keeps either rows where
		' TNAERR is 0 or rows where it is above 0.
		If gblnTANATZ_ALL = False Then
			If gblnTNAERR = False Then 
				mstrSQLM_Where = mstrSQLM_Where & " AND A.TNAERR = 0 "
			Else
				mstrSQLM_Where = mstrSQLM_Where & " AND A.TNAERR > 0 "
			End If
		End If
		
		' This runs before the item, where and order steps, because in this mode those steps refer
		' to the Z alias.
		If gblnInBRILALIO = True Then
			Call subTENPO_Table_ADD_Z()
		End If
		
		Call subTNATZ_Item()
		
		Call subTNATZ_Where()
		
		Call subTNATZ_Order()
		
		
		
		' The parts are joined in a fixed order: head, items, FROM, WHERE, ORDER BY. Each part
		' must already hold its own leading keyword or separator.
		mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order
		
	End Sub
End Class
