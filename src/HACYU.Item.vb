Option Strict Off
Option Explicit On
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    'データ一括取得項目

    '___________________________
    '機能  :取得項目をセットする
    '
    '返り値:
    '
    '機能説明  : SELECT句、FROM句、WHERE句の共通処理
    '___________________________
    Private Sub subHACYU_Item()

        ' Appends to mstrSQLM_Item and never clears it, so the caller must reset or seed it before
        ' each build, and a second call repeats every ticked column. Ticked indices with no Case
        ' add no column: these are 1, 60, 61 and anything above 66. Every fragment gives its
        ' column its own name as the alias, in the form NVL(A.col, default) AS col or
        ' COALESCE(alias.col, default) AS col.
        Dim i As Integer

        ' Starts at 1, so element 0 of gPara取得M is never read. UBound throws if the array has not
        ' been assigned.
        For i = 1 To UBound(gPara取得M)
            ' Each ticked index adds one column, in index order. The column positions in the
            ' result therefore shift with which boxes are ticked, so read columns by alias rather
            ' than by position.
            If gPara取得M(i).blnGetFlag = True Then

                ' Each index is tied to exactly one column here. Renumbering the checkboxes or the
                ' array moves data into the wrong column without any error.
                Select Case i

                    Case 2
                        ' Every fragment starts with a comma, so at least one column must already
                        ' sit in mstrSQLM_Item. For example, ticking 2 and 3 appends "
                        ' ,NVL(A.S_DATE ,0 ) AS S_DATE  ,NVL(A.TENPO ,0 ) AS TENPO ".
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE   ,0   ) AS S_DATE "

                    ' Indices here are positions in gPara取得M, not the item numbers of gPara基本 used
                    ' by subHACYU_Where and subHACYU_Order. TENPO happens to be 3 in both, but
                    ' KUBN, for example, is 4 here and item 18 there.
                    Case 3
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO    ,0   ) AS TENPO   "

                    ' Numeric columns such as this one fall back to 0, so in the result a stored 0
                    ' and a missing value look the same.
                    Case 4
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN     ,0   ) AS KUBN    "

                    Case 5
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE    ,0   ) AS SIIRE   "

                    Case 6
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP     ,0   ) AS DENP    "

                    Case 7
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO      ,0   ) AS GYO     "

                    Case 8
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NDATE    ,0   ) AS NDATE   "

                    Case 9
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO    ,0   ) AS TANTO   "

                    Case 10
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK     ,0   ) AS ITAK    "

                    Case 11
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER    ,0   ) AS MAKER   "

                    Case 12
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON    ,0   ) AS BUMON   "

                    Case 13
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN      ,0   ) AS JAN     "

                    Case 14
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI  ,0   ) AS TOKUBAI "

                    Case 15
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HAKUBN   ,0   ) AS HAKUBN  "

                    Case 16
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HAHOU    ,0   ) AS HAHOU   "

                    Case 17
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN  ,0   ) AS TAXKUBN "

                    Case 18
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU     ,0   ) AS KOSU    "

                    Case 19
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.IRISUU   ,0   ) AS IRISUU  "

                    Case 20
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN     ,0   ) AS UKIN    "

                    Case 21
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS    ,0   ) AS UKINS   "

                    Case 22
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN     ,0   ) AS DKIN    "

                    Case 23
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS    ,0   ) AS DKINS   "

                    Case 24
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIDATE   ,0   ) AS SIDATE  "

                    Case 25
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIKOSU   ,0   ) AS SIKOSU  "

                    Case 26
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIDENP   ,0   ) AS SIDENP  "

                    Case 27
                        ' This alias has no trailing space. It still joins cleanly because every
                        ' later fragment begins with a space before its comma. The padding inside
                        ' the other fragments varies and only adds whitespace.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDDATE ,0   ) AS SENDDATE"

                    Case 28
                        ' Text columns default to a single space, not an empty string, because
                        ' Oracle treats '' as NULL and the value would stay NULL. The numeric
                        ' columns default to 0.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEMO1    ,' ' ) AS MEMO1   "

                    Case 29
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MEMO2    ,' ' ) AS MEMO2   "

                    Case 30
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE  ,0   ) AS SETDATE "

                    Case 31
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE  ,0   ) AS HENDATE "

                    Case 32
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE  ,0   ) AS DELDATE "

                    Case 33
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE  ,0   ) AS KOSDATE "

                    Case 34
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME  ,0   ) AS KOSTIME "

                    Case 35
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO   ,0   ) AS TNMTNO  "

                    ' PGMID, like the memo columns, falls back to a single space, so a missing
                    ' value arrives as one blank character rather than as an empty string.
                    Case 36
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID    ,' ' ) AS PGMID   "

                    Case 37
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIENDDATE,0   ) AS SIENDDATE  "

                    ' NDATE1 is a separate column from NDATE at index 8. subHACYU_Where filters
                    ' them as items 34 and 26.
                    Case 38
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NDATE1   ,0   ) AS NDATE1  "

                    ' HINBAN here, and COLOR and SSIZE at 55 and 56, use the same ' ' fallback
                    ' that subHACYU_Where puts in NVL when it filters them, so a null value is
                    ' shown and filtered as one space.
                    Case 39
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN   ,' ' ) AS HINBAN   "

                    Case 40
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO   ,0   ) AS COLONO  "

                    Case 41
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO   ,0   ) AS SIZENO  "

                    ' KISETU falls back to 0, the same value NVL gives it in the season filter of
                    ' subHACYU_Where, including the free-list form. A row shown here with 0 is
                    ' therefore one that a list containing 0 selects.
                    Case 42
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU   ,0   ) AS KISETU  "

                    ' Indices 43 to 48 map in order to KIKAKCD1 to KIKAKCD6, so the suffix is the
                    ' index minus 42. For example, 45 gives KIKAKCD3.
                    Case 43
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD1 ,0   ) AS KIKAKCD1  "

                    Case 44
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD2 ,0   ) AS KIKAKCD2  "

                    Case 45
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD3 ,0   ) AS KIKAKCD3  "

                    Case 46
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD4 ,0   ) AS KIKAKCD4  "

                    Case 47
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD5 ,0   ) AS KIKAKCD5  "

                    Case 48
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KIKAKCD6 ,0   ) AS KIKAKCD6  "

                    Case 49
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINKUBN1 ,0   ) AS HINKUBN1  "

                    Case 50
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINKUBN2 ,0   ) AS HINKUBN2  "

                    Case 51
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GENKA    ,0   ) AS GENKA  "

                    Case 52
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PRES     ,0   ) AS PRES  "

                    Case 53
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MGYO     ,0   ) AS MGYO  "

                    Case 54
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.LABELNO  ,0   ) AS LABELNO "

                    Case 55
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "

                    Case 56
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "

                    Case 57
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZEPAT  ,0   ) AS SIZEPAT "

                    Case 58
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MPOS     ,0   ) AS MPOS  "
                    ' CLASS is read from alias A, so this column needs no join. The class filter
                    ' and sort in subHACYU_Where and subHACYU_Order use D.CLASS instead and call
                    ' subSYOHN_Add for it.
                    Case 59
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS     ,0   ) AS CLASS  "
                    ' No Case exists for 60 or 61, so ticking either adds nothing and the list
                    ' resumes at 62.
                    Case 62
                        ' The tax columns use COALESCE instead of NVL. For these two-argument
                        ' calls the result is the same: the column value, or 0 when it is NULL.
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "
                    Case 63
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "
                    Case 64
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "
                    Case 65
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "
                    ' Unlike the ' ' text defaults above, this fallback is an empty string. Under
                    ' the NULL rule noted at MEMO1, a missing HCODE therefore comes back as NULL
                    ' rather than as a blank.
                    Case 66
                        ' This is the only column read from SYOHN_H, alias H, which
                        ' subMake_SQL_HACYU and subMake_SQL_HACYU_SK join.
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(H.HCODE, '') AS HCODE "
                End Select
            End If
        Next i

    End Sub

End Class
