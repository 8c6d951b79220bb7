Imports MySqlConnector

' What every test shares: rows put into the project's MariaDB database, and the form run as a
' calling program runs it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Db

    Public ReadOnly SettingsBesideTheHost As String = IO.Path.Combine(Application.StartupPath, "Setting.xml")
    Public ReadOnly ConnectionString As String = "Server=localhost;Port=3306;Database=mate;User ID=mate;Password=mate"

    ''' <summary>Empties the table, then inserts one row for each array of values, in the order of columns.</summary>
    Public Sub Rows(ByVal table As String, ByVal columns As String, ByVal ParamArray values()() As Object)
        Using cnn As New MySqlConnection(ConnectionString)
            cnn.Open()
            Call New MySqlCommand("DELETE FROM " & table, cnn).ExecuteNonQuery()
            Dim names() As String = columns.Split(","c)
            Dim marks As String = String.Join(",", names.Select(Function(n, i) "@p" & i))
            For Each row In values
                Dim cmd As New MySqlCommand("INSERT INTO " & table & " (" & columns & ") VALUES (" & marks & ")", cnn)
                For i As Integer = 0 To names.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, row(i))
                Next
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The masters that the joins read: departments 10 and 20 in BUMON groups 100 and 200, which
    ''' BUNRI puts in classes 9 and 8; stores 3, 5 and 9 that TENPO maps to 903, 905 and 909.
    ''' </summary>
    Public Sub Masters()
        Rows("BUMON", "KAISYA,CD,GRUP", {1, 10, 100}, {1, 20, 200})
        Rows("BUNRI", "KAISYA,CD,GRUP", {1, 100, 9}, {1, 200, 8})
        Rows("TENPO", "KAISYA,CD,SCD", {1, 3, 903}, {1, 5, 905}, {1, 9, 909})
    End Sub

    ''' <summary>The settings file that ships beside the library.</summary>
    Public ReadOnly Shipped As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setting.xml"))

    ''' <summary>How many message boxes the last run showed (and the test closed).</summary>
    Public MessagesShown As Integer

    ''' <summary>
    ''' Runs the form for a table code: subPara_new, the caller's settings, ShowDialog. The form
    ''' reads its settings file beside the calling program, here the test host: the shipped one,
    ''' the text given, or none when the text is empty.
    ''' </summary>
    Public Function Run(ByVal table As Integer, ByVal settings As Action(Of mFrmモニター明細), Optional ByVal settingText As String = Nothing) As mFrmモニター明細
        If settingText Is Nothing Then settingText = Shipped
        If settingText = "" Then
            IO.File.Delete(SettingsBesideTheHost)
        Else
            IO.File.WriteAllText(SettingsBesideTheHost, settingText)
        End If
        Dim frm As New mFrmモニター明細
        frm.subPara_new()
        frm.gintTABLE = table
        frm.gblnGeT明細 = True
        settings(frm)
        ' Nobody can answer a message box under Xvfb: the test closes it, and counts it.
        MessagesShown = 0
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frm).ToList()
                                        MessagesShown += 1
                                        box.Close()
                                    Next
                                End Sub
        answer.Start()
        frm.ShowDialog()
        answer.Dispose()
        Return frm
    End Function

    ''' <summary>Turns on the filter of an item, from lngFrom to lngTo.</summary>
    <Runtime.CompilerServices.Extension>
    Public Sub Filter(ByVal frm As mFrmモニター明細, ByVal item As Integer, ByVal lngFrom As Long, ByVal lngTo As Long)
        frm.gPara基本(item).blnWhereFlag = True
        frm.gPara基本(item).lngFrom = lngFrom
        frm.gPara基本(item).lngTo = lngTo
    End Sub

    ''' <summary>Turns on the text filter of an item, from strFrom to strTo.</summary>
    <Runtime.CompilerServices.Extension>
    Public Sub Filter(ByVal frm As mFrmモニター明細, ByVal item As Integer, ByVal strFrom As String, ByVal strTo As String)
        frm.gPara基本(item).blnWhereFlag = True
        frm.gPara基本(item).strFrom = strFrom
        frm.gPara基本(item).strTo = strTo
    End Sub

    ''' <summary>
    ''' Checks totals read without and with the GYO item: the key columns, with GYO between
    ''' keysBeforeGYO and keysAfterGYO, and the rows of slips 20 (two lines, the earlier date) and
    ''' 10, one a slip and then one a line, in mstrSORT's key order.
    ''' </summary>
    Public Sub AssertSlipsThenLines(ByVal bySlip As DataTable, ByVal byLine As DataTable, ByVal keysBeforeGYO As String, ByVal keysAfterGYO As String)
        Assert.Equal(keysBeforeGYO & keysAfterGYO, Names(bySlip))
        Assert.Equal("20,10", Column(bySlip, "DENP"))
        Assert.Equal(keysBeforeGYO & ",GYO" & keysAfterGYO, Names(byLine))
        Assert.Equal("20,20,10", Column(byLine, "DENP"))
        Assert.Equal("1,2,1", Column(byLine, "GYO"))
    End Sub

    ''' <summary>The values of one column, row by row, as text.</summary>
    Public Function Column(ByVal rows As DataTable, ByVal name As String) As String
        Return String.Join(",", rows.Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString().Trim()))
    End Function

    ''' <summary>The column names, in order.</summary>
    Public Function Names(ByVal rows As DataTable) As String
        Return String.Join(",", rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Function

End Module
