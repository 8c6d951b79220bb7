' Job 87: JYTZM detail, and JUTZT joined to JYTZM.
Public Class JYTZMTests

    ''' <summary>
    ''' Each of DENP 4 to 6 differs from the rows that are kept in one column: DENP 4 by its March
    ''' date, DENP 5 by BUMON 20, which Masters puts in class 8, and DENP 6 by HINBAN C. DENP 1 to 3
    ''' differ only by store and date.
    ''' </summary>
    Public Sub New()
        Rows("JYTZM", "KAISYA,S_DATE,TENPO,SEQ,DENP,GYO,BGYO,BUMON,HINBAN",
             {1, 20260110, 5, 1, 1, 1, 0, 10, "B"},
             {1, 20260111, 3, 2, 2, 1, 0, 10, "B"},
             {1, 20260110, 3, 3, 3, 1, 0, 10, "B"},
             {1, 20260301, 3, 4, 4, 1, 0, 10, "B"},
             {1, 20260110, 3, 5, 5, 1, 0, 20, "B"},
             {1, 20260110, 3, 6, 6, 1, 0, 10, "C"})
        Masters()
    End Sub

    <Fact>
    Public Sub TheDetailKeepsTheFiltersAndSortsByStoreThenDate()
        Dim found As DataTable = Run(87, Sub(frm)
                                             frm.Filter(1, 20260101, 20260131)
                                             frm.Filter(4, 9, 9)
                                             frm.Filter(31, "B", "B")
                                             frm.gPara基本(3).intOrderBy = 1
                                             frm.gPara基本(1).intOrderBy = 2
                                             frm.gPara取得M(10).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' Store 3 sorts before store 5, and within store 3 the 10th (DENP 3) comes before the 11th
        ' (DENP 2).
        Assert.Equal("3,2,1", Column(found, "DENP"))
    End Sub

    <Fact>
    Public Sub TheJournalVariantKeepsJournalLinesWithoutAJYTZMRow()
        Rows("JUTZT", "KAISYA,S_DATE,TENPO,SEQ,GYO,BGYO,KUBN,DENP",
             {1, 20260110, 3, 3, 1, 0, 1, 701},
             {1, 20260110, 3, 50, 1, 0, 2, 702},
             {1, 20260110, 3, 60, 1, 0, 11, 703})
        Dim found As DataTable = Run(87, Sub(frm)
                                             frm.gblnUseJUTZT = True
                                             frm.gPara取得M(10).blnGetFlag = True
                                             frm.gPara取得M(16).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' SEQ 50 has no JYTZM row yet is kept, with BUMON 0, as the outer join keeps it. The row
        ' of KUBN 11 is expected to drop out.
        Assert.Equal("701,702", Column(found, "DENP"))
        Assert.Equal("10,0", Column(found, "BUMON"))
    End Sub

End Class
