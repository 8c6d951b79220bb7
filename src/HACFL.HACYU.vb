' Builds the SQL text for a query over table HACYU in five form-level string parts: selected
' columns (head), item list, FROM clause, WHERE clause and ORDER BY clause. subMake_SQL_HACYU
' resets these parts and seeds them with company, deletion-date and optional join conditions. It
' then calls the item, where and order builders and joins the five parts into mstrSQLM.
' subHACFL_Where and subHACFL_Order turn numbered condition slots (1 to 30) into filters and sort
' keys on alias A, and on aliases B, C and D for slots that first check the mblnTable flags. Both
' only append, so their target strings must be initialised first.
Option Strict Off
Option Explicit On

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

#Region "パブリック変数定義領域"

#End Region

#Region "プライベート変数定義領域"

#End Region


    ''' <summary>
    ''' Appends one AND condition to mstrSQLM_Where for each flagged slot in gPara基本, using the
    ''' slot's lngFrom/lngTo pair. mstrSQLM_Where must already start with WHERE, because every
    ''' fragment here begins with AND.
    ''' </summary>
    Private Sub subHACFL_Where()

        Dim ii As Integer

        ' The slot count is fixed at 30 no matter how many slots are in use, so slots 1 to 30 of
        ' gPara基本 must exist.
        For ii = 1 To 30

            With gPara基本(ii)
                ' Slots whose blnWhereFlag is False add nothing, whatever their From/To values
                ' hold.
                If .blnWhereFlag = True Then
                    ' VB Select Case does not fall through, so an empty Case such as 2, 8 or 12
                    ' adds no condition and does not run the next Case's code.
                    Select Case ii

                        Case 29

                        Case 30

                        Case 1

                            ' Equal bounds give an equality test, so From=To=0 still filters SDATE
                            ' = 0. From=0 with To at or above 99999999 counts as unrestricted and
                            ' adds nothing. From=1, To=99999999 gives BETWEEN 1 AND 99999999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SDATE = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.SDATE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 2
                        Case 3

                            ' Example: From=3, To=3 adds "AND A.TENPO = 3". From=0, To=99999 adds
                            ' nothing. From=2, To=5 adds BETWEEN 2 AND 5, which includes both
                            ' ends.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TENPO = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 4

                            ' Here the unrestricted test comes before the equality test, and the
                            ' table flags are checked only when a filter will be written. From=0,
                            ' To=0 still reaches the equality branch and gives NVL(C.GRUP,0) = 0.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' Each Add routine runs only while its flag is False, and both are
                                ' given the chance to run before alias C is referenced in the text
                                ' below.
                                If mblnTable(1) = False Then Call subBUMON_Add()
                                If mblnTable(2) = False Then Call subBUNRI_Add()

                                If .lngFrom = .lngTo Then
                                    ' NVL turns a missing group into 0, so a filter on 0 also
                                    ' selects rows with no group value.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If


                        Case 5

                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' Slot 5 references alias B and checks only flag 1, unlike slot 4,
                                ' which also checks flag 2.
                                If mblnTable(1) = False Then Call subBUMON_Add()

                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 6

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.BUMON = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 7

                            ' SIIRE uses 999999 as its unrestricted upper bound. As in slots 4 and
                            ' 5, the bound is tested before equality.
                            If .lngFrom = 0 And .lngTo >= 999999 Then
                            Else

                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  A.SIIRE = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If

                            End If

                        Case 8

                        Case 9

                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' Flag 3 is shared with slot 14 and with the sort keys for slots 9
                                ' and 14, so whichever of them runs first finds the flag False.
                                If mblnTable(3) = False Then Call subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 10

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.JAN   = " & .lngFrom
                            Else
                                ' JAN and TANTO share the same upper bound, and lngFrom/lngTo must
                                ' be able to hold a number that large for the comparison to work.
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 11

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.TANTO = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 12

                        Case 13

                        Case 14

                            ' SYUKYU is treated as a two-digit code: From=0 with To at or above 99
                            ' adds nothing.
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                If mblnTable(3) = False Then Call subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 15

                        Case 16

                        Case 17

                            If .lngFrom = .lngTo Then
                                ' From this slot on, columns of A are wrapped in NVL, so a null
                                ' value compares as 0.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HTNO , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.HTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 18

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KUBN , 0) = " & .lngFrom
                            Else
                                ' KUBN, HAHOU, IKUBN and KOSI all treat 0 to 9 as unrestricted.
                                ' From=1, To=9 still adds BETWEEN 1 AND 9.
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 19

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HAHOU , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.HAHOU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 20

                        Case 21

                        Case 22

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.IKUBN , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.IKUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 23

                        Case 24

                            If .lngFrom = .lngTo Then
                                ' Slot 24 filters on KOSI, but subHACFL_Order adds no sort key for
                                ' slot 24.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.KOSI , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 9 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.KOSI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 25

                        Case 26

                            If .lngFrom = .lngTo Then
                                ' NDATE and HDATE use the same unrestricted bound as slot 1's
                                ' SDATE, but they are wrapped in NVL, which SDATE is not.
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.NDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.NDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 27

                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(A.HDATE , 0) = " & .lngFrom
                            Else
                                If .lngFrom = 0 And .lngTo >= 99999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & "  " & _
                                    "AND  NVL(A.HDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 28

                    End Select

                End If

            End With

        Next ii

    End Sub

    ''' <summary>
    ''' Appends one sort column per entry of mintOrder, in array order, each followed by a comma.
    ''' The closing A.SEQ completes the list. Example: with mintOrder(1)=3, mintOrder(2)=10 and
    ''' mintOrder_Max=2, the prefix " ORDER BY " becomes " ORDER BY  A.TENPO  ,  A.JAN    ,  A.SEQ
    ''' ".
    ''' </summary>
    Private Sub subHACFL_Order()

        Dim ii As Integer

        ' When mintOrder_Max is 0 the loop does not run, and the clause is just ORDER BY A.SEQ.
        For ii = 1 To mintOrder_Max

            Select Case mintOrder(ii)

                ' Slots with empty cases add no key. A slot number listed twice appends its column
                ' twice.
                Case 29
                Case 30

                Case 1
                    mstrSQLM_Order = mstrSQLM_Order & " A.SDATE , "

                Case 2
                Case 3
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "

                Case 4
                    ' The same flag checks as in the filter run here, so a column used only for
                    ' sorting still gets its alias source routines called.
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
                Case 9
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
                    mstrSQLM_Order = mstrSQLM_Order & " A.HTNO  , "

                Case 18
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "

                Case 19
                    mstrSQLM_Order = mstrSQLM_Order & " A.HAHOU  , "

                Case 20
                Case 21
                Case 22
                    mstrSQLM_Order = mstrSQLM_Order & " A.IKUBN  , "

                Case 23
                Case 24
                Case 25
                Case 26
                    ' Sort slot 26 uses NDATE. Slots 23, 24 and 25 add nothing.
                    mstrSQLM_Order = mstrSQLM_Order & " A.NDATE  , "

                Case 27
                    mstrSQLM_Order = mstrSQLM_Order & " A.HDATE  , "

                Case 28
            End Select

        Next ii

        ' A.SEQ takes up the trailing comma left by the last key and acts as the final
        ' tie-breaker, so the ORDER BY list is never empty.
        mstrSQLM_Order = mstrSQLM_Order & " A.SEQ "


    End Sub

    ''' <summary>
    ''' Rebuilds mstrSQLM from scratch each time, so repeated calls do not pile up fragments from a
    ''' previous query.
    ''' </summary>
    Private Sub subMake_SQL_HACYU()

        ' Clears the previous statement before the new one is built.
        mstrSQLM = ""

        ' The head starts with KAISYA with no leading comma, so every later column must begin with
        ' a comma.
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  HACYU A "

        Call subSYOHN_H_Add()

        ' With gblnHACYU_HT set, five extra columns come from TAGTR and SYOHN. NVL gives them ' '
        ' or 0 defaults when a LEFT JOIN finds no match, and the HACYU row is still returned.
        If gblnHACYU_HT = True Then
            mstrSQLM_Head = mstrSQLM_Head & "   , NVL(T.HDATE, 0) AS TAGTR_HDATE "
            mstrSQLM_Head = mstrSQLM_Head & "   , NVL(T.MEMO1, ' ') AS TAGTR_MEMO1 "
            mstrSQLM_Head = mstrSQLM_Head & "   , NVL(S.MEMO, ' ') AS SYOHN_MEMO "
            mstrSQLM_Head = mstrSQLM_Head & "   , NVL(S.IRISUU, 0) AS SYOHN_IRISUU "
            mstrSQLM_Head = mstrSQLM_Head & "   , NVL(S.TEIKA, 0) AS SYOHN_TEIKA "

            ' TAGTR rows match on company, S_DATE, store, KUBN, SIIRE, DENP and GYO, plus a fixed
            ' DENPNO literal of 33.
            mstrSQLM_From = mstrSQLM_From & "  LEFT JOIN TAGTR T "
            mstrSQLM_From = mstrSQLM_From & "    ON ( "
            mstrSQLM_From = mstrSQLM_From & "      T.KAISYA = A.KAISYA "
            mstrSQLM_From = mstrSQLM_From & "      AND T.S_DATE = A.S_DATE "
            mstrSQLM_From = mstrSQLM_From & "      AND T.TENPO = A.TENPO "
            mstrSQLM_From = mstrSQLM_From & "      AND T.DENPNO = 33 "
            mstrSQLM_From = mstrSQLM_From & "      AND T.KUBN = A.KUBN "
            mstrSQLM_From = mstrSQLM_From & "      AND T.SIIRE = A.SIIRE "
            mstrSQLM_From = mstrSQLM_From & "      AND T.DENP = A.DENP "
            mstrSQLM_From = mstrSQLM_From & "      AND T.GYO = A.GYO "
            mstrSQLM_From = mstrSQLM_From & "    ) "

            ' SYOHN rows match on company and store, with SYOHN.CD compared to the HACYU JAN code.
            mstrSQLM_From = mstrSQLM_From & "  LEFT JOIN SYOHN S "
            mstrSQLM_From = mstrSQLM_From & "    ON ( "
            mstrSQLM_From = mstrSQLM_From & "      S.KAISYA = A.KAISYA "
            mstrSQLM_From = mstrSQLM_From & "      AND S.TENPO = A.TENPO "
            mstrSQLM_From = mstrSQLM_From & "      AND S.CD = A.JAN "
            mstrSQLM_From = mstrSQLM_From & "    ) "
        End If

        ' The WHERE keyword is written here, which is why every later builder begins its fragments
        ' with AND. The company filter is either the single value gintIni会社 or the inclusive range
        ' mintKAISYA_F to mintKAISYA_T.
        If mblnKAISYA_FT = False Then
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        ' By default only rows with DELDATE 0 are read. With gblnHACYU_ERR set, rows whose DELDATE
        ' is 99999999 are included as well.
        If gblnHACYU_ERR = False Then
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE IN( 0,99999999 ) "
        End If

        ' When gblnSIENDDATE is set, only rows with SIENDDATE 0 are kept.
        If gblnSIENDDATE Then
            mstrSQLM_Where = mstrSQLM_Where & " AND  A.SIENDDATE = 0 "
        End If

        ' Only the keyword is set here. The order builder must append at least one column for the
        ' statement to be valid.
        mstrSQLM_Order = " ORDER BY "

        ' subTable_Chk_Clear runs before the item, where and order builders, and the builders run
        ' in that order after the base FROM and WHERE text is in place.
        Call subTable_Chk_Clear()
        Call subHACYU_Item()
        Call subHACYU_Where()
        Call subHACYU_Order()

        ' The parts are joined only after all four calls, so anything the builders append to any
        ' of the five strings ends up in the final statement.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order

        '出口は必ず１つでmstrSQLMにSQL文を格納すること

    End Sub

End Class
