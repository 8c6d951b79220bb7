' Job 71: stock adjustment. TRTZM detail, TRTZT totals.
Public Class StockAdjustmentTests

    <Fact>
    Public Sub TheDetailKeepsTheDateTimeBandTheTextRangesAndWithTheFlagTheErrorRows()
        ' DENP 1 passes everything. DENP 2 is at 08:00, before the band starts at 09:00 on the
        ' 10th. DENP 3 is at 08:00 on the 11th, inside a band that runs on to 17:00 of that day.
        ' DENP 4 has HINBAN Z, DENP 5 is BLUE, and DENP 6 is deleted.
        Rows("TRTZM", "KAISYA,S_DATE,UTIME,TENPO,MKUBN,DELDATE,DENP,GYO,BGYO,HINBAN,COLOR",
             {1, 20260110, 100000, 3, 0, 0, 1, 1, 0, "B", "RED"},
             {1, 20260110, 80000, 3, 0, 0, 2, 1, 0, "B", "RED"},
             {1, 20260111, 80000, 3, 0, 0, 3, 1, 0, "B", "RED"},
             {1, 20260110, 100000, 3, 0, 0, 4, 1, 0, "Z", "RED"},
             {1, 20260110, 100000, 3, 0, 0, 5, 1, 0, "B", "BLUE"},
             {1, 20260110, 100000, 3, 0, 99999999, 6, 1, 0, "B", "RED"})
        Dim found As DataTable = Run(71, Sub(frm)
                                             frm.gblnTRTZM_ERR = True
                                             frm.Filter(1, 20260110, 20260111)
                                             frm.Filter(2, 90000, 170000)
                                             frm.Filter(31, "A", "C")
                                             frm.Filter(35, "RED", "RED")
                                             frm.gPara取得M(10).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' DENP 3 shows that the time limits bind the dates at the two ends, not each day. DENP 6
        ' is only returned because gblnTRTZM_ERR is set.
        Assert.Equal("1,3,6", Column(found, "DENP"))
    End Sub

    ''' <summary>Stores 3 and 5 of the free list, DATA13 = 1.</summary>
    Private Function Totals(ByVal withGYO As Boolean) As DataTable
        ' Slip 40 at store 8 is outside the free list {3, 5}. Slip 30 carries DATA13 2. Slip 20
        ' has two lines.
        Rows("TRTZT", "KAISYA,S_DATE,TENPO,REGNO,KUBN,KYAKU,DDATE,DENP,GYO,DKUBN,DELDATE,DATA13",
             {1, 20260111, 3, 1, 1, 0, 0, 10, 1, 0, 0, 1},
             {1, 20260110, 5, 1, 1, 0, 0, 20, 1, 0, 0, 1},
             {1, 20260110, 5, 1, 1, 0, 0, 20, 2, 0, 0, 1},
             {1, 20260109, 3, 1, 1, 0, 0, 30, 1, 0, 0, 2},
             {1, 20260109, 8, 1, 1, 0, 0, 40, 1, 0, 0, 1})
        Return Run(71, Sub(frm)
                           frm.gblnGeT明細 = False
                           frm.gblnGet合計 = True
                           frm.gPara取得T(10).blnGetFlag = withGYO
                           ' The free store list is set along with the where flag of the store
                           ' parameter.
                           frm.gPara基本(3).blnWhereFlag = True
                           frm.mblnTenpoFree = True
                           frm.mudtTENPO_SET = {3, 5}
                           frm.mintTENPO_Free_MAX = 2
                           frm.Filter(29, 1, 1)
                       End Sub).gdtbOutTableT
    End Function

    <Fact>
    Public Sub TotalsHaveOneRowASlipWithoutGYOAndOneALineWithItInKeyOrder()
        ' Same key lists as the sales totals, DKUBN again added only to the per-line order.
        AssertSlipsThenLines(Totals(False), Totals(True), "KAISYA,S_DATE,TENPO,REGNO,KUBN,KYAKU,DDATE,DENP", ",DKUBN")
    End Sub

End Class
