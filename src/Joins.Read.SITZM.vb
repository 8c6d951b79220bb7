' Builds and runs the Oracle queries that read SITZM rows for this form. subMake_SQL_SITZM
' assembles mstrSQLM from five shared string parts (head, item, from, where and order) and then
' joins them. The join helpers append to the from and where parts, and subSITZM_Item adds one
' column for each flagged entry in gPara取得M. FncDATA_GetM runs mstrSQLM into mdtbDataM, and
' FncDATA_GetT runs mstrSQLT into mdtbDataT, both on the shared gcmdMate and gcnnMate. Both return
' -1 and set gblnCancel on failure, so callers must check the result before using either table.
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form


    '''<summary>
    '''商品マスタ追加
    ''' </summary>
    Private Sub subSYOHN_Add()

        ' An ANSI LEFT JOIN keeps rows of A that have no product in SYOHN, with the D columns left
        ' null. A match needs the same company and store, and A.JAN equal to D.CD.
        mstrSQLM_From = mstrSQLM_From & " LEFT JOIN SYOHN D ON ( " & _
        "  A.KAISYA = D.KAISYA " & _
        "  AND  A.TENPO = D.TENPO " & _
        "  AND  A.JAN = D.CD" & _
        " ) "

        ' Marks slot 3 of the table flags as joined. subTable_Chk_Clear sets it back to False at
        ' the start of each SQL build.
        mblnTable(3) = True

    End Sub
    '''<summary>
    '''テーブルチェック用クリア
    ''' </summary>
    Private Sub subTable_Chk_Clear()

        Dim i As Integer

        ' Only indices 1 through C_商品 are reset, so index 0 keeps whatever value it had.
        For i = 1 To C_商品
            mblnTable(i) = False
        Next

    End Sub
    '''<summary>
    '''オーダー情報取得
    ''' </summary>
    Private Sub subORDER_Get()

        Dim i As Integer

        ' The loop starts at 1, so element 0 of gPara基本 is never read. It builds a reverse map
        ' from sort position to parameter index: if entries 2 and 5 have intOrderBy 1 and 2, the
        ' result is mintOrder(1)=2, mintOrder(2)=5 and mintOrder_Max=2.
        For i = 1 To UBound(gPara基本)
            If gPara基本(i).intOrderBy <> 0 Then
                ' When two entries share a sort position, the later index overwrites the earlier
                ' one. Neither mintOrder nor mintOrder_Max is reset here, so values from an
                ' earlier call stay unless the caller clears them.
                mintOrder(gPara基本(i).intOrderBy) = i
                If gPara基本(i).intOrderBy > mintOrder_Max Then
                    mintOrder_Max = gPara基本(i).intOrderBy
                End If
            End If
        Next

    End Sub
    '''<summary>
    '''店舗情報追加(Z)
    ''' </summary>
    Private Sub subTENPO_Table_ADD_Z()

        ' Z系の場合:Z
        ' H系の場合:Y
        mstrSQLM_From = mstrSQLM_From & " , TENPO Z "
        ' The Oracle (+) marks make this an outer join, so SITZM rows whose company and store have
        ' no TENPO row still appear, with the Z columns null.
        mstrSQLM_Where = mstrSQLM_Where & " AND A.KAISYA = Z.KAISYA(+)"
        mstrSQLM_Where = mstrSQLM_Where & " AND A.TENPO  = Z.CD(+)"

    End Sub
    '''<summary>
    '''店舗情報追加(Y)
    ''' </summary>
    Private Sub subTENPO_Table_ADD_Y()

        ' Z系の場合:Z
        ' H系の場合:Y
        mstrSQLM_From = mstrSQLM_From & " , TENPO Y "
        mstrSQLM_Where = mstrSQLM_Where & " AND A.KAISYA = Y.KAISYA(+)"
        ' Unlike the Z variant, this matches the store on A.ATEN instead of A.TENPO.
        mstrSQLM_Where = mstrSQLM_Where & " AND A.ATEN   = Y.CD(+)"

    End Sub
    '''<summary>
    '''店舗情報追加(ZT)
    ''' </summary>
    Private Sub subTENPO_Table_ADD_ZT()

        ' Z系の場合:Z
        ' H系の場合:Y
        mstrSQLT_From = mstrSQLT_From & " , TENPO Z "
        ' This is the same join as subTENPO_Table_ADD_Z but appended to the T query strings, so it
        ' changes mstrSQLT rather than mstrSQLM.
        mstrSQLT_Where = mstrSQLT_Where & " AND A.KAISYA = Z.KAISYA(+)"
        mstrSQLT_Where = mstrSQLT_Where & " AND A.TENPO  = Z.CD(+)"

    End Sub
    '''<summary>
    '''データ取得処理M
    ''' </summary>
    Private Function FncDATA_GetM() As Integer

        Dim rdDataM As Oracle.DataAccess.Client.OracleDataReader = Nothing

        Try
            ' The SQL is logged before it runs; FncDATA_GetT does not log its SQL on success.
            gobjCommDB.psbログ出力(mstrSQLM)
            'コマンド設定
            With gcmdMate
                ' gcmdMate is shared, so its CommandText and Connection are overwritten on every
                ' call.
                .CommandText = mstrSQLM
                .Connection = gcnnMate
            End With
            'データ取得
            rdDataM = gcmdMate.ExecuteReader
            ' mdtbDataM is not cleared here, so the loaded rows are added to or merged with any
            ' rows already present, and the returned count includes those rows. PreserveChanges
            ' keeps the current values of rows matched by primary key.
            mdtbDataM.Load(rdDataM, LoadOption.PreserveChanges)
            FncDATA_GetM = mdtbDataM.Rows.Count
        Catch exp As Exception
            '例外エラー
            gobjCommDB.psbログ出力ERR("," & gstrPGMID, mstrSQLM, Nothing)
            gblnCancel = True
            ' Returning -1 separates a failure from an empty result of 0, and gblnCancel is also
            ' set so later steps can stop.
            FncDATA_GetM = -1
            ' The reader is still Nothing if the failure happened before ExecuteReader returned,
            ' which is why it is checked first.
            If rdDataM IsNot Nothing Then rdDataM.Close()
            Exit Function
        End Try

        ' This line is reached only on success. The reader is closed here and in the Catch block
        ' rather than in a Finally block, so each exit path closes it on its own.
        rdDataM.Close()

    End Function

    ''' <summary>
    ''' Runs mstrSQLT into mdtbDataT and returns its row count. On error it logs, sets gblnCancel
    ''' and returns -1.
    ''' </summary>
    Private Function FncDATA_GetT() As Integer

        Dim rdDataT As Oracle.DataAccess.Client.OracleDataReader = Nothing

        Try

            'コマンド設定
            With gcmdMate
                .CommandText = mstrSQLT
                .Connection = gcnnMate
            End With
            'データ取得
            rdDataT = gcmdMate.ExecuteReader
            ' Clearing first makes the returned count reflect only this query, unlike
            ' FncDATA_GetM.
            mdtbDataT.Clear()
            mdtbDataT.Load(rdDataT, LoadOption.PreserveChanges)
            FncDATA_GetT = mdtbDataT.Rows.Count
        Catch exp As Exception
            '例外エラー
            gobjCommDB.psbログ出力ERR("," & gstrPGMID, mstrSQLT, Nothing)
            gblnCancel = True
            FncDATA_GetT = -1
            If rdDataT IsNot Nothing Then rdDataT.Close()
            Exit Function
        End Try

        rdDataT.Close()

    End Function

    ''' <summary>
    ''' Builds mstrSQLM for reading SITZM, and must run before FncDATA_GetM, which executes that
    ''' string.
    ''' </summary>
    Private Sub subMake_SQL_SITZM()
        ' Each of the five parts is reassigned below, so text left from an earlier build is
        ' discarded before the helpers append to it.
        mstrSQLM = ""

        ' Company is always the first column, which is why each column added by subSITZM_Item
        ' starts with a comma.
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  SITZM A "
        If mblnKAISYA_FT = False Then
            ' Without the company-range flag, only the configured company is read. NVL makes a
            ' null company match as 0.
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If

        If gblnSIIRE_ERR = False Then
            ' Normally only rows with DELDATE 0 are read; when gblnSIIRE_ERR is set, rows with
            ' DELDATE 99999999 are included as well.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.DELDATE = 0 "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND ( A.DELDATE = 0 OR A.DELDATE = 99999999 )"
        End If

        ' The keyword is left bare here; the sort columns come from subSITZM_Order, which is
        ' called later.
        mstrSQLM_Order = " ORDER BY "

        '店舗横断フラグが「Z」の場合
        If gblnInBRILALIO Then
            ' Z系の場合:Z
            ' H系の場合:Y
            subTENPO_Table_ADD_Z()

        End If

        'テーブルチェッククリア（SQL作成用）
        subTable_Chk_Clear()

        '播種タイプによる条件付け
        If gintBaraType = 0 Then
            ' gintBaraType 0 keeps MKUBN 0 and 1, and any other value keeps 0 and 2, so MKUBN 0 is
            ' included either way.
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 1 ) "
        Else
            mstrSQLM_Where = mstrSQLM_Where & " AND A.MKUBN IN ( 0 , 2 ) "
        End If

        '抽出項目をSELECT句に追加
        subSITZM_Item()

        '抽出条件追加（基本項目・カレンダー条件含む）
        subSITZM_Where()
        ' The order part is filled in last, after the columns and conditions are in place.
        subSITZM_Order()
        ' The parts are joined in SQL clause order. Each part carries its own leading space, so no
        ' separators are needed between them.
        mstrSQLM = mstrSQLM_Head & mstrSQLM_Item & mstrSQLM_From & mstrSQLM_Where & mstrSQLM_Order


    End Sub
    ''' <summary>
    ''' Appends one column to mstrSQLM_Item for each gPara取得M entry whose blnGetFlag is True.
    ''' </summary>
    Private Sub subSITZM_Item()

        Dim i As Integer

        '抽出項目をセット
        For i = 1 To UBound(gPara取得M)

            ' Columns appear in the SELECT in index order of gPara取得M, not in sort order. Each one
            ' is wrapped in NVL or COALESCE with 0 or a blank, so the DataTable never receives
            ' nulls for them.
            If gPara取得M(i).blnGetFlag = True Then

                Select Case i
                    ' Index 1 adds no column even when it is flagged.
                    Case 1 ' ＨＤ区分
                    Case 2 ' 作成日
                        ' For example, if only entries 2 and 4 are flagged, the item part becomes
                        ' the S_DATE column followed by the KUBN column, both placed after the
                        ' company column.
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.S_DATE    ,0 )  AS  S_DATE "
                    Case 3 ' 店舗コード
                        If gblnInBRILALIO = False Then
                            mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TENPO     ,0 )  AS  TENPO  "
                        Else
                            ' Z.SCD exists only when subTENPO_Table_ADD_Z has added TENPO Z to
                            ' FROM, which subMake_SQL_SITZM does under the same flag.
                            mstrSQLM_Item = mstrSQLM_Item & " ,NVL(Z.SCD       ,0 )  AS  TENPO  "
                        End If
                    Case 4 ' 処理区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KUBN      ,0 )  AS  KUBN   "
                    Case 5 ' 売上区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MKUBN     ,0 )  AS  MKUBN  "
                    Case 6 ' 仕入区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIIRE     ,0 )  AS  SIIRE  "
                    Case 7 ' 月間通番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SEQ       ,0 )  AS  SEQ    "
                    Case 8 ' データ年月日
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DDATE     ,0 )  AS  DDATE  "
                    Case 9 ' 伝票区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DENP      ,0 )  AS  DENP   "
                    Case 10 ' 行区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.GYO       ,0 )  AS  GYO    "
                    Case 11 ' 物件元区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BGYO      ,0 )  AS  BGYO   "
                    Case 12 ' 担当者コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TANTO     ,0 )  AS  TANTO  "
                    Case 13 ' メーカーコード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MAKER     ,0 )  AS  MAKER  "
                    Case 14 ' 部門コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.BUMON     ,0 )  AS  BUMON  "
                    Case 15 ' ＪＡＮコード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.JAN       ,0 )  AS  JAN    "
                    Case 16 ' 特売コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TOKUBAI   ,0 )  AS  TOKUBAI"
                    Case 17 ' 波動コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HAHOU     ,0 )  AS  HAHOU  "
                    Case 18 ' 分類コード
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ITAK      ,0 )  AS  ITAK   "
                    Case 19 ' 課税区分
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TAXKUBN   ,0 )  AS  TAXKUBN"
                    Case 20 ' 個数
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSU      ,0 )  AS  KOSU   "
                    Case 21 ' 売上金額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKIN      ,0 )  AS  DKIN   "
                    Case 22 ' 消費税相当額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINS     ,0 )  AS  DKINS  "
                    Case 23 ' 売上原価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKINN     ,0 )  AS  DKINN  "
                    Case 24 ' 返品金額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKIN      ,0 )  AS  UKIN   "
                    Case 25 ' 返品金額消費税相当額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINS     ,0 )  AS  UKINS  "
                    Case 26 ' 返品金額原価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKINN     ,0 )  AS  UKINN  "
                    Case 27 ' 当日入力分個数
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEI      ,0 )  AS  DKEI   "
                    Case 28 ' 当日入力分消費税相当額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIS     ,0 )  AS  DKEIS  "
                    Case 29 ' 当日入力分原価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DKEIN     ,0 )  AS  DKEIN  "
                    Case 30 ' 前回入力分返品個数
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEI      ,0 )  AS  UKEI   "
                    Case 31 ' 前回入力分返品消費税相当額
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIS     ,0 )  AS  UKEIS  "
                    Case 32 ' 前回入力分返品原価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.UKEIN     ,0 )  AS  UKEIN  "
                    Case 33 ' 更新通番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.ZKOSIN    ,0 )  AS  ZKOSIN "
                    Case 34 ' セット日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SETDATE   ,0 )  AS  SETDATE"
                    Case 35 ' 変更日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HENDATE   ,0 )  AS  HENDATE"
                    Case 36 ' 削除日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.DELDATE   ,0 )  AS  DELDATE"
                    Case 37 ' 個数再計算日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSDATE   ,0 )  AS  KOSDATE"
                    Case 38 ' 個数再計算時刻
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KOSTIME   ,0 )  AS  KOSTIME"
                    Case 39 ' 呼出番号
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TNMTNO    ,0 )  AS  TNMTNO "
                    Case 40 ' ＰＧＭＩＤ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PGMID   , ' ')  AS  PGMID "
                    Case 41 ' 品番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN  , ' ')  AS  HINBAN "
                    Case 42 ' カラー
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLONO    ,0 )  AS  COLONO "
                    Case 43 ' サイズ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZENO    ,0 )  AS  SIZENO "
                    Case 44 ' シーズン
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KISETU    ,0 )  AS  KISETU "
                    Case 45 ' 当日入力金額 計 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KKEI      ,0 )  AS  KKEI   "
                    Case 46 ' 当日入力金額 計 消費税
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KKEIS     ,0 )  AS  KKEIS  "
                    Case 47 ' 当日入力金額 計 原価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.KKEIN     ,0 )  AS  KKEIN  "
                    Case 48 ' 前回入力金額 計 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.PKEIN     ,0 )  AS  PKEIN  "
                    Case 49 ' 入力 日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.NDATE     ,0 )  AS  NDATE  "
                    Case 50 ' 変更 日付
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HSDATE    ,0 )  AS  HSDATE "
                    Case 51 ' 変更 伝票区分 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HDENP     ,0 )  AS  HDENP  "
                    Case 52 ' 変更 行区分 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HGYO      ,0 )  AS  HGYO   "
                    Case 53 ' マスタ行区分 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MGYO      ,0 )  AS  MGYO   "
                    Case 54 ' 調合機能      
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CYOUAI    ,0 )  AS  CYOUAI "
                    Case 55 ' ｶﾗｰ名称
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR    ,' ' ) AS COLOR "
                    Case 56 ' 国際ｻｲｽﾞ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SSIZE    ,' ' ) AS SSIZE "
                    Case 57 ' ｻｲｽﾞﾊﾟﾀｰﾝ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SIZEPAT  ,0   ) AS SIZEPAT "
                    Case 58 ' 表示位置
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.MPOS     ,0   ) AS MPOS  "

                    ' Indices 59 to 70 and 86 to 94 have no case and add nothing, as does any
                    ' index above 98.
                    Case 71 ' ワーク出荷原価 
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.WDKIN    ,0   ) AS WDKIN   "
                    Case 72 ' 送信フラグ
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SENDFLAG ,0   ) AS SENDFLAG "
                    Case 73 ' クラス
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.CLASS    ,0   ) AS CLASS "
                    Case 74 ' シークレット品番
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.HINBAN_N ,0   ) AS HINBAN_N "
                    Case 75 ' シークレットカラー
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.COLOR_N  ,0   ) AS COLOR_N "
                    Case 76 ' 定価
                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.TEIKA    ,0   ) AS TEIKA "
                    Case 77

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKIN    ,0   ) AS SDKIN "

                    Case 78

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKINS    ,0   ) AS SDKINS "

                    Case 79

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKINN    ,0   ) AS SDKINN "

                    Case 80

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKEI    ,0   ) AS SDKEI "

                    Case 81

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKEIS    ,0   ) AS SDKEIS "

                    Case 82

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SDKEIN    ,0   ) AS SDKEIN "

                    Case 83

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKKEI    ,0   ) AS SKKEI "

                    Case 84

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKKEIS    ,0   ) AS SKKEIS "

                    Case 85

                        mstrSQLM_Item = mstrSQLM_Item & " ,NVL(A.SKKEIN    ,0   ) AS SKKEIN "

                    Case 95 ' ３枚課税区分
                        ' COALESCE with two arguments gives the same result as the NVL used in the
                        ' cases above.
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO, 0) AS TAXNO "

                    Case 96 ' ３枚課税区分明細
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE, 0) AS TAXRATE "

                    Case 97 ' ３枚課税区分・税率
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXNO_D, 0) AS TAXNO_D "

                    Case 98 ' ３枚課税区分・税率明細
                        mstrSQLM_Item = mstrSQLM_Item & " ,COALESCE(A.TAXRATE_D, 0) AS TAXRATE_D "

                End Select

            End If

        Next

    End Sub


End Class
