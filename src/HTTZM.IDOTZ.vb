' Builds the Oracle-style SELECT text for the detail monitor over table IDOTZ (alias A) as
' separate fragments: head, item list, FROM, WHERE and ORDER BY, which subMake_SQL_IDOTZ joins
' into mstrSQLM once all the builders have run. The item builder adds only the columns flagged in
' gPara取得M. The WHERE clause filters by company, DELDATE and MKUBN. The order builder turns the
' sort codes in mintOrder into ORDER BY columns. gblnInBRILALIO switches the store columns to
' aliases Z and Y, which the two subTENPO_Table_ADD calls are expected to supply.
Option Strict Off
Option Explicit On
Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' When True, subMake_SQL_IDOTZ calls subTENPO_Table_ADD_Z and subTENPO_Table_ADD_Y, and the
	''' TENPO and ATEN output columns read Z.SCD and Y.SCD instead of A.TENPO and A.ATEN.
	''' </summary>
	Public gblnInBRILALIO As Boolean
	
	''' <summary>
	''' Appends one ORDER BY column per sort code, following the order of mintOrder(1) to
	''' mintOrder(mintOrder_Max). It expects mstrSQLM_Order to already hold " ORDER BY ". Some codes
	''' first call the subBUMON, subBUNRI or subSYOHN add routines when the matching mblnTable flag
	''' is False, because their columns come from aliases B, C and D rather than A.
	''' </summary>
	Private Sub subHTTZM_Order()
		Dim intCnt As Integer
		
		' Example: with mintOrder_Max = 2, mintOrder(1) = 1 and mintOrder(2) = 3, this yields "
		' ORDER BY  A.S_DATE ,  A.TENPO  ,  A.DENP , A.GYO ". With mintOrder_Max = 0 the loop is
		' skipped and only DENP and GYO remain.
		For intCnt = 1 To mintOrder_Max
			Select Case mintOrder(intCnt)
				Case 1
					
					mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE" & " , "
					
				' Codes 2, 12, 13, 15, 16, 19, 20, 23, 24, 26 to 29 and 34 fall into empty
				' branches, as does any code outside 1 to 36, so they add no sort column.
				Case 2
					
				Case 3
					
					mstrSQLM_Order = mstrSQLM_Order & " A.TENPO " & " , "
					
				Case 4
					
					' C.GRUP is guarded by both the mblnTable(1) and mblnTable(2) checks, so both
					' add routines may run here.
					If mblnTable(1) = False Then Call subBUMON_Add()
					If mblnTable(2) = False Then Call subBUNRI_Add()
					mstrSQLM_Order = mstrSQLM_Order & " C.GRUP  " & " , "
					
					'商品グルーピング
				Case 5
					
					If mblnTable(1) = False Then Call subBUMON_Add()
					mstrSQLM_Order = mstrSQLM_Order & " B.GRUP  " & " , "
					
					'部門
				Case 6
					
					mstrSQLM_Order = mstrSQLM_Order & " A.BUMON " & " , "
					
					'仕入先
				Case 7
					
					mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE " & " , "
					
					'メーカー
				Case 8
					
					mstrSQLM_Order = mstrSQLM_Order & " A.MAKER " & " , "
					
					'クラス
				Case 9
					
					' Codes 9 and 14 both check mblnTable(3) before using alias D.
					If mblnTable(3) = False Then Call subSYOHN_Add()
					mstrSQLM_Order = mstrSQLM_Order & " D.CLASS " & " , "
					
					'ジャン
				Case 10
					
					mstrSQLM_Order = mstrSQLM_Order & " A.JAN   " & " , "
					
				Case 11
					
					mstrSQLM_Order = mstrSQLM_Order & " A.TANTO " & " , "
					
					'売上区分
				Case 12
					
					'消費税区分
				Case 13
					
					'出荷先区分
				Case 14
					
					If mblnTable(3) = False Then Call subSYOHN_Add()
					mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU" & " , "
					
					'伝票区分
				Case 15
					
					'形式区分
				Case 16
					
				Case 17
					
					mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO" & " , "
					
				Case 18
					
					mstrSQLM_Order = mstrSQLM_Order & " A.KUBN  " & " , "
					
				Case 19
					
				Case 20
					
				Case 21
					
					mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI  " & " , "
					
				Case 22
					
					mstrSQLM_Order = mstrSQLM_Order & " A.ITAK  " & " , "
					
					'ｿｰｽ入力日
				Case 23
					
					'登録日
				Case 24
					
				Case 25
					
					mstrSQLM_Order = mstrSQLM_Order & " A.DDATE  " & " , "
					
					'修正日
				Case 26
					
					'伝票
				Case 27
					
				Case 28
					
					'型区分
				Case 29
					
				Case 30
					
					mstrSQLM_Order = mstrSQLM_Order & " A.KISETU  " & " , "
					
					'パターン
				Case 31
					
					mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN " & " , "
					
					'色番
				Case 32
					
					mstrSQLM_Order = mstrSQLM_Order & " A.COLONO " & " , "
					
				Case 33
					
					mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO " & " , "
					
					'異動区分 '正常・訂正区分
				Case 34
					
					'カラー
				Case 35
					
					mstrSQLM_Order = mstrSQLM_Order & " A.COLOR  " & " , "
					
					'サイズ
				Case 36
					
					mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE  " & " , "
					
			End Select
			
		Next 
		
		' Every earlier branch leaves a trailing comma, and this fixed tail closes the list. It
		' also breaks ties by DENP and then GYO.
		mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.GYO "
		
	End Sub
	
	''' <summary>
	''' Resets and rebuilds every fragment, then concatenates them in the order head, items, FROM,
	''' WHERE, ORDER BY.
	''' </summary>
	Private Sub subMake_SQL_IDOTZ()
		
		mstrSQLM = ""
		
		' KAISYA is always the first select column. Each fragment from subIDOTZ_Item starts with a
		' comma so it can follow it.
		mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
		'2014.09.01 過去日付の非確定データを表示するオプションを追加 DELDATEに過去日付が入っているものを出力
		mstrSQLM_Item = ""
		mstrSQLM_From = " FROM  IDOTZ A "
		
		' mblnKAISYA_FT selects a BETWEEN range from mintKAISYA_F to mintKAISYA_T. Otherwise the
		' query matches only the single company gintIni会社. A null KAISYA is compared as 0.
		If Not mblnKAISYA_FT Then
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
		Else
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
		End If
		
		'2014.09.01 過去日付の非確定データを表示するオプション対応
		If gblnIDO_ERR = False Then
			mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
		Else
			' When gblnIDO_ERR is True, rows whose DELDATE is 99999999 are returned along with
			' rows whose DELDATE is 0.
			mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN ( 0 , 99999999 ) "
		End If
		
		' These calls run after mstrSQLM_From and mstrSQLM_Where have been assigned above.
		If gblnInBRILALIO = True Then
			'店舗ZOKUMテーブル設定
			subTENPO_Table_ADD_Z()
			subTENPO_Table_ADD_Y()
		End If
		
		' Must be set before subIDOTZ_Order runs, because the order routines append to this value.
		mstrSQLM_Order = " ORDER BY "
		
		' Runs before the item, WHERE and ORDER builders, which read the mblnTable flags.
		subTable_Chk_Clear()
		
		'3:移動台帳 区分は0,2
		If gintBaraType = 0 Then
			'1:通常移動台帳(並び) 区分は0,1
			mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 1 ) "
		Else
			' Any gintBaraType other than 0 takes this branch.
			mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 2 ) "
		End If
		
		'移動台帳明細ｱｲﾃﾑ編集
		subIDOTZ_Item()
		
		'移動台帳明細WHERE編集
		subIDOTZ_Where()
		
		'移動台帳明細ORDER編集
		subIDOTZ_Order()
		
		' Nothing is placed between fragments, so each fragment keeps its own leading space.
		mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order
		
	End Sub
	
	''' <summary>
	''' Appends one ", expression AS alias" fragment for each index i whose gPara取得M(i).blnGetFlag
	''' is True. For example, flags on indexes 2 and 9 add S_DATE and then DENP after KAISYA. Index
	''' 1 has no branch because KAISYA is already in the head. Indexes 55 to 63, and any index above
	''' 67, add nothing.
	''' </summary>
	Private Sub subIDOTZ_Item()
		
		Dim i As Integer
		
		' Starts at 1, so element 0 of gPara取得M is never read.
		For i = 1 To UBound(gPara取得M)
			
			If gPara取得M(i).blnGetFlag = True Then
				
				Select Case i
					Case 2
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE ,0    )  AS  S_DATE "
					Case 3
						' The alias stays TENPO in both branches, so code that reads the result by
						' column name works with either source.
						If gblnInBRILALIO = False Then
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
						Else
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(Z.SCD       ,0 )  AS  TENPO  "
						End If
					Case 4
						If gblnInBRILALIO = False Then
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ATEN      ,0 )  AS  ATEN  "
						Else
							mstrSQLM_Item = mstrSQLM_Item & " ,NVL(Y.SCD       ,0 )  AS  ATEN  "
						End If
						
					Case 5
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN   ,0   )   AS  KUBN   "
					Case 6
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN  ,0   )   AS  MKUBN  "
					Case 7
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DDATE  ,0   )   AS  DDATE  "
					Case 8
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SEQ    ,0   )   AS  SEQ    "
					Case 9
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP   ,0   )   AS  DENP   "
					Case 10
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO    ,0   )   AS  GYO    "
					Case 11
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO   ,0   )   AS  BGYO   "
					Case 12
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO  ,0   )   AS  TANTO  "
					Case 13
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE  ,0   )   AS  SIIRE  "
					Case 14
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER  ,0   )   AS  MAKER  "
					Case 15
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON  ,0   )   AS  BUMON  "
					Case 16
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ABUMON ,0   )   AS  ABUMON "
					Case 17
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN    ,0   )   AS  JAN    "
					Case 18
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK   ,0   )   AS  ITAK   "
					Case 19
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN,0   )   AS  TAXKUBN"
					Case 20
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU   ,0   )   AS  KOSU   "
					Case 21
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN   ,0   )   AS  DKIN   "
					Case 22
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS  ,0   )   AS  DKINS  "
					Case 23
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN   ,0   )   AS  UKIN   "
					Case 24
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS  ,0   )   AS  UKINS  "
					Case 25
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI   ,0   )   AS  DKEI   "
					Case 26
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS  ,0   )   AS  DKEIS  "
					Case 27
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI   ,0   )   AS  UKEI   "
					Case 28
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS  ,0   )   AS  UKEIS  "
					Case 29
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.FRKUBN ,0   )   AS  FRKUBN "
					Case 30
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKUBN  ,0   )   AS  SKUBN  "
					Case 31
						' Text columns default to a single space and numeric columns default to 0.
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEMO   ,' ' )   AS  MEMO   "
					Case 32
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN ,0   )   AS  ZKOSIN "
					Case 33
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NDATE  ,0   )   AS  NDATE  "
					Case 34
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE,0   )   AS  SETDATE"
					Case 35
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE,0   )   AS  HENDATE"
					Case 36
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE,0   )   AS  DELDATE"
					Case 37
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE,0   )   AS  KOSDATE"
					Case 38
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME,0   )   AS  KOSTIME"
					Case 39
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO ,0   )   AS  TNMTNO "
					Case 40
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID  ,' ' )   AS  PGMID  "
					Case 41
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENPR  ,0   )   AS  DENPR  "
					Case 42
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN ,' ' )   AS  HINBAN  "
					Case 43
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO ,0   )   AS  COLONO  "
					Case 44
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO ,0   )   AS  SIZENO  "
					Case 45
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU ,0   )   AS  KISETU  "
					Case 46
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "
					Case 47 'サイズ
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "
					Case 48
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIDATE   ,0   ) AS SIDATE "
					Case 49
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SISEQ    ,0   ) AS SISEQ  "
					Case 50
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIMGYO   ,0   ) AS SIMGYO "
					Case 51
						' The SENDFLAG column is returned under the alias SENDDATE.
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDFLAG ,0   ) AS SENDDATE "
					Case 52
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS    ,0   ) AS CLASS "
					Case 53
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN_N ,0   ) AS HINBAN_N "
					Case 54
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR_N  ,0   ) AS COLOR_N "
					' Indexes 64 to 67 use COALESCE, which returns the same value as NVL for a
					' two-argument null default.
					Case 64
						mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "
					Case 65
						mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "
					Case 66
						mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "
					Case 67
						mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "
				End Select
				
			End If
			
		Next 
		
	End Sub
End Class
