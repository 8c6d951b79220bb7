' Appends optional select-list columns to the form-level string mstrSQLM_Item, driven by the flag
' array gPara取得M. The single routine walks the array by index and maps each flagged index to one
' fixed column expression. Each expression replaces NULL with 0 for numeric-style columns or with
' a single space for text columns. Columns come from two row sources aliased J and A, which the
' caller's FROM clause must define. The string is only ever extended and never reset here, so the
' caller must seed it before the call and run the routine once per query build.
Imports clsCommDB.mclsCommDB

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form


    '顧客別項目構造体(ORACLE）
    '***---------------------***
    ' 処理名　：　受信転送SQLM_Item文を作成
    '※共有項目設定を拡張 2012/03/30
    Private Sub subJYTZMJUTZT_Item()

        ' Loop counter doubles as the column selector: its value picks the Case branch below, so
        ' the order of appended columns always follows ascending index order, not the order in
        ' which flags were set.
        Dim i As Integer
        ' Scans the first dimension from 1 up to its upper bound, so element 0 is never examined.
        ' gPara取得M must already be allocated, because UBound fails on an unallocated array. If the
        ' upper bound is below 99, the later columns simply can never be selected.
        For i = 1 To UBound(gPara取得M, 1)

            ' Only entries whose blnGetFlag is set contribute a column. An array with no flags set
            ' leaves mstrSQLM_Item exactly as it was on entry.
            If gPara取得M(i).blnGetFlag = True Then
                ' Indices without a Case branch fall through with nothing appended: index 1, and
                ' any index above 99 if the array is larger. Every branch prefixes its text with "
                ' ," so the fragment is only valid SQL when something already precedes it in the
                ' select list. For example, flags at 2 and 46 add " ,NVL(J.S_DATE    ,0 )  AS
                ' S_DATE ,NVL(A.HINBAN    ,' ')  AS  HINBAN".
                Select Case i

                    ' Indices 2 through 12 read from alias J and default NULL to 0. The alias
                    ' after AS matches the column name, so readers of the result can look fields
                    ' up by that name.
                    Case 2
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.S_DATE    ,0 )  AS  S_DATE"
                    Case 3
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.TENPO     ,0 )  AS  TENPO"
                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SEQ       ,0 )  AS  SEQ"
                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KUBN      ,0 )  AS  KUBN"
                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MKUBN     ,0 )  AS  MKUBN"
                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KYAKU     ,0 )  AS  KYAKU"
                    Case 8
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.CCD       ,0 )  AS  CCD"
                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DDATE     ,0 )  AS  DDATE"
                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DENP      ,0 )  AS  DENP"
                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.GYO       ,0 )  AS  GYO"
                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.BGYO      ,0 )  AS  BGYO"
                    Case 13
                        ' From index 13 the source switches to alias A. Rows read through A.TANTO
                        ' and the following columns depend on whatever join the caller builds
                        ' between J and A; an outer join would make these NULLs, which the NVL
                        ' turns into 0.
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
                        ' Unlike its neighbours, this column defaults to a single space rather
                        ' than 0, so the NVL second argument stays type-compatible with a
                        ' character column. COLOR and SSIZE below follow the same rule.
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
                        ' From here through index 70 the generated text ends with a trailing space
                        ' after the alias. That space is harmless, because the next appended piece
                        ' begins with its own space and comma anyway.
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
                        ' Indices 71 through 77 return to alias J. PGMID at 77 is the only one of
                        ' them with a space default instead of 0.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SETDATE   ,0 )  AS  SETDATE"
                    Case 72
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.HENDATE   ,0 )  AS  HENDATE"
                    Case 73
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.DELDATE   ,0 )  AS  DELDATE"
                    Case 74
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KOSDATE   ,0 )  AS  KOSDATE"
                    Case 75
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.KOSTIME   ,0 )  AS  KOSTIME"
                    Case 76
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.TNMTNO    ,0 )  AS  TNMTNO"
                    Case 77
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.PGMID     ,' ')  AS  PGMID"


                    Case 78
                        ' Indices 78 to 94 use Coalesce instead of NVL. For two arguments, both
                        ' return the first non-NULL value, so the result is the same. COMMENT1 to
                        ' COMMENT6 default to a space, while 84 onward default to 0.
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
                        ' Numeric Coalesce defaults resume here and continue through YSYODENP at
                        ' index 94. The same alias-equals-column naming is kept, so result fields
                        ' can still be found by name.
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
                        mstrSQLM_Item = mstrSQLM_Item & " ,Coalesce(A.YSYODENP  ,0 )  AS  YSYODENP "
                    Case 95
                        ' Index 95 goes back to NVL on alias J with a text default. Its alias is
                        ' padded with trailing spaces, which SQL ignores after an identifier.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.SNM   ,' '  )  AS  SNM   "
                    '共有項目設定を拡張　2012/03/30
                    Case 96
                        ' Indices 96 to 99 add four J memo columns, all defaulting to a single
                        ' space, continuing the same numbering scheme.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO1     ,' '  )  AS  MEMO1     "
                    Case 97
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO2     ,' '  )  AS  MEMO2     "
                    Case 98
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO3     ,' '  )  AS  MEMO3     "
                    Case 99
                        ' Index 99 is the highest index with a branch. Any flag above it in
                        ' gPara取得M has no effect until a matching Case is added here.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(J.MEMO4     ,' '  )  AS  MEMO4     "

                End Select
            End If

        Next
    End Sub

End Class
