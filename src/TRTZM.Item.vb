' Builds the column part of a SQL select list from the global array gPara取得M, as one method of the
' partial form class. The loop walks the array in index order. For each entry whose blnGetFlag is
' set, it appends one comma-led column expression to the form field mstrSQLM_Item, so columns
' appear in index order rather than the order the flags were set. The method only appends, so the
' caller must set mstrSQLM_Item to its opening text, ending with at least one column, before the
' call. The caller must also add afterwards the FROM part, which must alias the source as A.
Option Strict Off
Option Explicit On

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    '   取得指定項目

    '   取得データフィールド

    '   取得データＳＱＬ作成
    Private Sub subTRTZM_Item()

        ' Serves both as the index into gPara取得M and as the Select Case key that picks the column
        ' to append.
        Dim intCount As Integer

        ' Starts at 1, so element 0 is never read; UBound makes the loop follow the array's size,
        ' but any index above 64 has no Case and adds nothing.
        For intCount = 1 To UBound(gPara取得M)
            ' Entries whose flag is not set are skipped entirely, so with no flags set
            ' mstrSQLM_Item is left exactly as the caller prepared it.
            If gPara取得M(intCount).blnGetFlag = True Then
                ' Indices 1 and 59 have no Case branch, so a set flag there adds no column. Each
                ' branch wraps its column in NVL, so a null comes back as 0, or as a single space
                ' for the few string defaults, and the selected columns never carry null.
                Select Case intCount

                    ' Example: with flags set only at 2 and 23, the loop appends the S_DATE
                    ' fragment and then the KOSU fragment, giving " ,NVL(A.S_DATE ,0 ) AS S_DATE
                    ' ,NVL(A.KOSU ,0 ) AS KOSU "; each alias equals the column name, so result
                    ' fields carry the bare column names.
                    Case 2
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE  ,0  )  AS  S_DATE  "

                    Case 3
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO   ,0  )  AS  TENPO   "

                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.REGNO   ,0  )  AS  REGNO   "

                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN    ,0  )  AS  KUBN    "

                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN   ,0  )  AS  MKUBN   "

                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYAKU   ,0  )  AS  KYAKU   "

                    Case 8
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CCD     ,0  )  AS  CCD     "

                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DDATE   ,0  )  AS  DDATE   "

                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP    ,0  )  AS  DENP    "

                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO     ,0  )  AS  GYO     "

                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO    ,0  )  AS  BGYO    "

                    Case 13
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO   ,0  )  AS  TANTO   "

                    Case 14
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE   ,0  )  AS  SIIRE   "

                    Case 15
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER   ,0  )  AS  MAKER   "

                    Case 16
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON   ,0  )  AS  BUMON   "

                    Case 17
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSU   ,0  )  AS  KYKSU   "

                    Case 18
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN     ,0  )  AS  JAN     "

                    Case 19
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIX     ,0  )  AS  MIX     "

                    Case 20
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK    ,0  )  AS  ITAK    "

                    Case 21
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI ,0  )  AS  TOKUBAI "

                    Case 22
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN ,0  )  AS  TAXKUBN "

                    Case 23
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU    ,0  )  AS  KOSU    "

                    Case 24
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN    ,0  )  AS  DKIN    "

                    Case 25
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS   ,0  )  AS  DKINS   "

                    Case 26
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN    ,0  )  AS  UKIN    "

                    Case 27
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS   ,0  )  AS  UKINS   "

                    Case 28
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKIN   ,0  )  AS  URKIN   "

                    Case 29
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKINS  ,0  )  AS  URKINS  "

                    Case 30
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI    ,0  )  AS  DKEI    "

                    Case 31
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS   ,0  )  AS  DKEIS   "

                    Case 32
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI    ,0  )  AS  UKEI    "

                    Case 33
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS   ,0  )  AS  UKEIS   "

                    Case 34
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEI   ,0  )  AS  URKEI   "

                    Case 35
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.URKEIS  ,0  )  AS  URKEIS  "

                    Case 36
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NKUBN   ,0  )  AS  NKUBN   "

                    Case 37
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBK    ,0  )  AS  NEBK    "

                    Case 38
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NEBKS   ,0  )  AS  NEBKS   "

                    Case 39
                        ' This fragment has no trailing space after its alias, which does no harm
                        ' because every fragment begins with a space before its comma.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKEIANBN,0  )  AS  SKEIANBN"

                    Case 40
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MIXANBN ,0  )  AS  MIXANBN "

                    Case 41
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXANBN ,0  )  AS  TAXANBN "

                    Case 42
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO   ,0  )  AS  KYKSO   "

                    Case 43
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KYKSO1  ,0  )  AS  KYKSO1  "

                    Case 44
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UTIME   ,0  )  AS  UTIME   "

                    Case 45
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN  ,0  )  AS  ZKOSIN  "

                    Case 46
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE ,0  )  AS  SETDATE "

                    Case 47
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE ,0  )  AS  HENDATE "

                    Case 48
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE ,0  )  AS  DELDATE "

                    Case 49
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE ,0  )  AS  KOSDATE "

                    Case 50
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME ,0  )  AS  KOSTIME "

                    Case 51
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO  ,0  )  AS  TNMTNO  "

                    ' The only defaults other than 0 are the single-space strings in Cases 52, 53,
                    ' 57 and 58; the numeric 0 default resumes at Case 54.
                    Case 52
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID   ,' ')  AS  PGMID   "

                    Case 53
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN  ,' ')  AS  HINBAN   "

                    Case 54
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO  ,0  )  AS  COLONO  "

                    Case 55
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO  ,0  )  AS  SIZENO  "

                    Case 56
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU  ,0  )  AS  KISETU  "

                    ' COLOR and SSIZE also default to a single space; their alias padding differs
                    ' from the other fragments, which does not change the result name.
                    Case 57
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "

                    Case 58
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "

                    ' There is no Case 59. Cases 60 to 64 use COALESCE instead of NVL; with two
                    ' arguments both return the first non-null value, so these columns also come
                    ' back as 0 when null.
                    Case 60
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "

                    Case 61
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "

                    Case 62
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "

                    Case 63
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "

                    ' This is the highest mapped index. If gPara取得M grows beyond 64 entries
                    ' without a new Case here, the extra flags are looped over but add no column.
                    Case 64
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXSWITCHFLAG, 0) AS TAXSWITCHFLAG "

                End Select
            End If
        Next intCount

    End Sub

End Class
