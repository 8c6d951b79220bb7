' The calling program's part: runs the extraction dialog for a table code and prints the rows
' that come back. Usage: Example.exe TABLE [totals]
Module Program

    Sub Main(ByVal args() As String)
        Dim frm As New mFrmモニター明細
        frm.subPara_new()
        frm.gintTABLE = CInt(args(0))
        frm.gblnGeT明細 = True
        frm.gblnGet合計 = args.Length > 1 AndAlso args(1) = "totals"
        frm.gblnFrmDisp = True
        For i As Integer = 1 To UBound(frm.gPara取得M)
            frm.gPara取得M(i).blnGetFlag = True
        Next
        For i As Integer = 1 To UBound(frm.gPara取得T)
            frm.gPara取得T(i).blnGetFlag = True
        Next
        ' Under Xvfb nobody can answer the message box of a failed start: close it for them.
        Dim answer As New Timer With {.Interval = 500}
        AddHandler answer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frm).ToList().ForEach(Sub(f) f.Close())
        answer.Start()
        frm.ShowDialog()

        Console.WriteLine("gblnCancel " & frm.gblnCancel)
        Print(frm.gdtbOutTableM)
        Print(frm.gdtbOutTableT)
    End Sub

    ''' <summary>A header line of the column names, then each row, tab-separated.</summary>
    Private Sub Print(ByVal table As DataTable)
        Console.WriteLine(String.Join(vbTab, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
        For Each row As DataRow In table.Rows
            Console.WriteLine(String.Join(vbTab, row.ItemArray))
        Next
    End Sub

End Module
