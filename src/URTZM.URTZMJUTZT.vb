' Builds the text of an Oracle SELECT that reads JUTZT rows and left-joins the matching URTZM
' rows. The statement is kept in form-level string pieces (head, item list, from, where, order),
' which are joined into mstrSQLM at the end. subMake_SQL_URTZMJUTZT resets those pieces, writes
' the fixed join and filters, then calls helper routines that append chosen columns, extra
' conditions and sort terms, so those helpers rely on the reset happening first.
' subURTZMJUTZT_Item picks columns from the flags in gPara取得M. subURTZM_Order turns the sort codes
' in mintOrder into ORDER BY terms, calling table-adding routines when a term needs an alias whose
' mblnTable flag is still False.
Imports System.Data.OleDb
Imports Oracle.DataAccess.Client
Imports clsCommDB

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form


#Region " URTZM(販売)の出力項目設定 "
    ' ***************************
    ' * URTZM(販売)の出力項目設定
    ' ***************************

#End Region

#Region " URTZM並び順 "
    ' ******************************************************************************************************************'
    ' *  関数（機能）：URTZM並び順
    ' *
    ' ******************************************************************************************************************'
    Private Sub subURTZM_Order()

        '*****　URTZM   *****　URTZM   *****　URTZM   *****　URTZM   *****　URTZM   *****　URTZM   *****
        Dim i As Integer


        ' Each of the first mintOrder_Max entries of mintOrder, from index 1, is a sort code.
        ' Every code that produces a term appends the column followed by a comma, and the fixed
        ' tail after the loop closes the list. Codes with an empty branch (16, 19, 20, 23, 24, 26
        ' to 29, 34) or no branch at all (37 to 40, 42, above 44) add nothing. The text is
        ' appended to whatever mstrSQLM_Order already holds, so the caller must set it to " ORDER
        ' BY " first.
        For i = 1 To mintOrder_Max
            Select Case mintOrder(i)
                Case 1 : mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2 : mstrSQLM_Order = mstrSQLM_Order & " A.UTIME  , "
                Case 3 : mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                Case 4
                    ' Sorting by C.GRUP uses alias C, so subBUMON_Add and subBUNRI_Add are called
                    ' first, each only while its mblnTable flag is False. Codes 5, 9 and 14 use
                    ' the same flag check, so repeated codes do not call a routine twice once it
                    ' has set its flag.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "
                Case 5
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "
                Case 6 : mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 7 : mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 8 : mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 9
                    ' Codes 9 and 14 both read from alias D, so subSYOHN_Add is called before the
                    ' D column is appended whenever mblnTable(3) is False.
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "
                Case 10 : mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "
                Case 11 : mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "
                Case 12 : mstrSQLM_Order = mstrSQLM_Order & " A.KYAKU  , "
                Case 13 : mstrSQLM_Order = mstrSQLM_Order & " A.KYKSO  , "
                Case 14
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "
                Case 15 : mstrSQLM_Order = mstrSQLM_Order & " A.REGNO  , "
                Case 16 :
                    'キー
                Case 17 : mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO , "
                Case 18 : mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "
                Case 19 :
                    'ダミー
                Case 20 :
                    'ダミー
                Case 21 : mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "
                Case 22 : mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23 :
                    '非課税区分
                Case 24 :
                Case 25 : mstrSQLM_Order = mstrSQLM_Order & " A.DDATE   , "
                Case 26 :
                Case 27 :
                Case 28 :
                Case 29 :
                Case 30 : mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "
                Case 31 : mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32 : mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 33 : mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34 :
                    'ダミー
                Case 35 : mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36 : mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
                Case 41 : mstrSQLM_Order = mstrSQLM_Order & " A.SENDFLAG   , "
                Case 43 : mstrSQLM_Order = mstrSQLM_Order & " A.MENKUBN  , "
                Case 44 : mstrSQLM_Order = mstrSQLM_Order & " A.MEN_STATE_CD  , "


            End Select
        Next
            ' The tail is appended on every call and has no trailing comma, so it absorbs the
            ' comma left by the last selected code. Example: mintOrder_Max = 2 with codes 3 and 10
            ' gives " ORDER BY  A.TENPO  ,  A.JAN    ,  A.DENP , A.GYO , A.BGYO ". With no
            ' producing codes, only the tail follows ORDER BY.
            mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.GYO , A.BGYO "

    End Sub
#End Region

#Region " SQL文作成 "
    ' ******************************************************************************************************************'
    '         **   ＳＱＬ作成    **    ＳＱＬ作成    **    ＳＱＬ作成    **    ＳＱＬ作成    **    ＳＱＬ作成   '
    ' ******************************************************************************************************************'

    ' ******************************************************************************************************************'
    ' *  関数（機能）：販売ＳＱＬ文作成：R
    ' ******************************************************************************************************************'
    Private Sub subMake_SQL_URTZMJUTZT()


        ' Each piece is reassigned here rather than appended to, so a second call does not carry
        ' over text from the previous statement. mstrSQLM_Item must start empty because every
        ' column fragment added later begins with a comma.
        mstrSQLM = ""

        ' J.KAISYA is always the first select column, which is what allows each fragment from
        ' subURTZMJUTZT_Item to start with a leading comma.
        mstrSQLM_Head = " SELECT J.KAISYA AS KAISYA "

        mstrSQLM_Item = ""


        ' The LEFT JOIN keeps every JUTZT row even when no URTZM row matches. In that case all A
        ' columns are NULL, and the NVL defaults in the item list turn them into 0 or a single
        ' space.
        mstrSQLM_From = " FROM  JUTZT J "
        mstrSQLM_From = mstrSQLM_From & "   LEFT JOIN URTZM A "
        mstrSQLM_From = mstrSQLM_From & "     ON ( "
        mstrSQLM_From = mstrSQLM_From & "       A.KAISYA = J.KAISYA "
        mstrSQLM_From = mstrSQLM_From & "       AND A.S_DATE = J.S_DATE "
        mstrSQLM_From = mstrSQLM_From & "       AND A.TENPO = J.TENPO "
        mstrSQLM_From = mstrSQLM_From & "       AND A.REGNO = J.REGNO "
        ' The division code in JUTZT is 10 higher than in URTZM: a JUTZT row with KUBN 11 matches
        ' a URTZM row with KUBN 1, and 12 matches 2.
        mstrSQLM_From = mstrSQLM_From & "       AND A.KUBN + 10 = J.KUBN "
        ' The URTZM slip number DENP is matched against the JUTZT SEQ column, not against J.DENP.
        mstrSQLM_From = mstrSQLM_From & "       AND A.DENP = J.SEQ "
        mstrSQLM_From = mstrSQLM_From & "       AND A.GYO = J.GYO "
        mstrSQLM_From = mstrSQLM_From & "       AND A.BGYO = J.BGYO "
        mstrSQLM_From = mstrSQLM_From & "     ) "

        ' mblnKAISYA_FT chooses between one company, taken from gintIni会社, and an inclusive range
        ' from mintKAISYA_F to mintKAISYA_T. Both forms filter on J and write the values straight
        ' into the SQL text.
        If Not mblnKAISYA_FT Then  '会社コードの指定がある場合
            mstrSQLM_Where = " WHERE  J.KAISYA = " & gintIni会社
        Else  '会社コードの範囲指定がある場合
            mstrSQLM_Where = " WHERE  J.KAISYA BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        ' A is left-joined, so NVL turns a missing URTZM row's DELDATE into 0, and JUTZT rows
        ' without a URTZM match still pass this condition. When gblnURTZM_ERR is True, URTZM rows
        ' whose DELDATE is 99999999 are kept as well.
        If gblnURTZM_ERR = False Then
            mstrSQLM_Where = mstrSQLM_Where & " AND NVL(A.DELDATE, 0) = 0 "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND NVL(A.DELDATE, 0) IN( 0,99999999 ) "
        End If

        ' Limiting J.KUBN to 11 and 12 means, through the join, that only URTZM rows with KUBN 1
        ' or 2 can match; it also excludes JUTZT rows whose KUBN is NULL.
        mstrSQLM_Where = mstrSQLM_Where & "  AND J.KUBN  IN ( 11 , 12 ) "


        ' The order piece is reset to the bare keyword here, and the order routine appends its
        ' terms after it.
        mstrSQLM_Order = " ORDER BY "


        ' Call order matters: the table flags are cleared first so later helpers can add tables
        ' afresh. The column list is built next, then further WHERE conditions are appended, and
        ' the sort terms come last.
        subTable_Chk_Clear()
        subURTZMJUTZT_Item()

        subURTZMJUTZT_Where()

        subURTZMJUTZT_Order()

        ' Pieces are joined in SQL clause order. Each piece carries its own leading space, so
        ' plain concatenation gives valid separators between clauses.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order

    End Sub

    ' ******************************************************************************************************************'
    ' *  関数（機能）：販売出力項目
    ' ******************************************************************************************************************'
    Private Sub subURTZMJUTZT_Item()

        '*****　URTZM and JUTZT  *****　URTZM and JUTZT  *****　URTZM and JUTZT  *****　URTZM and JUTZT  *****　URTZM and JUTZT  *****　URTZM and JUTZT  *****

        Dim ii As Integer

        ' Walks indexes 1 to the upper bound of gPara取得M, skipping index 0. A column is added only
        ' when blnGetFlag is True and a Case exists for that index. Flagged indexes without a
        ' Case, such as 1 (KAISYA is already in the head), 60 to 64, 66, 74 to 79 and 81 to 89,
        ' add nothing.
        For ii = 1 To UBound(gPara取得M)

            If gPara取得M(ii).blnGetFlag = True Then

                Select Case ii
                    ' Indexes 2 to 12 and 46 to 52 read from J, so they are filled even when no
                    ' URTZM row matched. Columns read from A fall back to their NVL default in
                    ' that case: 0 for numbers and a single space for text.
                    Case 2 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.S_DATE  ,0  )  AS  S_DATE  "
                    Case 3 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.TENPO     ,0 )  AS  TENPO  "
                    Case 4 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.REGNO   ,0  )  AS  REGNO   "
                    ' Shifts the JUTZT code back onto the URTZM scale: J.KUBN 11 is output as 1
                    ' and 12 as 2. The WHERE clause admits only 11 and 12, so the NVL default of
                    ' 0, which would give -10, is not reached.
                    Case 5 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KUBN    ,0  ) - 10  AS  KUBN    "
                    Case 6 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MKUBN   ,0  )  AS  MKUBN   "
                    Case 7 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KYAKU   ,0  )  AS  KYAKU   "
                    Case 8 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.CCD     ,0  )  AS  CCD     "
                    Case 9 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DDATE   ,0  )  AS  DDATE   "
                    Case 10 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DENP    ,0  )  AS  DENP    "
                    Case 11 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.GYO     ,0  )  AS  GYO     "
                    Case 12 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.BGYO    ,0  )  AS  BGYO    "
                    ' Indexes 13 to 45 all read from A, so for a JUTZT row with no URTZM match
                    ' each of these columns comes out as its default.
                    Case 13 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO   ,0  )  AS  TANTO   "
                    Case 14 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE   ,0  )  AS  SIIRE   "
                    Case 15 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER   ,0  )  AS  MAKER   "
                    Case 16 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON   ,0  )  AS  BUMON   "
                    Case 17 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSU   ,0  )  AS  KYKSU   "
                    Case 18 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN     ,0  )  AS  JAN     "
                    Case 19 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIX     ,0  )  AS  MIX     "
                    Case 20 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK    ,0  )  AS  ITAK    "
                    Case 21 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI ,0  )  AS  TOKUBAI "
                    Case 22 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN ,0  )  AS  TAXKUBN "
                    Case 23 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU    ,0  )  AS  KOSU    "
                    Case 24 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN    ,0  )  AS  DKIN    "
                    Case 25 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS   ,0  )  AS  DKINS   "
                    Case 26 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN    ,0  )  AS  UKIN    "
                    Case 27 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS   ,0  )  AS  UKINS   "
                    Case 28 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKIN   ,0  )  AS  URKIN   "
                    Case 29 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKINS  ,0  )  AS  URKINS  "
                    Case 30 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI    ,0  )  AS  DKEI    "
                    Case 31 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS   ,0  )  AS  DKEIS   "
                    Case 32 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI    ,0  )  AS  UKEI    "
                    Case 33 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS   ,0  )  AS  UKEIS   "
                    Case 34 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEI   ,0  )  AS  URKEI   "
                    Case 35 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEIS  ,0  )  AS  URKEIS  "
                    Case 36 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NKUBN   ,0  )  AS  NKUBN   "
                    Case 37 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBK    ,0  )  AS  NEBK    "
                    Case 38 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBKS   ,0  )  AS  NEBKS   "
                    Case 39 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKEIANBN,0  )  AS  SKEIANBN"
                    Case 40 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIXANBN ,0  )  AS  MIXANBN "
                    Case 41 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXANBN ,0  )  AS  TAXANBN "
                    Case 42 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO   ,0  )  AS  KYKSO   "
                    Case 43 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO1  ,0  )  AS  KYKSO1  "
                    Case 44 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UTIME   ,0  )  AS  UTIME   "
                    Case 45 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN  ,0  )  AS  ZKOSIN  "
                    Case 46 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SETDATE ,0  )  AS  SETDATE "
                    Case 47 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.HENDATE ,0  )  AS  HENDATE "
                    Case 48 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DELDATE ,0  )  AS  DELDATE "
                    Case 49 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KOSDATE ,0  )  AS  KOSDATE "
                    Case 50 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KOSTIME ,0  )  AS  KOSTIME "
                    Case 51 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.TNMTNO  ,0  )  AS  TNMTNO  "
                    Case 52 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.PGMID   ,' ')  AS  PGMID   "

                    Case 53 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN  ,' ')  AS  HINBAN   "   ''S011-030
                    Case 54 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO  ,0  )  AS  COLONO  "
                    Case 55 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO  ,0  )  AS  SIZENO  "
                    Case 56 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU  ,0  )  AS  KISETU  "
                        '2022/10/16 かえり出力　20220622
                    Case 57 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "
                    Case 58 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "
                    Case 59 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDFLAG,0  )  AS  SENDFLAG "  '1/22
                    ' After index 59 the mapping is sparse: only 65, 67 to 73, 80 and 90 to 97
                    ' produce columns.
                    Case 65 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DATEPAIED    ,0   ) AS DATEPAIED " '20230201
                    Case 67 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS    ,0   ) AS CLASS " '2024/09/17 No.1
                    Case 68 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN_N ,0   ) AS HINBAN_N " '2024/09/17 No.1 2024/10/28 No.2修正
                    Case 69 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR_N  ,0   ) AS COLOR_N " '2024/09/17 No.1
                    Case 70 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MENKUBN ,0   ) AS MENKUBN " '2024/09/17 No.1
                    Case 71 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_KIN ,0   ) AS MEN_KIN " '2024/09/17 No.1
                    Case 72 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_STATE ,' ' ) AS MEN_STATE " '2024/09/17 No.1
                    Case 73 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEN_STATE_CD ,0 ) AS MEN_STATE_CD " '2024/09/17 No.1
                    Case 80 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TEIKA ,0 ) AS TEIKA " '2025/01/06 No.1
                        '2022/10/16 かえり出力　20220622
                    Case 90 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SEQ    ,0  )  AS  SEQ    "
                    ' Indexes 90 to 95 read SEQ, SNM and the four memo fields from J, so they keep
                    ' their values for rows with no URTZM match.
                    Case 91 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SNM   ,' '  )  AS  SNM   "
                    Case 92 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO1     ,' '  )  AS  MEMO1     "
                    Case 93 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO2     ,' '  )  AS  MEMO2     "
                    Case 94 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO3     ,' '  )  AS  MEMO3     "
                    Case 95 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO4     ,' '  )  AS  MEMO4     "


                    ' NIBSEQ1 and NIBSEQ2 also come from J, with 0 when NULL.
                    Case 96 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.NIBSEQ1 ,0 ) AS NIBSEQ1 "
                    Case 97 : mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.NIBSEQ2 ,0 ) AS NIBSEQ2 "


                End Select
            End If
        Next

    End Sub


#End Region

End Class
