' Declares two field-only structures for the form and builds the same ten-column composite key on
' both mdtbDataT and gdtbOutTableT, then stores a matching sort order in mstrSORT. Both tables get
' identical column names, types and key order, so keys taken from one table match rows in the
' other.
Option Strict Off
Option Explicit On

Partial Public Class mFrmモニター明細
    Inherits Form

    ''' <summary>
    ''' Pairs an order position and a flag with From/To bounds held both as Long and as String.
    ''' </summary>
    Public Structure 基本項目
        Dim intOrderBy       As Integer
        Dim blnWhereFlag     As Boolean

        Dim lngFrom         As Long
        Dim lngTo           As Long
        Dim strFrom         As String
        Dim strTo           As String

    End Structure

    
    Public Structure 取得項目
        Dim blnGetFlag As Boolean
        
    End Structure

    
    ''' <summary>
    ''' 売上伝票明細テーブル(URTZT) キー9
    ''' </summary>
    Private Sub subURTZT_Key_9_Set()

        ' An upper bound of C_商品 - 1 gives C_商品 slots, and indices 0 through 9 are filled, so C_商品
        ' must be at least 10 or the assignments throw IndexOutOfRangeException.
        Dim dtmcolumn(C_商品 - 1) As DataColumn

        '----------------
        'mdtbDataT
        '----------------
        dtmcolumn(0) = mdtbDataT.Columns.Add("KAISYA", GetType(System.Int32))
        dtmcolumn(1) = mdtbDataT.Columns.Add("S_DATE", GetType(System.Int32))
        dtmcolumn(2) = mdtbDataT.Columns.Add("TENPO", GetType(System.Int32))
        dtmcolumn(3) = mdtbDataT.Columns.Add("REGNO", GetType(System.Int32))
        dtmcolumn(4) = mdtbDataT.Columns.Add("KUBN", GetType(System.Int32))
        ' KYAKU is the only Int64 key column; the other nine are Int32.
        dtmcolumn(5) = mdtbDataT.Columns.Add("KYAKU", GetType(System.Int64))
        dtmcolumn(6) = mdtbDataT.Columns.Add("DDATE", GetType(System.Int32))
        dtmcolumn(7) = mdtbDataT.Columns.Add("DENP", GetType(System.Int32))
        dtmcolumn(8) = mdtbDataT.Columns.Add("GYO", GetType(System.Int32))
        dtmcolumn(9) = mdtbDataT.Columns.Add("DKUBN", GetType(System.Int32))
        ' The key column order follows the array index, KAISYA first and DKUBN last.
        mdtbDataT.PrimaryKey = dtmcolumn

        '----------------
        'outDataTable
        '----------------
        dtmcolumn(0) = gdtbOutTableT.Columns.Add("KAISYA", GetType(System.Int32))
        ' The array is refilled with gdtbOutTableT's own columns. Columns.Add throws
        ' DuplicateNameException on a name the table already has, so this sub can run only once
        ' per pair of tables.
        dtmcolumn(1) = gdtbOutTableT.Columns.Add("S_DATE", GetType(System.Int32))
        dtmcolumn(2) = gdtbOutTableT.Columns.Add("TENPO", GetType(System.Int32))
        dtmcolumn(3) = gdtbOutTableT.Columns.Add("REGNO", GetType(System.Int32))
        dtmcolumn(4) = gdtbOutTableT.Columns.Add("KUBN", GetType(System.Int32))
        dtmcolumn(5) = gdtbOutTableT.Columns.Add("KYAKU", GetType(System.Int64))
        dtmcolumn(6) = gdtbOutTableT.Columns.Add("DDATE", GetType(System.Int32))
        dtmcolumn(7) = gdtbOutTableT.Columns.Add("DENP", GetType(System.Int32))
        dtmcolumn(8) = gdtbOutTableT.Columns.Add("GYO", GetType(System.Int32))
        dtmcolumn(9) = gdtbOutTableT.Columns.Add("DKUBN", GetType(System.Int32))
        gdtbOutTableT.PrimaryKey = dtmcolumn
        
        ' Lists the key columns in key order; each name must match a column added above.
        mstrSORT = "KAISYA ,S_DATE ,TENPO ,REGNO ,KUBN ,KYAKU ,DDATE ,DENP ,GYO ,DKUBN "

    End Sub

End Class
