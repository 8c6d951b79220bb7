' Jobs 38, 39 and 89: transfer receipts IDOTZ, stocktaking adjustments TNATZ, deliveries HTTZM.
Public Class StoreTests

    ''' <summary>
    ''' DENP 1 goes from store 3 to 5 and DENP 2 from 5 to 3. DENP 3 goes to store 9, DENP 4 falls
    ''' in March, and DENP 5 has BUMON 20.
    ''' </summary>
    Private Sub Transfers()
        Rows("IDOTZ", "KAISYA,S_DATE,TENPO,ATEN,MKUBN,DELDATE,DENP,GYO,BUMON",
             {1, 20260110, 3, 5, 0, 0, 1, 1, 10},
             {1, 20260110, 5, 3, 0, 0, 2, 1, 10},
             {1, 20260110, 3, 9, 0, 0, 3, 1, 10},
             {1, 20260301, 3, 5, 0, 0, 4, 1, 10},
             {1, 20260110, 3, 5, 0, 0, 5, 1, 20})
        Masters()
    End Sub

    <Fact>
    Public Sub TransfersKeepTheDateTheStoreAndTheOtherStoreRange()
        Transfers()
        Dim found As DataTable = Run(38, Sub(frm)
                                             frm.Filter(1, 20260101, 20260131)
                                             frm.Filter(3, 3, 3)
                                             ' The other-store range 1 to 5 drops DENP 3 with ATEN
                                             ' 9. The store and date filters drop DENP 2 and DENP
                                             ' 4.
                                             frm.Filter(23, 1, 5)
                                             frm.gPara取得M(9).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        Assert.Equal("1,5", Column(found, "DENP"))
    End Sub

    <Fact>
    Public Sub UnderInBRILALIOTransfersMapBothStoresBesideAGroupFilter()
        Transfers()
        ' With no date or store filter, only the group drops a line: DENP 5 of BUMON 20.
        Dim found As DataTable = Run(38, Sub(frm)
                                             frm.gblnInBRILALIO = True
                                             frm.Filter(4, 9, 9)
                                             frm.gPara取得M(3).blnGetFlag = True
                                             frm.gPara取得M(4).blnGetFlag = True
                                             frm.gPara取得M(9).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        Assert.Equal("1,2,3,4", Column(found, "DENP"))
        Assert.Equal("903,905,903,903", Column(found, "TENPO"))
        ' ATEN is mapped like TENPO, so store 9 comes back as 909 and stores 3 and 5 as 903 and
        ' 905.
        Assert.Equal("905,903,909,905", Column(found, "ATEN"))
    End Sub

    <Fact>
    Public Sub StocktakingAdjustmentsFollowTheErrorFlagsAndTheItemNumberRange()
        ' DENP 1 and DENP 3 have TNAERR 0, DENP 2 has 2 and DENP 4 has 5. DENP 3 also has HINBAN
        ' Z, outside A to C, so it never returns.
        Rows("TNATZ", "KAISYA,TENPO,MKUBN,DELDATE,TNAERR,DENP,SEQ,GYO,HINBAN",
             {1, 3, 0, 0, 0, 1, 1, 1, "B"},
             {1, 3, 0, 0, 2, 2, 1, 1, "B"},
             {1, 3, 0, 0, 0, 3, 1, 1, "Z"},
             {1, 3, 0, 0, 5, 4, 1, 1, "C"})
        Dim adjustments = Function(errors As Boolean, all As Boolean) Run(39, Sub(frm)
                                                                                   frm.gblnTNAERR = errors
                                                                                   frm.gblnTANATZ_ALL = all
                                                                                   frm.Filter(31, "A", "C")
                                                                                   frm.gPara取得M(4).blnGetFlag = True
                                                                               End Sub).gdtbOutTableM
        ' With neither flag set, only the error-free DENP 1 is returned.
        Assert.Equal("1", Column(adjustments(False, False), "DENP"))
        ' With the error flag, only the lines with a nonzero TNAERR are returned: DENP 2 and DENP
        ' 4.
        Assert.Equal("2,4", Column(adjustments(True, False), "DENP"))
        ' With gblnTANATZ_ALL, the error and error-free lines come back together, still within the
        ' item range.
        Assert.Equal("1,2,4", Column(adjustments(False, True), "DENP"))
    End Sub

    <Fact>
    Public Sub DeliveriesKeepTheDateAndStoreRangeSortedByStore()
        ' DENP 1, 2 and 3 fall in company 1, January and stores 1 to 5. DENP 4 is in March, DENP 5
        ' is at store 9, and DENP 6 belongs to company 2.
        Rows("HTTZM", "KAISYA,S_DATE,TENPO,DENP,GYO",
             {1, 20260110, 5, 1, 1}, {1, 20260110, 3, 2, 1}, {1, 20260111, 4, 3, 1},
             {1, 20260301, 3, 4, 1}, {1, 20260110, 9, 5, 1}, {2, 20260110, 3, 6, 1})
        Dim found As DataTable = Run(89, Sub(frm)
                                             frm.Filter(1, 20260101, 20260131)
                                             frm.Filter(3, 1, 5)
                                             frm.gPara基本(3).intOrderBy = 1
                                             frm.gPara取得M(6).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' The lines come back by store: 3 (DENP 2), 4 (DENP 3), then 5 (DENP 1).
        Assert.Equal("2,3,1", Column(found, "DENP"))
    End Sub

End Class
