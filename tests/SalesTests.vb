' Job 34: sales. URTZM detail, JUTZT joined to URTZM, URTZT totals.
Public Class SalesTests

    ''' <summary>
    ''' DENP 1 and DENP 2 are the BUMON 10 sales at stores 3 and 5. DENP 3 fails on BUMON 20 and
    ''' DENP 4 on store 7.
    ''' </summary>
    Public Sub New()
        Rows("URTZM", "KAISYA,S_DATE,TENPO,REGNO,KUBN,MKUBN,DELDATE,DENP,GYO,BGYO,BUMON",
             {1, 20260110, 3, 1, 1, 0, 0, 1, 1, 0, 10},
             {1, 20260110, 5, 1, 1, 0, 0, 2, 1, 0, 10},
             {1, 20260110, 3, 1, 1, 0, 0, 3, 1, 0, 20},
             {1, 20260110, 7, 1, 1, 0, 0, 4, 1, 0, 10})
        Masters()
    End Sub

    ''' <summary>Stores 3 and 5 (free list, or 903 to 905 through TENPO Z), group 9 of BUNRI.</summary>
    Private Function Sales(ByVal throughTenpo As Boolean) As DataTable
        Return Run(34, Sub(frm)
                           frm.gblnInBRILALIO = throughTenpo
                           ' The 903 to 905 range only matters when stores are mapped. The free
                           ' list {3, 5} applies in the other case, so the two tests exercise
                           ' exactly one store filter each.
                           frm.Filter(3, 903, 905)
                           frm.mblnTenpoFree = Not throughTenpo
                           frm.mudtTENPO_SET = {3, 5}
                           frm.mintTENPO_Free_MAX = 2
                           frm.Filter(4, 9, 9)
                           frm.gPara取得M(3).blnGetFlag = True
                           frm.gPara取得M(10).blnGetFlag = True
                       End Sub).gdtbOutTableM
    End Function

    <Fact>
    Public Sub TheDetailKeepsTheFreeStoresOfTheGroup()
        Dim found As DataTable = Sales(False)
        ' DENP 3 drops because it is out of group 9, and DENP 4 because store 7 is not in the free
        ' list.
        Assert.Equal("1,2", Column(found, "DENP"))
        Assert.Equal("3,5", Column(found, "TENPO"))
    End Sub

    <Fact>
    Public Sub UnderInBRILALIOTheStoreIsTheOneTENPOMapsItTo()
        Dim found As DataTable = Sales(True)
        Assert.Equal("1,2", Column(found, "DENP"))
        ' Stores 3 and 5 are reported as 903 and 905, the values inside the 903 to 905 range.
        Assert.Equal("903,905", Column(found, "TENPO"))
    End Sub

    <Fact>
    Public Sub TheJournalVariantKeepsJournalLinesWithoutASale()
        ' Three journal lines at store 3. Only SEQ 1 and 3 have a DENP in URTZM; SEQ 99 has none.
        Rows("JUTZT", "KAISYA,S_DATE,TENPO,REGNO,KUBN,SEQ,GYO,BGYO,DENP",
             {1, 20260110, 3, 1, 11, 1, 1, 0, 501},
             {1, 20260110, 3, 1, 12, 99, 1, 0, 502},
             {1, 20260110, 3, 1, 13, 3, 1, 0, 503})
        Dim found As DataTable = Run(34, Sub(frm)
                                             frm.gblnUseJUTZT = True
                                             frm.gPara取得M(5).blnGetFlag = True
                                             frm.gPara取得M(10).blnGetFlag = True
                                             frm.gPara取得M(16).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        Assert.Equal("501,502", Column(found, "DENP"))
        Assert.Equal("1,2", Column(found, "KUBN"))
        ' 501 comes back with BUMON 10, while 502, the journal line without a sale, comes back
        ' with 0. 503 does not come back at all.
        Assert.Equal("10,0", Column(found, "BUMON"))
    End Sub

    Private Function Totals(ByVal withGYO As Boolean, Optional ByVal type As Integer = 0) As DataTable
        ' The URTZT rows make slips 10, 20 (with two lines) and 30, with DATA13 2 on slip 30. Slip
        ' 40 has KUBN 30 and slip 50 has KUBN 25; the type 2 assertion tells these two apart.
        Rows("URTZT", "KAISYA,S_DATE,TENPO,REGNO,KUBN,KYAKU,DDATE,DENP,GYO,DKUBN,DELDATE,DATA13",
             {1, 20260111, 3, 1, 1, 0, 0, 10, 1, 0, 0, 1},
             {1, 20260110, 3, 1, 1, 0, 0, 20, 1, 0, 0, 1},
             {1, 20260110, 3, 1, 1, 0, 0, 20, 2, 0, 0, 1},
             {1, 20260109, 3, 1, 1, 0, 0, 30, 1, 0, 0, 2},
             {1, 20260112, 3, 1, 30, 0, 0, 40, 1, 0, 0, 1},
             {1, 20260112, 3, 1, 25, 0, 0, 50, 1, 0, 0, 1})
        Return Run(34, Sub(frm)
                           frm.gblnGeT明細 = False
                           frm.gblnGet合計 = True
                           ' Type 0, the default, is the one the shared slip and line assertion
                           ' covers. Type 2 is checked separately below.
                           frm.gintURTZT_Type = type
                           frm.gPara取得T(10).blnGetFlag = withGYO
                           frm.Filter(29, 1, 1)
                       End Sub).gdtbOutTableT
    End Function

    <Fact>
    Public Sub TotalsHaveOneRowASlipWithoutGYOAndOneALineWithItInKeyOrder()
        ' DKUBN joins the key only in the per-line ordering, so slips and lines are checked
        ' against different key lists.
        AssertSlipsThenLines(Totals(False), Totals(True), "KAISYA,S_DATE,TENPO,REGNO,KUBN,KYAKU,DDATE,DENP", ",DKUBN")
        ' Type 2, payments, keeps the payment kinds such as 25 and leaves out new customers (30).
        Assert.Equal("20,10,50", Column(Totals(False, 2), "DENP"))
    End Sub

End Class
