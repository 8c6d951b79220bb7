' Builds the text of a SELECT over JUTZT left-joined to JYTZM, held in the form's mstrSQLM_*
' string fields. subMake_SQL_JYTZMJUTZT first seeds the head and the FROM clause, a WHERE that
' already holds one condition, and an ORDER BY prefix. It then calls the item, where and order
' builders and joins the five pieces into mstrSQLM. subJYTZM_Where and subJYTZM_Order keep the
' same contract: they only append, adding "  AND ..." predicates from the 50 gPara基本 slots and
' "column , " sort keys from mintOrder, so each must run after its piece is seeded. Conditions on
' aliases B, C and D first call subBUMON_Add, subBUNRI_Add or subSYOHN_Add while the matching
' mblnTable flag is False.
Option Strict Off
Option Explicit On

Imports clsCommDB

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    '***  ＳＱＬ文　***

    '***  使用中テーブルチェック用エリア　***

    Private Sub subJYTZM_Where()

        ' Slot index into gPara基本. Only 1 to 43 have a Case, so indexes 44 to 50 are visited but
        ' match nothing.
        Dim i As Integer

        ' Each enabled slot may append one predicate. Every predicate starts with "  AND", so
        ' mstrSQLM_Where must already hold a WHERE with at least one condition, as
        ' subMake_SQL_JYTZMJUTZT seeds it.
        For i = 1 To 50
            With gPara基本(i)
                ' Slots whose blnWhereFlag is False add nothing, whatever their From/To values
                ' are.
                If .blnWhereFlag Then
                    Select Case i
                        Case 1   ' S_DATE
                            ' Equality is tested before the full-range skip here and in most
                            ' numeric cases, so From = To = 0 yields "A.S_DATE = 0" rather than no
                            ' condition. Example: From 100, To 100 gives "  AND  A.S_DATE = 100".
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & "  AND  A.S_DATE = " & .lngFrom
                            ' From 0 with To at or above 99999999 counts as no limit and adds
                            ' nothing. For example, 0 to 99999999 is skipped, but 1 to 99999999
                            ' becomes BETWEEN 1 AND 99999999.
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                                '何もしない
                            Else
                                ' BETWEEN is inclusive at both ends. The Long values are
                                ' concatenated as numbers, with no quoting.
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.S_DATE BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If
                        ' This slot and the other empty cases below accept blnWhereFlag but add no
                        ' predicate, so they never narrow the query.
                        Case 2   'E_DATE

                        Case 3   ' TENPO
                            ' With mblnTenpoFree set, mstrWhereInTenpo is appended directly after
                            ' "A.TENPO", so it must supply its own operator and operands, such as
                            ' an IN list. The From/To range of this slot is then ignored.
                            If mblnTenpoFree Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.TENPO  " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  A.TENPO = " _
                                        & .lngFrom
                                ' The no-limit ceiling for TENPO is 99999, so From 0 with To 99999
                                ' or more adds nothing.
                                ElseIf .lngFrom = 0 And .lngTo >= 99999 Then
                                    '何もしない
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  A.TENPO  BETWEEN " & .lngFrom _
                                        & " AND " & .lngTo
                                End If '0 to 99999
                            End If

                        ' Unlike most cases, the full-range test comes first here. An unrestricted
                        ' range therefore adds neither a predicate nor the joins it would need.
                        ' From 0, To 0 still falls through to the equality branch and yields "=
                        ' 0".
                        Case 4   ' GRUP(別管理[C])
                            '0 to 9999 ?やらない
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                ' The predicate refers to alias C. subBUMON_Add and subBUNRI_Add
                                ' are called in that order, each only while mblnTable(1) or
                                ' mblnTable(2) respectively is False.
                                If mblnTable(1) = False Then Call subBUMON_Add() '部門マスター参照
                                If mblnTable(2) = False Then Call subBUNRI_Add()
                                '部門別管理マスター参照
                                If .lngFrom = .lngTo Then
                                    ' NVL maps a missing C.GRUP to 0. Rows without a matching
                                    ' group therefore pass a range that starts at 0, such as 0 to
                                    ' 50, but fail one such as 10 to 50.
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(C.GRUP, 0 ) BETWEEN " _
                                        & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        ' Same shape as slot 4, but on alias B, which needs only the guarded
                        ' subBUMON_Add call.
                        Case 5   ' グリュープコード(D) 2006/10/19
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                If mblnTable(1) = False Then Call subBUMON_Add() '部門マスター参照
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(B.GRUP , 0 ) BETWEEN " _
                                        & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 6   ' 部門
                            ' A plain column on A, so no join helper is called. The no-limit
                            ' ceiling here is 9999.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.BUMON = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.BUMON BETWEEN " & .lngFrom _
                                    & " AND " & .lngTo
                            End If

                        Case 7   ' 仕入れ先
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.SIIRE = " _
                                    & .lngFrom
                            ' SIIRE uses the six-digit ceiling 999999 for its no-limit test.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.SIIRE BETWEEN " & .lngFrom _
                                    & " AND " & .lngTo
                            End If

                        Case 8   ' ＭＡＫＥＲ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.MAKER = " _
                                    & .lngFrom
                            ' MAKER uses the nine-digit ceiling 999999999 for its no-limit test.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.MAKER BETWEEN " & .lngFrom _
                                    & " AND " & .lngTo
                            End If

                        Case 9   ' 商品クラス
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                ' CLASS comes from alias D, so subSYOHN_Add is called first while
                                ' mblnTable(3) is False. The same flag guards slot 14 below.
                                If mblnTable(3) = False Then Call subSYOHN_Add() '商品マスター参照
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(D.CLASS , 0 ) BETWEEN " _
                                        & .lngFrom & " AND " & .lngTo
                                End If
                            End If
                        Case 10   ' ＪＡＮ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.JAN   = " _
                                    & .lngFrom
                            ' JAN, TANTO and KYAKU share a thirteen-digit ceiling, so only From 0
                            ' with To 9999999999999 or higher counts as no limit.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.JAN   BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If

                        Case 11   ' 担当者
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.TANTO = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.TANTO BETWEEN " & .lngFrom _
                                    & " AND " & .lngTo
                            End If

                        Case 12   '顧客コード
                            ' With mblnKMFFree set, mstrWhereInKMF is appended after "A.KYAKU" and
                            ' must carry its own operator. The From/To range is then ignored.
                            If mblnKMFFree Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  A.KYAKU  " & mstrWhereInKMF
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  A.KYAKU = " _
                                        & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                        '何もしない
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where _
                                            & "  AND  A.KYAKU BETWEEN " _
                                            & .lngFrom & " AND " _
                                            & .lngTo
                                    End If
                                End If
                            End If

                        Case 13   '区分

                        Case 14   '集休
                            ' SYUKYU uses the two-digit ceiling 99. NVL turns a missing D.SYUKYU
                            ' into 0, so rows without a D match pass only ranges that include 0.
                            If .lngFrom = 0 And .lngTo >= 99 Then
                                '何もしない
                            Else
                                If mblnTable(3) = False Then Call subSYOHN_Add() '商品マスター参照
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where _
                                         & "  AND  NVL(D.SYUKYU , 0) = " _
                                         & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " _
                                        & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 15   '在庫区分

                        Case 16   'サイズ区分

                        Case 17   'トレンドコード
                            ' From here on most columns are wrapped in NVL(...,0), so a NULL
                            ' column compares as 0. An equality filter of 0 therefore matches both
                            ' stored zeros and NULLs.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.TNMTNO , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.TNMTNO , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " _
                                    & .lngTo
                            End If

                        Case 18   '直発区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.KUBN , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.KUBN , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " _
                                    & .lngTo
                            End If

                        Case 19   'レート

                        Case 20   'Denpnumber
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.DENP , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.DENP , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " _
                                    & .lngTo
                            End If

                        Case 21   '特売日報区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.TOKUBAI , 0) = " _
                                    & .lngFrom
                            ' The single-digit flags TOKUBAI and ITAK treat From 0 with To 9 or
                            ' higher as no limit.
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If

                        Case 22   'ITAK
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.ITAK , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.ITAK , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If

                        Case 23   'A_S_Kubun

                        Case 24   'Side

                        Case 25   'Ｄ発注日(Ddate)
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.DDATE , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.DDATE , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If

                        Case 26   '出荷区分

                        Case 27   'Zaikbn

                        Case 28   'Paylimit

                        Case 29   'Duedate

                        Case 30   'SEASON
                            ' With mblnKisetuFree set, mstrWhereInKisetu follows "NVL(A.KISETU
                            ' ,0)" and must provide the operator and values. Otherwise the range
                            ' logic below applies.
                            If mblnKisetuFree Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.KISETU ,0) " _
                                    & mstrWhereInKisetu
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(A.KISETU , 0) = " _
                                        & .lngFrom
                                Else
                                    If .lngFrom = 0 And .lngTo >= 9999 Then
                                        '何もしない
                                    Else
                                        mstrSQLM_Where = mstrSQLM_Where _
                                            & "  AND  NVL(A.KISETU , 0 ) BETWEEN " _
                                            & .lngFrom & " AND " & .lngTo
                                    End If
                                End If
                            End If

                        Case 31  'Cper
                            ' Text slots compare the trimmed From and To, so "AB " and "AB" count
                            ' as equal and produce a single equality predicate.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                ' Single quotes are doubled before the value goes inside a SQL
                                ' string literal. For example, a From of A'B becomes 'A''B'.
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.HINBAN , ' ') = '" _
                                    & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                ' No limit here means a blank From and a To that sorts at or above
                                ' fifteen 'z' characters. Any other pair becomes an inclusive
                                ' BETWEEN on the trimmed, quote-doubled values.
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                                    '何もしない
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" _
                                        & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                        & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If


                        Case 32   'COLONO
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.COLONO , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.COLONO , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " & .lngTo
                            End If

                        Case 33   'SIZENO
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.SIZENO , 0) = " _
                                    & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.SIZENO , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " _
                                    & .lngTo
                            End If

                        Case 34   'Zmawari
                        '最終値引率

                        Case 35   'Color
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.COLOR  , ' ') = '" _
                                    & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                ' COLOR, and SSIZE below, follow the same text rule with a ten-'z'
                                ' ceiling.
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                    '何もしない
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" _
                                        & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                        & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If

                        Case 36   'Ssize
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.SSIZE  , ' ') = '" _
                                    & Replace(Trim(.strFrom), "'", "''") & "'"
                            Else
                                If Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                                    '何もしない
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where _
                                        & "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" _
                                        & Replace(Trim(.strFrom), "'", "''") & "' AND '" _
                                        & Replace(Trim(.strTo), "'", "''") & "'"
                                End If
                            End If

                        Case 37   'Kikaku

                        Case 38   'Htanka

                        Case 39   'Ttanka

                        Case 40   'Stanka

                        Case 41  'Sendflag
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.SENDFLAG , 0) = " _
                                    & .lngFrom
                            ' SENDFLAG uses the two-digit ceiling 99 for its no-limit test.
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                                '何もしない
                            Else
                                mstrSQLM_Where = mstrSQLM_Where _
                                    & "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " _
                                    & .lngFrom & " AND " _
                                    & .lngTo
                            End If

                        Case 42   'Nohin

                        Case 43   'Errflag

                    End Select
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Appends one sort key per entry of mintOrder(1..mintOrder_Max), in that priority order, to
    ''' mstrSQLM_Order, which must already start with " ORDER BY ". The codes share the numbering of
    ''' the gPara基本 slots. Codes with an empty Case, or outside 1 to 43, add nothing.
    ''' </summary>
    Private Sub subJYTZM_Order()
        Dim i As Integer

        ' A mintOrder_Max of 0 skips the loop and leaves only the fixed keys added after it. Each
        ' key is written with a trailing comma, so the list stays valid only because the fixed
        ' keys close it.
        For i = 1 To mintOrder_Max
            Select Case mintOrder(i)
                Case 1      ' S_DATE
                    mstrSQLM_Order = mstrSQLM_Order & " A.S_DATE , "
                Case 2      ' E_DATE
                Case 3      ' TENPO
                    mstrSQLM_Order = mstrSQLM_Order & " A.TENPO  , "
                Case 4      ' GRUP(別管理)
                    ' Keys on C, B and D call the same guarded join helpers as the matching WHERE
                    ' slots, because ORDER BY may refer to an alias that no filter has joined yet.
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    If mblnTable(2) = False Then Call subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "
                Case 5      ' グリュープコード(D)
                    If mblnTable(1) = False Then Call subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "
                Case 6      ' 部門
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "
                Case 7      ' 仕入れ先
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "
                Case 8      ' ＭＡＫＥＲ
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "
                Case 9      ' 商品クラス
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "
                Case 10      ' ＪＡＮ
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "
                Case 11      ' 担当者
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "
                ' Slot 12 (KYAKU) has a filter in subJYTZM_Where but no sort key here. The same
                ' holds for slot 20, whose DENP column still appears in the fixed tail.
                Case 12      ' 顧客コード
                Case 13      ' 区分
                Case 14      ' 集休
                    If mblnTable(3) = False Then Call subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "
                Case 15      ' 在庫区分
                Case 16      ' サイズ区分
                Case 17      ' トレンドコード
                    mstrSQLM_Order = mstrSQLM_Order & " A.TNMTNO , "
                Case 18      ' 直発区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.KUBN   , "
                Case 19      ' レート
                Case 20      ' Denpnumber
                Case 21      ' 特売日報区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "
                Case 22      ' ITAK
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "
                Case 23      ' A_S_Kubun
                Case 24      ' Side
                Case 25      ' Ｄ発注日(Ddate)
                    mstrSQLM_Order = mstrSQLM_Order & " A.DDATE   , "
                Case 26      ' 出荷区分
                Case 27      ' Zaikbn
                Case 28      ' Paylimit
                Case 29      ' Duedate
                Case 30      ' SEASON
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "
                Case 31      ' Cper
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "
                Case 32      ' COLONO
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "
                Case 33      ' SIZENO
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "
                Case 34      ' Zmawari

                Case 35      ' Color
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "
                Case 36      ' Ssize
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "
                Case 37      ' Kikaku

                Case 38      ' Htanka

                Case 39      ' Ttanka

                Case 40      ' Stanka

                Case 41      ' Sendflag

                Case 42      ' Nohin

                Case 43      ' Errflag

            End Select
        Next

        ' The fixed tail ends every ORDER BY. For example, mintOrder = {3, 6} with mintOrder_Max 2
        ' gives " ORDER BY  A.TENPO  ,  A.BUMON  ,  A.DENP , A.SEQ , A.GYO , A.BGYO ". Ties on the
        ' chosen keys are broken by these four columns.
        mstrSQLM_Order = mstrSQLM_Order & " A.DENP , A.SEQ , A.GYO , A.BGYO "

    End Sub

    ''' <summary>
    ''' Assembles the full statement into mstrSQLM. Each piece is reset and seeded before the
    ''' builders run, because the builders only append to it.
    ''' </summary>
    Private Sub subMake_SQL_JYTZMJUTZT()

        mstrSQLM = ""

        ''==========================================================

        mstrSQLM_Head = " SELECT NVL(J.KAISYA,0) AS KAISYA "
        ' Emptied before subJYTZMJUTZT_Item runs, so a repeated call does not keep columns from
        ' the previous build.
        mstrSQLM_Item = ""

        ' JUTZT J is the driving table. The LEFT JOIN keeps every J row even when no JYTZM row
        ' matches on all six key columns; A's columns are then NULL.
        mstrSQLM_From = " FROM  JUTZT J "
        mstrSQLM_From = mstrSQLM_From & "   LEFT JOIN JYTZM A "
        mstrSQLM_From = mstrSQLM_From & "     ON ( "
        ' All six columns must match together. A JYTZM row that differs in any one of KAISYA,
        ' S_DATE, TENPO, SEQ, GYO or BGYO is not joined.
        mstrSQLM_From = mstrSQLM_From & "       A.KAISYA = J.KAISYA "
        mstrSQLM_From = mstrSQLM_From & "       AND A.S_DATE = J.S_DATE "
        mstrSQLM_From = mstrSQLM_From & "       AND A.TENPO = J.TENPO "
        mstrSQLM_From = mstrSQLM_From & "       AND A.SEQ = J.SEQ "
        mstrSQLM_From = mstrSQLM_From & "       AND A.GYO = J.GYO "
        mstrSQLM_From = mstrSQLM_From & "       AND A.BGYO = J.BGYO "
        mstrSQLM_From = mstrSQLM_From & "     ) "

        ' By default only the configured company gintIni会社 is read. When mblnKAISYA_FT is set, the
        ' inclusive range mintKAISYA_F to mintKAISYA_T is used instead; for example, 1 to 3 reads
        ' companies 1, 2 and 3.
        If Not mblnKAISYA_FT Then
            mstrSQLM_Where = " WHERE " _
                & " J.KAISYA = " & gintIni会社
        Else
            ' This first condition also opens the WHERE clause, which lets every later predicate
            ' start with AND.
            mstrSQLM_Where = " WHERE " _
               & " J.KAISYA BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        ' NVL turns a missing DELDATE into 0. J rows with no matching A row pass this test, as do
        ' A rows whose DELDATE is 0 or NULL; A rows with a nonzero DELDATE are dropped.
        mstrSQLM_Where = mstrSQLM_Where _
            & " AND NVL(A.DELDATE, 0) = 0 "

        ' Only J rows whose KUBN is 1 or 2 are kept.
        mstrSQLM_Where = mstrSQLM_Where _
            & "  AND J.KUBN  IN ( 1 , 2 ) "

        ' Seeded here so the order builder can append keys directly after it.
        mstrSQLM_Order = " ORDER BY "

        ' Runs before the three builders. The join helpers are gated on mblnTable flags, so
        ' table-check state should be settled before any builder decides whether to add a join.
        Call subTable_Chk_Clear()

        Call subJYTZMJUTZT_Item()

        ' Runs before the order builder. Both consult the same mblnTable flags before calling the
        ' join helpers.
        Call subJYTZMJUTZT_Where()

        Call subJYTZMJUTZT_Order()

        ' The pieces are concatenated with no separator added, so each must carry its own leading
        ' spaces, as the seeded strings do.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item _
                            & mstrSQLM_From & mstrSQLM_Where _
                            & mstrSQLM_Order

        ' The finished SQL text is passed to gobjCommDB.psbログ出力 once it is assembled. The
        ' statement is not executed in this method.
        gobjCommDB.psbログ出力(mstrSQLM)

    End Sub

End Class
