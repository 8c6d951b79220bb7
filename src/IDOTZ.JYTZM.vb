' Builds the SQL text of a SELECT over table JYTZM, keeping each clause in its own form-level
' string field until the final join. subMake_SQL_JYTZM resets the head, from, where and order
' pieces and clears the item piece, then runs the item, where and order builders in that order and
' concatenates the pieces into mstrSQLM. subJYTZM_Item picks columns from the gPara取得M flags.
' subIDOTZ_Order appends sort keys chosen by mintOrder to mstrSQLM_Order, so that field must
' already start with " ORDER BY " when it runs.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class mFrmモニター明細
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Appends one sort key per mintOrder entry, in entry order, then the fixed keys DENP, SEQ, GYO
	''' and BGYO. Every key added in the loop ends in a comma, and the fixed tail has none, so the
	''' clause stays valid even when no entry adds a key. For example, with mintOrder_Max = 2 and
	''' entries 3 and 6, the result is " ORDER BY  A.TENPO  ,  A.BUMON  ,  A.DENP , A.SEQ , A.GYO ,
	''' A.BGYO ".
	''' </summary>
	Private Sub subIDOTZ_Order()
		
		Dim intCnt As Integer
		
		' Entries run from index 1 up to mintOrder_Max, so index 0 is never read. A maximum below
		' 1 skips the loop and leaves only the fixed keys.
		For intCnt = 1 To mintOrder_Max
			' Empty cases and Case Else add nothing, so values such as 2, 12, 27 or any value
			' outside 1 to 36 and 40 are skipped without error.
			Select Case mintOrder(intCnt)
				Case 1
					mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , " 
				Case 2
				Case 3
					mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , " 
				Case 4
					' Keys from B, C or D are not in the FROM clause built by subMake_SQL_JYTZM.
					' When the matching mblnTable flag is False, the helper is called before the
					' key is appended. Here group 4 needs both the BUMON and the BUNRI helpers.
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
					' Values 9 and 14 both rely on subSYOHN_Add and on flag mblnTable(3) before
					' they use alias D.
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
					mstrSQLM_Order = mstrSQLM_Order & " A.FRKUBN   , " 
				Case 20
				Case 21
				Case 22
					mstrSQLM_Order = mstrSQLM_Order & " A.ITAK  , " 
				Case 23
					mstrSQLM_Order = mstrSQLM_Order & " A.ATEN  , " 
				Case 24
				Case 25
					mstrSQLM_Order = mstrSQLM_Order & " A.DDATE  , " 
				Case 26
					mstrSQLM_Order = mstrSQLM_Order & " A.NDATE  , " 
				Case 27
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
				Case 35
					mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , " 
				Case 36
					mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , " 
				Case 40
					mstrSQLM_Order = mstrSQLM_Order & " A.FRKUBN  , " 
				Case Else
			End Select
		Next 
		' This tail is always appended, so the final order ends on these four A columns as
		' tie-breakers after any chosen keys.
		mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.SEQ , A.GYO , A.BGYO "
		
	End Sub
	
	''' <summary>
	''' Rebuilds the whole query from scratch on every call. Every piece except mstrSQLM_Item is
	''' given a fresh start value, and the item piece is emptied, so text left from an earlier build
	''' cannot leak into this one.
	''' </summary>
	Private Sub subMake_SQL_JYTZM()
		
		mstrSQLM = ""
		' KAISYA is always the first selected column, which is why each item fragment added later
		' begins with a comma.
		mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
		mstrSQLM_Item = ""
		mstrSQLM_From = " FROM  JYTZM A "
		
		' When mblnKAISYA_FT is False, only gintIni会社 is matched. Otherwise the range mintKAISYA_F
		' to mintKAISYA_T, both ends included, is matched. For example, F = 1 and T = 3 give
		' "BETWEEN 1 AND 3". The values are concatenated into the text as numbers.
		If mblnKAISYA_FT = False Then
			' NVL maps a null company to 0, so such rows match only when the filter value is 0 or
			' the range includes 0.
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
		Else
			mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
		End If 
		' The order builder appends its keys after this prefix, so it must be set before
		' subJYTZM_Order is called.
		mstrSQLM_Order = " ORDER BY "
		
		subTable_Chk_Clear()
		
		' Item, where and order are built before the final join. Any of them called after the
		' concatenation would have no effect on mstrSQLM.
		Call subJYTZM_Item()
		Call subJYTZM_Where()
		Call subJYTZM_Order()
		
		' The pieces are joined in SELECT, column, FROM, WHERE, ORDER BY sequence. Each fragment
		' carries its own leading space or comma, so none is added here.
		mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order
		
	End Sub
	
	''' <summary>
	''' Scans flag slots 1 to 100 of gPara取得M and appends one column for each set slot that has a
	''' case. Columns therefore appear in slot order, not in the order the flags were set. For
	''' example, flags on slots 3 and 10 add TENPO, then DENP. Slot 1 and slots 95 to 100 have no
	''' case and add nothing even when set.
	''' </summary>
	Private Sub subJYTZM_Item()
		
		Dim intCnt As Integer
		
		' Reads gPara取得M(100), so the array must reach at least that index, or the loop throws an
		' out-of-range error.
		For intCnt = 1 To 100
			If gPara取得M(intCnt).blnGetFlag = True Then
				Select Case intCnt
					' Each column is wrapped so that nulls come back as 0 for numeric columns.
					' Every column keeps its own name through the AS alias.
					Case 02
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE    ,0 )  AS  S_DATE"
					Case 03
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO"
					Case 04
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SEQ       ,0 )  AS  SEQ"
					Case 05
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN      ,0 )  AS  KUBN"
					Case 06
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN     ,0 )  AS  MKUBN"
					Case 07
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYAKU     ,0 )  AS  KYAKU"
					Case 08
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CCD       ,0 )  AS  CCD"
					Case 09
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DDATE     ,0 )  AS  DDATE"
					Case 10
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP      ,0 )  AS  DENP"
					Case 11
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO       ,0 )  AS  GYO"
					Case 12
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO      ,0 )  AS  BGYO"
					Case 13
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO     ,0 )  AS  TANTO"
					Case 14
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE     ,0 )  AS  SIIRE"
					Case 15
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER     ,0 )  AS  MAKER"
					Case 16
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON     ,0 )  AS  BUMON"
					Case 17
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSU     ,0 )  AS  KYKSU"
					Case 18
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN       ,0 )  AS  JAN"
					Case 19
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIX       ,0 )  AS  MIX"
					Case 20
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK      ,0 )  AS  ITAK"
					Case 21
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI   ,0 )  AS  TOKUBAI"
					Case 22
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN   ,0 )  AS  TAXKUBN"
					Case 23
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU      ,0 )  AS  KOSU"
					Case 24
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN      ,0 )  AS  DKIN"
					Case 25
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS     ,0 )  AS  DKINS"
					Case 26
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN      ,0 )  AS  UKIN"
					Case 27
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS     ,0 )  AS  UKINS"
					Case 28
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKIN     ,0 )  AS  URKIN"
					Case 29
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKINS    ,0 )  AS  URKINS"
					Case 30
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI      ,0 )  AS  DKEI"
					Case 31
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS     ,0 )  AS  DKEIS"
					Case 32
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI      ,0 )  AS  UKEI"
					Case 33
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS     ,0 )  AS  UKEIS"
					Case 34
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEI     ,0 )  AS  URKEI"
					Case 35
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEIS    ,0 )  AS  URKEIS"
					Case 36
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NKUBN     ,0 )  AS  NKUBN"
					Case 37
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBK      ,0 )  AS  NEBK"
					Case 38
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBKS     ,0 )  AS  NEBKS"
					Case 39
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKEIANBN  ,0 )  AS  SKEIANBN"
					Case 40
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIXANBN   ,0 )  AS  MIXANBN"
					Case 41
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXANBN   ,0 )  AS  TAXANBN"
					Case 42
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO     ,0 )  AS  KYKSO"
					Case 43
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO1    ,0 )  AS  KYKSO1"
					Case 44
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UTIME     ,0 )  AS  UTIME"
					Case 45
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN    ,0 )  AS  ZKOSIN"
					Case 46
						' Text columns such as HINBAN, COLOR, SSIZE and PGMID default to a single
						' space instead of 0, so a null is replaced by a value of matching type.
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN    ,' ')  AS  HINBAN"
					Case 47
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO    ,0 )  AS  COLONO"
					Case 48
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO    ,0 )  AS  SIZENO"
					Case 49
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU    ,0 )  AS  KISETU"
					Case 50
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR     ,' ')  AS  COLOR"
					Case 51
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE     ,' ')  AS  SSIZE"
					Case 52
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDFLAG  ,0 )  AS  SENDFLAG"
					Case 53
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KAKFLAG   ,0 )  AS  KAKFLAG"
					Case 54
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ENDFLAG   ,0 )  AS  ENDFLAG"
					Case 55
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UDATE     ,0 )  AS  UDATE"
					Case 56
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HDATE     ,0 )  AS  HDATE"
					Case 57
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.EDATE     ,0 )  AS  EDATE"
					Case 58
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.RITU      ,0 )  AS  RITU"
					Case 59
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HADENP    ,0 )  AS  HADENP"
					Case 60
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HAGYO     ,0 )  AS  HAGYO "
					Case 61
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NOKOSU    ,0 )  AS  NOKOSU "
					Case 62
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NODATE    ,0 )  AS  NODATE "
					Case 63
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DEKOSU    ,0 )  AS  DEKOSU "
					Case 64
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DEDATE    ,0 )  AS  DEDATE "
					Case 65
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NCSVDATE  ,0 )  AS  NCSVDATE "
					Case 66
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DCSVDATE  ,0 )  AS  DCSVDATE "
					Case 67
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SONOTA1   ,0 )  AS  SONOTA1 "
					Case 68
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SONOTA2   ,0 )  AS  SONOTA2 "
					Case 69
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.VDATE     ,0 )  AS  VDATE "
					Case 70
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.YOBI      ,0 )  AS  YOBI "
					Case 71
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE   ,0 )  AS  SETDATE"
					Case 72
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE   ,0 )  AS  HENDATE"
					Case 73
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE   ,0 )  AS  DELDATE"
					Case 74
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE   ,0 )  AS  KOSDATE"
					Case 75
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME   ,0 )  AS  KOSTIME"
					Case 76
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO    ,0 )  AS  TNMTNO"
					Case 77
						mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID     ,' ')  AS  PGMID"
					Case 78 
						' From slot 78 on, Coalesce is used in place of NVL. With two arguments
						' both return the second one only when the first is null.
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT1     ,' ')  AS  COMMENT1 " 
					Case 79 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT2     ,' ')  AS  COMMENT2 " 
					Case 80 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT3     ,' ')  AS  COMMENT3 " 
					Case 81 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT4     ,' ')  AS  COMMENT4 " 
					Case 82 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT5     ,' ')  AS  COMMENT5 " 
					Case 83 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.COMMENT6     ,' ')  AS  COMMENT6 " 
					Case 84 
						' IRISUU through YSYODENP, slots 84 to 94, default to 0 like the earlier
						' numeric columns.
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.IRISUU    ,0 )  AS  IRISUU " 
					Case 85 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.TANI      ,0 )  AS  TANI " 
					Case 86 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.TEIKA     ,0 )  AS  TEIKA " 
					Case 87 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.HKUBN     ,0 )  AS  HKUBN " 
					Case 88 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.TKUBN     ,0 )  AS  TKUBN " 
					Case 89 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.TTIME     ,0 )  AS  TTIME " 
					Case 90 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.SIDENP    ,0 )  AS  SIDENP " 
					Case 91 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.SIGYO     ,0 )  AS  SIGYO " 
					Case 92 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.SIKOSU    ,0 )  AS  SIKOSU " 
					Case 93 
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.JYTANTO   ,0 )  AS  JYTANTO " 
					Case 94 
						' Slot 94 is the last one mapped. Adding a column beyond it needs a new
						' case here, with a slot number no higher than 100.
						mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.YSYODENP  ,0 )  AS  YSYODENP " 
				End Select 
			End If 
		Next 
		
	End Sub
	
End Class
