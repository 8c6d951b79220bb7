' Runs an extraction as a small progress form. On load it starts the common services, opens or
' reuses the shared Oracle connection, records the database date and time, and copies the XML
' initial settings into globals. When shown, it builds IN-list filter strings, runs subMain_Syori,
' and publishes the master table and a possibly sorted copy of the detail table to global output
' tables, then closes itself. Closing ends the common services and closes the connection only when
' this form opened it. Helper routines reset parameters, build IN clauses, add result columns and
' assemble a SELECT over HACFL from separate string pieces.
Imports clsCommDB.mclsCommDB
Imports Oracle.DataAccess.Client
Partial Public Class mFrmモニター明細
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

    '----------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------
#End Region


#Region "汎用条件設定"

#End Region


    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbrsyori = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(76, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(111, 32)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "中　止"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 32)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "処理中です。しばらくお待ちください。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbrsyori
        '
        Me.pbrsyori.Location = New System.Drawing.Point(21, 62)
        Me.pbrsyori.Name = "pbrsyori"
        Me.pbrsyori.Size = New System.Drawing.Size(224, 24)
        Me.pbrsyori.TabIndex = 9
        '
        'mFrmモニター明細
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 161)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbrsyori)
        Me.Name = "mFrmモニター明細"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "抽出処理"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The application path must be set on gobjCommDB before pfc共通開始 runs. Any startup failure sets
    ''' mbln強制終了 and exits early; the Shown handler then closes the form, and FormClosed reports the
    ''' failure as a cancel.
    ''' </summary>
    Private Sub mFrmモニター明細_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "抽出処理 Ver(" & ProductVersion & ")"
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        If gobjCommDB.pfc共通開始(True) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            mbln強制終了 = True
            Exit Sub
        End If

        ' A closed global connection is replaced by a new one that is shared back through
        ' gcnnMate, and mblnDBOpen marks that this form owns it. An already open connection is
        ' handed to gobjCommDB and is left open when the form closes.
        If gcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                mbln強制終了 = True
                Exit Sub
            Else
                gcnnMate = gobjCommDB.mcnnMate
                mblnDBOpen = True
            End If
        Else
            gobjCommDB.mcnnMate = gcnnMate
            mblnDBOpen = False
        End If

        ' The start date and time come from the database through pfcGetSysdate, so they are read
        ' only after the connection is ready.
        Call gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索

    End Sub

    ''' <summary>
    ''' Filter strings are built first, even when startup has failed, because SubWhereIn_TBSMK_Set
    ''' reads only the free-selection state.
    ''' </summary>
    Private Sub mFrmモニター明細_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim dtvData As DataView
        Dim drvWk As DataRowView

        Call SubWhereIn_TBSMK_Set()


        ' gblnFrmDisp decides whether the form shows, so the extraction can run without a visible
        ' window.
        Visible = gblnFrmDisp

        If mbln強制終了 = True Then
            Me.Close()
        Else

            gblnCancel = False
            mdtbDataM = New DataTable
            mdtbDataT = New DataTable
            ' The previous global output tables are disposed and replaced, so callers never see
            ' rows from an earlier run.
            gdtbOutTableM.Dispose()
            gdtbOutTableT.Dispose()
            gdtbOutTableM = New DataTable
            gdtbOutTableT = New DataTable

            Call subMain_Syori()

            gintRowCoM = mdtbDataM.Rows.Count
            ' gdtbOutTableM is the same table object as mdtbDataM, not a copy.
            gdtbOutTableM = mdtbDataM
            gintRowCoT = mdtbDataT.Rows.Count
            ' Clone copies only the schema. Rows are then imported through the view, so the output
            ' follows mstrSORT when gblnSort is True and the default view order otherwise.
            gdtbOutTableT = mdtbDataT.Clone

            dtvData = mdtbDataT.DefaultView
            If gblnSort = True Then
                dtvData.Sort = mstrSORT
            End If

            For Each drvWk In dtvData
                gdtbOutTableT.ImportRow(drvWk.Row)
            Next

            mdtbDataM.Dispose()
            mdtbDataT.Dispose()

        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' After a forced termination, the common end routine and the connection close are skipped, and
    ''' gblnCancel tells the caller that nothing valid was produced.
    ''' </summary>
    Private Sub mFrmモニター明細_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If mbln強制終了 = True Then
            gblnCancel = True
            Exit Sub
        End If

        Call gobjCommDB.psb共通終了()

        ' Only a connection opened in Load is closed here. A connection that was passed in stays
        ' open for its owner.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
    End Sub

    ''' <summary>
    ''' The cancel is logged and flagged before closing. FormClosed then runs the normal shutdown,
    ''' because mbln強制終了 is not set by this path.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        MsgBox("処理中断が宣言されました.")
        Call gobjCommDB.psbログ出力("ユーザーキャンセルされました。")
        gblnCancel = True
        Me.Close()
    End Sub


#Region "★Main"
    ''' <summary>
    ''' Resets every global extraction flag and parameter array to its default. gblnSort defaults to
    ''' True, so results are sorted unless a caller clears it. The loops start at index 1, so
    ''' element 0 of each array is left as it is.
    ''' </summary>
    Sub subPara_new()
        gblnSort = True
        gblnTNAERR = False
        gblnSIENDDATE = False
        gblnSIIRE_ERR = False
        gblnIDO_ERR = False
        gblnHACYU_ERR = False
        gblnSITZT_ERR = False
        gblnURTZT_ERR = False
        gblnURTZM_ERR = False
        gblnTRTZT_ERR = False
        gblnTRTZM_ERR = False
        gblnTNATZ_ERR = False
        gblnTANATZ_ALL = False
        gintKUBN_Type = 0
        gblnKUBN_1 = False
        gblnKUBN_2 = False
        gblnKUBN_3 = False
        gblnUrtzm_9394 = False

        For i As Integer = 1 To UBound(gPara基本)
            gPara基本(i).blnWhereFlag = False
            gPara基本(i).lngFrom = 0
            gPara基本(i).lngTo = 0
            gPara基本(i).strFrom = ""
            gPara基本(i).strTo = ""
        Next

        For i As Integer = 1 To UBound(gPara取得M)
            gPara取得M(i).blnGetFlag = False
        Next

        For i As Integer = 1 To UBound(gPara取得T)
            gPara取得T(i).blnGetFlag = False
        Next

        For i As Integer = 1 To UBound(mintOrder)
            mintOrder(i) = 0
        Next

        ' A value of -1 means no sort-order entries have been chosen yet.
        mintOrder_Max = -1


        Call SubFree_new()

    End Sub

    ''' <summary>
    ''' Each free-selection list is emptied with ReDim(-1), which gives a zero-length array. Its
    ''' count is set to 0 and its flag to False, so SubWhereIn_TBSMK_Set emits no clause for it.
    ''' </summary>
    Sub SubFree_new()
        mblnTenpoFree = False
        ReDim mudtTENPO_SET(-1)
        mintTENPO_Free_MAX = 0
        mblnBumonFree = False
        ReDim mudtBUMON_SET(-1)
        mintBUMON_Free_MAX = 0

        mblnSiireFree = False
        ReDim mudtSIIRE_SET(-1)
        mintSIIRE_Free_MAX = 0

        mblnMakerFree = False
        ReDim mudtMAKER_SET(-1)
        mintMAKER_Free_MAX = 0

        mblnKisetuFree = False
        ReDim mudtKISETU_SET(-1)
        mintKISETU_Free_MAX = 0

        mblnKMFFree = False
        ReDim mudtKMF_SET(-1)
        mintKMF_Free_MAX = 0

    End Sub

    ''' <summary>
    ''' For each category whose free flag is set, builds a string of the form " IN ( first ,v1,v2 )
    ''' ". The fixed first value keeps the list from ever being empty and lets each item be prefixed
    ''' with a comma. For example, stores {3, 12} with a count of 2 give " IN ( 99999 ,3,12 ) ".
    ''' Categories whose flag is False keep an empty string.
    ''' </summary>
    Private Sub SubWhereIn_TBSMK_Set()
        Dim i As Integer

        mstrWhereInTenpo = ""
        mstrWhereInBumon = ""
        mstrWhereInSiire = ""
        mstrWhereInMaker = ""
        mstrWhereInKisetu = ""

        If mblnTenpoFree = True Then

            mstrWhereInTenpo = " IN ( 99999 "
            ' The loop reads indices 0 through count-1, so the count must not exceed the array
            ' length. A "####0" format writes the number without separators and writes zero as
            ' "0".
            For i = 0 To mintTENPO_Free_MAX - 1
                mstrWhereInTenpo = mstrWhereInTenpo & "," & Format(mudtTENPO_SET(i), "####0")
            Next i
            mstrWhereInTenpo = mstrWhereInTenpo & " ) "
        End If

        If mblnBumonFree = True Then

            mstrWhereInBumon = " IN ( 9999 "
            For i = 0 To mintBUMON_Free_MAX - 1
                mstrWhereInBumon = mstrWhereInBumon & "," & Format(mudtBUMON_SET(i), "####0")
            Next i
            mstrWhereInBumon = mstrWhereInBumon & " ) "
        End If


        If mblnSiireFree = True Then

            mstrWhereInSiire = " IN ( 999999 "
            For i = 0 To mintSIIRE_Free_MAX - 1
                mstrWhereInSiire = mstrWhereInSiire & "," & Format(mudtSIIRE_SET(i), "######0")
            Next i
            mstrWhereInSiire = mstrWhereInSiire & " ) "
        End If


        If mblnMakerFree = True Then

            mstrWhereInMaker = " IN ( 999999999 "
            For i = 0 To mintMAKER_Free_MAX - 1
                mstrWhereInMaker = mstrWhereInMaker & "," & Format(mudtMAKER_SET(i), "########0")
            Next i
            mstrWhereInMaker = mstrWhereInMaker & " ) "
        End If

        If mblnKisetuFree = True Then

            mstrWhereInKisetu = " IN ( 9999 "
            For i = 0 To mintKISETU_Free_MAX - 1
                mstrWhereInKisetu = mstrWhereInKisetu & "," & Format(mudtKISETU_SET(i), "#0")
            Next i
            mstrWhereInKisetu = mstrWhereInKisetu & " ) "
        End If
        ' The KMF string is cleared here, next to its own block, rather than with the other
        ' strings above. The result is the same.
        mstrWhereInKMF = ""
        If mblnKMFFree = True Then

            mstrWhereInKMF = " IN ( 9999999999999 "
            For i = 0 To mintKMF_Free_MAX - 1
                mstrWhereInKMF = mstrWhereInKMF & "," & Format(mudtKMF_SET(i), "####0")
            Next i
            mstrWhereInKMF = mstrWhereInKMF & " ) "
        End If

    End Sub

    ''' <summary>
    ''' For each of flags 1 to 50 that is set, adds one Int64 column named by mstr取得, with a default
    ''' of 0. The inner loop exits after its first pass, so at most one column is added per flag,
    ''' and none when C_商品 is below 1.
    ''' </summary>
    Private Sub subDtb_Item()
        Dim strWk As String
        Dim intI As Integer
        Dim intL As Integer

        For intI = 1 To 50
            If gPara取得M(intI).blnGetFlag = True Then
                For intL = 1 To C_商品
                    strWk = mstr取得(intI)
                    mdtbDataM.Columns.Add(strWk, Type.GetType("System.Int64"))
                    mdtbDataM.Columns(strWk).DefaultValue = 0
                    Exit For
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' The query is built from separate member strings that the helper calls fill in, and it is
    ''' joined only after all of them have run. The company filter uses the single configured
    ''' company unless mblnKAISYA_FT is set; in that case it uses a BETWEEN range, such as company
    ''' codes 1 to 5.
    ''' </summary>
    Private Sub subMake_SQL_HACFL()
        mstrSQLM = ""
        mstrSQLM_Head = " SELECT NVL(A.KAISYA,0) AS KAISYA "
        mstrSQLM_Item = ""
        mstrSQLM_From = " FROM  HACFL A "
        If mblnKAISYA_FT = False Then
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) = " & gintIni会社
        Else
            mstrSQLM_Where = " WHERE  NVL(A.KAISYA, 0 ) BETWEEN " & mintKAISYA_F & " AND " & mintKAISYA_T
        End If
        mstrSQLM_Order = " ORDER BY "

        Call subTable_Chk_Clear()
        Call subHACFL_Item()
        Call subHACFL_Where()
        Call subHACFL_Order()


        mstrSQLM = mstrSQLM_Head & _
                   mstrSQLM_Item & _
                   mstrSQLM_From & _
                   mstrSQLM_Where & _
                   mstrSQLM_Order
    End Sub

    ''' <summary>
    ''' Scans flags 1 to 60, but only indices 2 through 33 add a column. KAISYA is already in the
    ''' head, which is why each item starts with a comma. NVL turns a null number into 0 and null
    ''' text into a space. Columns appear in index order, whatever order the flags were set in; for
    ''' example, flags 7 and 2 give TENPO and then JAN.
    ''' </summary>
    Private Sub subHACFL_Item()
        Dim i As Integer


        For i = 1 To 60
            If gPara取得M(i).blnGetFlag = True Then
                Select Case i
                    Case 2
                        mstrSQLM_Item &= " ,NVL(A.TENPO   ,0   ) AS TENPO   "
                    Case 3
                        mstrSQLM_Item &= " ,NVL(A.SEQ     ,0   ) AS SEQ     "
                    Case 4
                        mstrSQLM_Item &= " ,NVL(A.SDATE   ,0   ) AS SDATE   "
                    Case 5
                        mstrSQLM_Item &= " ,NVL(A.NDATE   ,0   ) AS NDATE   "
                    Case 6
                        mstrSQLM_Item &= " ,NVL(A.HDATE   ,0   ) AS HDATE   "
                    Case 7
                        mstrSQLM_Item &= " ,NVL(A.JAN     ,0   ) AS JAN     "
                    Case 8
                        mstrSQLM_Item &= " ,NVL(A.JANNM   ,' ' ) AS JANNM   "
                    Case 9
                        mstrSQLM_Item &= " ,NVL(A.BUNRI   ,0   ) AS BUNRI   "
                    Case 10
                        mstrSQLM_Item &= " ,NVL(A.BUMON   ,0   ) AS BUMON   "
                    Case 11
                        mstrSQLM_Item &= " ,NVL(A.SIIRE   ,0   ) AS SIIRE   "
                    Case 12
                        mstrSQLM_Item &= " ,NVL(A.SIIRENM ,' ' ) AS SIIRENM "
                    Case 13
                        mstrSQLM_Item &= " ,NVL(A.TANTO   ,0   ) AS TANTO   "
                    Case 14
                        mstrSQLM_Item &= " ,NVL(A.KUBN    ,0   ) AS KUBN    "
                    Case 15
                        mstrSQLM_Item &= " ,NVL(A.HAHOU   ,0   ) AS HAHOU   "
                    Case 16
                        mstrSQLM_Item &= " ,NVL(A.IKUBN   ,0   ) AS IKUBN   "
                    Case 17
                        mstrSQLM_Item &= " ,NVL(A.TAXKUBN ,0   ) AS TAXKUBN "
                    Case 18
                        mstrSQLM_Item &= " ,NVL(A.ERFLAG  ,0   ) AS ERFLAG  "
                    Case 19
                        mstrSQLM_Item &= " ,NVL(A.UKIN    ,0   ) AS UKIN    "
                    Case 20
                        mstrSQLM_Item &= " ,NVL(A.UKINS   ,0   ) AS UKINS   "
                    Case 21
                        mstrSQLM_Item &= " ,NVL(A.DKIN    ,0   ) AS DKIN    "
                    Case 22
                        mstrSQLM_Item &= " ,NVL(A.DKINS   ,0   ) AS DKINS   "
                    Case 23
                        mstrSQLM_Item &= " ,NVL(A.KOSU    ,0   ) AS KOSU    "
                    Case 24
                        mstrSQLM_Item &= " ,NVL(A.KOSI    ,0   ) AS KOSI    "
                    Case 25
                        mstrSQLM_Item &= " ,NVL(A.MEMO1   ,' ' ) AS MEMO1   "
                    Case 26
                        mstrSQLM_Item &= " ,NVL(A.MEMO2   ,' ' ) AS MEMO2   "
                    Case 27
                        mstrSQLM_Item &= " ,NVL(A.HTNO    ,0   ) AS HTNO    "
                    Case 28
                        mstrSQLM_Item &= " ,NVL(A.SETDATE ,0   ) AS SETDATE "
                    Case 29
                        mstrSQLM_Item &= " ,NVL(A.HENDATE ,0   ) AS HENDATE "
                    Case 30
                        mstrSQLM_Item &= " ,NVL(A.KOSDATE ,0   ) AS KOSDATE "
                    Case 31
                        mstrSQLM_Item &= " ,NVL(A.KOSTIME ,0   ) AS KOSTIME "
                    Case 32
                        mstrSQLM_Item &= " ,NVL(A.TNMTNO  ,0   ) AS TNMTNO  "
                    Case 33 'PgmID
                        mstrSQLM_Item &= " ,NVL(A.PGMID   ,' ' ) AS PGMID   "
                End Select
            End If
        Next
    End Sub

#End Region

End Class
