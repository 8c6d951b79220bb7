' Builds the detail query text for one table from the screen's filter and sort settings, and runs
' the steps that produce the detail and total data. subJYTZMJUTZT_Where appends one " AND ..."
' condition to mstrSQLM_Where for each active filter. subJYTZMJUTZT_Order appends sort keys to
' mstrSQLM_Order. Both add the joins they need to mstrSQLM_From through the ＪＯＩＮ routines. The
' mblnTable flags are shared state: each flagged join is appended to the From text only once,
' whichever method asks for it first. subMain_Syori picks the SQL builder and data step for
' gintTABLE and moves the progress bar along.
Imports clsCommDB.mclsCommDB

Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

    '重複してデータを抽出しないための判断(テーブル結合)

#Region "SQL文作成(店舗売上) W"
    ''' <summary>
    ''' Adds the filter conditions. Each one starts with " AND ", so mstrSQLM_Where must already
    ''' hold a first condition or a WHERE body that these can follow.
    ''' </summary>
    Private Sub subJYTZMJUTZT_Where()

        Dim intCnt As Integer
        ' Starts at 1, so element 0 of gPara基本 is never read. The number of each entry picks its
        ' column in the Select Case below.
        For intCnt = 1 To UBound(gPara基本)
            With gPara基本(intCnt)
                ' Entries whose blnWhereFlag is not set add nothing, whatever their From and To
                ' hold.
                If .blnWhereFlag = True Then
                    Select Case intCnt
                        Case 1      '伝票日付　From
                            ' Most numeric cases follow this pattern. From=To=5 gives "AND
                            ' J.S_DATE = 5". From 0 with To of 99999999 or more adds no condition.
                            ' Any other pair gives an inclusive BETWEEN. Equality is tested first,
                            ' so From=To=0 still filters on "= 0".
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  J.S_DATE = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  J.S_DATE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' A VB Case with no statements does nothing and does not fall into the
                        ' next Case, so entry 2 adds no condition here.
                        Case 2      '終了日付
                            '単品履歴の場合のみ有効           '日付で絞込み済

                        Case 3      '店舗
                            ' In free search the prebuilt mstrWhereInTenpo text is placed straight
                            ' after the column name. It must therefore carry its own operator and
                            ' values, and the From/To range is ignored.
                            If mblnTenpoFree = True Then        '店舗のFree検索 True:使用する　False:使用しない
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  J.TENPO  " & mstrWhereInTenpo
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  J.TENPO = " & .lngFrom
                                ElseIf .lngFrom = 0 And .lngTo >= 99999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  J.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 4      '部門分類F-T
                            ' The full-range test comes first, so an unfiltered run adds neither
                            ' join to the From text.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' BUMON must be joined before BUNRI, because the BUNRI join
                                ' condition refers to alias B.
                                If mblnTable(1) = False Then subBUMON_Add()
                                If mblnTable(2) = False Then subBUNRI_Add()
                                If .lngFrom = .lngTo Then
                                    ' C comes from a LEFT JOIN, so rows with no matching group
                                    ' have a null C.GRUP. NVL turns that into 0, so those rows
                                    ' match only ranges that include 0.
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(C.GRUP, 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(C.GRUP, 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 5      '部門大分類 F-T
                            ' Needs only the BUMON join, because B.GRUP is a BUMON column. The
                            ' flag stops a second copy if case 4 has already joined it.
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                If mblnTable(1) = False Then subBUMON_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(B.GRUP , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(B.GRUP , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 6      '部門
                            ' Columns of A are used without NVL, so rows with a null BUMON match
                            ' neither the equality nor the BETWEEN form.
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.BUMON = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 7      '仕入先コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.SIIRE = " & .lngFrom
                            ' The full-range bound differs from column to column. Here To must be
                            ' at least 999999 for the filter to be skipped.
                            ElseIf .lngFrom = 0 And .lngTo >= 999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 8      'メーカー
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.MAKER = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 9      '商品群
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                ' Case 9 and case 14 share mblnTable(3), so the D join reaches the
                                ' From text once even when both filters are active.
                                If mblnTable(3) = False Then subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(D.CLASS , 0 ) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(D.CLASS , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 10     'JANコード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.JAN   = " & .lngFrom
                            ' The bound of 9999999999999 is larger than Integer can hold, so
                            ' lngFrom and lngTo must be Long-sized. Any To value below it with
                            ' From 0 still produces a BETWEEN.
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.JAN   BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 11     '担当者コード
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.TANTO = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  A.TANTO BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 12     '客層コード
                            ' Works the same way as the store free search: mstrWhereInKMF supplies
                            ' the operator and values placed after J.KYAKU.
                            If mblnKMFFree = True Then      '客層のFree検索 True:使用する　False:使用しない
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  J.KYAKU  " & mstrWhereInKMF
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  J.KYAKU = " & .lngFrom
                                ElseIf .lngFrom = 0 And .lngTo >= 9999999999999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  J.KYAKU BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If


                        ' Entry 13 adds nothing. Entry 14 is its own Case and does not share 13's
                        ' body.
                        Case 13     '在庫管理コード
                        Case 14     '襖区分
                            If .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                ' Filters on D.SYUKYU, which comes from the same D join as the
                                ' product group in case 9.
                                If mblnTable(3) = False Then subSYOHN_Add()
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(D.SYUKYU , 0) = " & .lngFrom
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(D.SYUKYU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        ' Entries 15 and 16 add no condition.
                        Case 15     '全店在庫コード
                        Case 16     '在庫区分
                        Case 17     'トランザクションNO
                            If .lngFrom = .lngTo Then
                                ' NVL makes a null TNMTNO compare as 0, so From=To=0 selects rows
                                ' where it is null or zero.
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.TNMTNO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.TNMTNO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 18     '区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.KUBN , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.KUBN , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                            '単品履歴照会 専用
                        Case 19     '担当者-品番
                        ' Entry 19 adds no condition. Entry 20 filters on J.SEQ.
                        Case 20      '伝票SEQ
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.SEQ , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.SEQ , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If


                        Case 21     '特売区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.TOKUBAI , 0) = " & .lngFrom
                            ' For this single-digit field, 0 to 9 counts as the full range and is
                            ' skipped.
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.TOKUBAI , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 22     '板区分
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.ITAK , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.ITAK , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        ' Entries 23 and 24 add no condition. Entry 25 filters on J.DDATE.
                        Case 23     '発注状況コード
                        Case 24     '入荷状況コード
                        Case 25     '直送納品日付
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.DDATE , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99999999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(J.DDATE , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                            '2002.07.16
                        Case 26     '入荷確定区分
                        Case 27     '伝票書出区分
                        Case 28     '出荷状況コード
                        Case 29     '直送区分

                            '2002.06.27
                        Case 30     '季節区分
                            ' mstrWhereInKisetu follows NVL(A.KISETU,0), so in free search a null
                            ' season is tested as 0.
                            If mblnKisetuFree = True Then        '季節のFree検索 True:使用する　False:使用しない
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.KISETU ,0) " & mstrWhereInKisetu
                            Else
                                If .lngFrom = .lngTo Then
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(A.KISETU , 0) = " & .lngFrom
                                ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                                Else
                                    mstrSQLM_Where = mstrSQLM_Where & _
                                                     "  AND  NVL(A.KISETU , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                                End If
                            End If

                        Case 31     '品番
                            ' The text cases compare trimmed strings. " AB" and "AB " both become
                            ' "AB" and produce an equality. Single quotes are doubled before
                            ' quoting, so O'B is written as 'O''B' and the string literal stays
                            ' closed.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.HINBAN , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzzzzzzz" Then
                            Else
                                ' The BETWEEN uses the database's string ordering. NVL turns a
                                ' null HINBAN into a single space, so such rows fall inside only
                                ' ranges that cover a space.
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.HINBAN , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If

                        Case 32     '色番
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.COLONO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.COLONO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                        Case 33     'サイズ番号
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SIZENO , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SIZENO , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If


                        ' Entry 34 adds no condition. Entry 35 filters on A.COLOR.
                        Case 34     '規格
                        Case 35     '色
                            ' Same pattern as 品番, but the skip test here uses a sentinel of ten z
                            ' characters. An empty From with To at or above it adds nothing.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.COLOR  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.COLOR , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If

                        Case 36     'サイズ
                            ' Filters on A.SSIZE the same way, with the same ten-character
                            ' sentinel.
                            If Trim(.strFrom) = Trim(.strTo) Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SSIZE  , ' ') = '" & Replace(Trim(.strFrom), "'", "''") & "'"
                            ElseIf Trim(.strFrom) = "" And Trim(.strTo) >= "zzzzzzzzzz" Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SSIZE , ' ' ) BETWEEN '" & Replace(Trim(.strFrom), "'", "''") & "' AND '" & Replace(Trim(.strTo), "'", "''") & "'"
                            End If

                        ' Entries 37 to 40 add no condition. Only entry 41 filters on A.SENDFLAG.
                        Case 37     '大終戦確定
                        Case 38     '配送日付
                        Case 39     '配送区分
                        Case 40     '店→Ｓ店
                        Case 41     '伝票書出先
                            If .lngFrom = .lngTo Then
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SENDFLAG , 0) = " & .lngFrom
                            ElseIf .lngFrom = 0 And .lngTo >= 99 Then
                            Else
                                mstrSQLM_Where = mstrSQLM_Where & _
                                                 "  AND  NVL(A.SENDFLAG , 0 ) BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If

                    End Select
                End If
            End With
        Next intCnt

    End Sub

#End Region

#Region "SQL文作成(店舗売上) O"
    ''' <summary>
    ''' Builds the ORDER BY body from mintOrder, in the order the entries appear. It joins the same
    ''' tables the filters use, guarded by the same mblnTable flags.
    ''' </summary>
    Private Sub subJYTZMJUTZT_Order()

        Dim intCnt As Integer
        ' Each chosen entry appends its column followed by " , ". Entries with an empty Case
        ' append nothing and do not shift the others.
        For intCnt = 1 To mintOrder_Max
            Select Case mintOrder(intCnt)
                Case 1          '伝票日付
                    mstrSQLM_Order = mstrSQLM_Order & " J.S_DATE , "

                ' Entry 2 appends no sort key.
                Case 2          '終了日付
                Case 3          '店舗
                    mstrSQLM_Order = mstrSQLM_Order & " J.TENPO  , "

                Case 4          '部門分類F-T
                    ' C.GRUP, B.GRUP, D.CLASS and D.SYUKYU need their join in the From text. It is
                    ' added here when no filter has added it.
                    If mblnTable(1) = False Then subBUMON_Add()
                    If mblnTable(2) = False Then subBUNRI_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " C.GRUP   , "

                Case 5          '部門大分類 F-T
                    If mblnTable(1) = False Then subBUMON_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " B.GRUP   , "

                Case 6          '部門
                    mstrSQLM_Order = mstrSQLM_Order & " A.BUMON  , "

                Case 7          '仕入先コード
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIIRE  , "

                Case 8          'メーカー
                    mstrSQLM_Order = mstrSQLM_Order & " A.MAKER  , "

                Case 9          '商品群
                    If mblnTable(3) = False Then subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.CLASS  , "

                Case 10     'JANコード
                    mstrSQLM_Order = mstrSQLM_Order & " A.JAN    , "

                Case 11         '担当者コード
                    mstrSQLM_Order = mstrSQLM_Order & " A.TANTO  , "

                ' Entry 12 appends no sort key, even though the Where step can filter on J.KYAKU.
                Case 12         '客層コード

                Case 13         '在庫管理コード
                Case 14         '襖区分
                    ' D.SYUKYU needs the D join. If case 9 has already added it, the flag stops a
                    ' second copy.
                    If mblnTable(3) = False Then subSYOHN_Add()
                    mstrSQLM_Order = mstrSQLM_Order & " D.SYUKYU , "

                Case 15         '全店在庫コード
                Case 16         '在庫区分
                ' J columns need no join check here, since no join routine is called for them.
                Case 17         'トランザクションNO
                    mstrSQLM_Order = mstrSQLM_Order & " J.TNMTNO , "

                Case 18         '区分
                    mstrSQLM_Order = mstrSQLM_Order & " J.KUBN   , "

                ' Entries 19 and 20 add no key, but J.SEQ is appended at the end anyway.
                Case 19     '担当者-品番順
                Case 20     '伝票SEQ

                Case 21     '特売区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.TOKUBAI   , "

                Case 22     '板区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.ITAK   , "

                Case 23     '発注状況コード
                Case 24     '入荷状況コード
                Case 25     '直送納品日付
                    mstrSQLM_Order = mstrSQLM_Order & " J.DDATE   , "

                Case 26     '入荷確定区分
                Case 27     '伝票書出区分
                Case 28     '出荷状況コード
                Case 29     '直送区分

                    '2002.05.20
                Case 30     '季節区分
                    mstrSQLM_Order = mstrSQLM_Order & " A.KISETU   , "

                Case 31     '品番
                    mstrSQLM_Order = mstrSQLM_Order & " A.HINBAN  , "

                Case 32     '色番
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLONO  , "

                Case 33     'サイズ番号
                    mstrSQLM_Order = mstrSQLM_Order & " A.SIZENO  , "

                Case 34     '規格
                    '2002.09.21
                Case 35     '色
                    mstrSQLM_Order = mstrSQLM_Order & " A.COLOR   , "

                Case 36     'サイズ
                    mstrSQLM_Order = mstrSQLM_Order & " A.SSIZE   , "

                Case 37     '大終戦確定
                Case 38     '配送日付SS
                Case 39     '配送区分
                Case 40     ''店→Ｓ店
                Case 41     '伝票書出先

            End Select
        Next

        ' These keys always come last. They close the trailing comma, and rows that tie on every
        ' chosen key come out in SEQ, GYO, BGYO order. For example, mintOrder {3,6} gives "
        ' J.TENPO  ,  A.BUMON  ,  J.SEQ , J.GYO , J.BGYO ".
        mstrSQLM_Order = mstrSQLM_Order & " J.SEQ , J.GYO , J.BGYO "

    End Sub

#End Region


    ''' <summary>
    ''' Runs the whole fetch. It loads the sort order, builds and fetches the detail data if
    ''' requested, then does the same for totals if requested. The progress bar moves from 1 to 6
    ''' along the way.
    ''' </summary>
    Private Sub subMain_Syori()

        '処理順位を取得
        pbrsyori.Maximum = 6
        pbrsyori.Value = 1
        ' Sort settings are loaded before any SQL builder runs, since the Order step reads
        ' mintOrder and mintOrder_Max.
        subORDER_Get()

        pbrsyori.Value = 2

        ' Lets the form repaint the progress bar before the SQL building and data fetch.
        Application.DoEvents()
        ' The detail step calls one SQL builder for the table code in gintTABLE, then
        ' FncDATA_GetM.
        If gblnGeT明細 = True Then
            '明細

            Select Case gintTABLE
                Case 36   '個別仕入
                    Call subMake_SQL_SITZM()
                Case 34   '売上

                    '2002.07.03
                    If gblnUseJUTZT = True Then
                        ' For code 34 and code 87, gblnUseJUTZT chooses between two builders for
                        ' the same table.
                        Call subMake_SQL_URTZMJUTZT()
                    Else
                        Call subMake_SQL_URTZM()
                    End If

                Case 38      '移動受領
                    Call subMake_SQL_IDOTZ()

                Case 32      '発注ファイル
                    Call subMake_SQL_HACFL()

                Case 33   '発注入力(MS)
                    Call subMake_SQL_HACYU()

                Case 331    '発注入力(SK)
                    Call subMake_SQL_HACYU_SK()

                Case 39      '棚卸調整ファイル
                    Call subMake_SQL_TNATZ()

                Case 71       '在庫調整
                    Call subMake_SQL_TRTZM()

                Case 84      '確定伝票テーブル
                    Call subMake_SQL_KAKUDOUP()
                Case 87
                    '2002.07.03

                    If gblnUseJUTZT = True Then
                        ' Code 87 with gblnUseJUTZT set uses the JYTZMJUTZT builder. The other
                        ' code-87 path uses subMake_SQL_JYTZM.
                        Call subMake_SQL_JYTZMJUTZT()
                    Else
                        Call subMake_SQL_JYTZM()
                    End If

                Case 89       '配送ファイル
                    Call subMake_SQL_HTTZM()
                ' For an unlisted table code, no builder is called. FncDATA_GetM still runs
                ' afterwards.
                Case Else
            End Select
            'パラメータを作成
            Call FncDATA_GetM()
        End If

        ' The bar is set only to 1, 2, 4 and 6. Values 3 and 5 are never set.
        pbrsyori.Value = 4

        '合計データを取得するか判別

        If gblnGet合計 = True Then

            ' Only codes 36, 34 and 71 have a totals builder. For other codes, totals are skipped
            ' even when gblnGet合計 is set.
            Select Case gintTABLE
                Case 36   '個別仕入
                    'SQL文の作成
                    Call subMake_SQL_SITZT()
                    'パラメータを作成
                    Call FncDATA_GetT()


                Case 34   '売上
                    'SQL文の作成
                    Call subMake_SQL_URTZT()
                    'パラメータを作成
                    Call FncDATA_GetT()

                Case 71       '在庫調整
                    'SQL文の作成
                    Call subMake_SQL_TRTZT()
                    'パラメータを作成
                    Call FncDATA_GetT()

                Case Else
            End Select


        End If
        pbrsyori.Value = 6

    End Sub


#Region " ＪＯＩＮの管理ルーチン "
    ''' <summary>
    ''' The LEFT JOIN keeps rows of A whose company and department have no BUMON row. B columns are
    ''' then null, which is why the filters wrap B.GRUP in NVL.
    ''' </summary>
    Private Sub subBUMON_Add()
        '部門マスタ
        mstrSQLM_From = mstrSQLM_From & " LEFT JOIN BUMON B ON ( A.KAISYA = B.KAISYA AND A.BUMON = B.CD ) "
        ' Marks BUMON as joined, so later calls from Where or Order skip this routine.
        mblnTable(1) = True
    End Sub

    '-----------------------------------------------------
    Private Sub subBUNRI_Add()
        '部門分類マスタ
        mstrSQLM_From = mstrSQLM_From & " LEFT JOIN BUNRI C ON ( B.KAISYA = C.KAISYA AND  B.GRUP  = C.CD ) "
        ' The join condition uses B.KAISYA and B.GRUP, so this must run after subBUMON_Add. Every
        ' caller shown here checks mblnTable(1) first.
        mblnTable(2) = True
    End Sub

    '-----------------------------------------------------
    Private Sub subSYOHN_H_Add()
        ' The LEFT JOIN keeps order rows that have no SYOHN_H match. Their H columns are then
        ' null. H, not B: the group filters join BUMON as B.
        mstrSQLM_From = mstrSQLM_From & "  LEFT JOIN SYOHN_H H "
        ' Each piece starts with spaces, so the ON clause stays separated from the text around it.
        ' The match is on company, store and JAN code.
        mstrSQLM_From = mstrSQLM_From & "    ON ( "
        mstrSQLM_From = mstrSQLM_From & "      H.KAISYA = A.KAISYA "
        mstrSQLM_From = mstrSQLM_From & "      AND H.TENPO = A.TENPO "
        mstrSQLM_From = mstrSQLM_From & "      AND H.CD = A.JAN "
        ' Unlike the other two routines, this one sets no mblnTable entry, so the once-only guard
        ' does not cover this join.
        mstrSQLM_From = mstrSQLM_From & "    ) "
    End Sub


#End Region

End Class
