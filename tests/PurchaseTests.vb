' Job 36: individual purchases. SITZM detail, SITZT totals.
Public Class PurchaseTests

    ''' <summary>
    ''' Seeds seven SITZM lines. DENP 1 passes every filter of the first test. Each of the others
    ''' breaks one: DENP 2 has MKUBN 2 at store 5, DENP 3 has MKUBN 1, DENP 4 falls in March, DENP 5
    ''' is at store 9, DENP 6 has BUMON 20, and DENP 7 has JAN 222.
    ''' </summary>
    Public Sub New()
        Rows("SITZM", "KAISYA,S_DATE,TENPO,MKUBN,DELDATE,DENP,GYO,BUMON,JAN",
             {1, 20260110, 3, 0, 0, 1, 1, 10, 111},
             {1, 20260110, 5, 2, 0, 2, 1, 10, 111},
             {1, 20260110, 3, 1, 0, 3, 1, 10, 111},
             {1, 20260301, 3, 0, 0, 4, 1, 10, 111},
             {1, 20260110, 9, 0, 0, 5, 1, 10, 111},
             {1, 20260110, 3, 0, 0, 6, 1, 20, 111},
             {1, 20260110, 3, 0, 0, 7, 1, 10, 222})
        Masters()
        ' JAN 111 is class 1 at stores 3 and 5, and JAN 222 is class 2 at store 3, which is why
        ' DENP 7 falls under the class range 1 to 1.
        Rows("SYOHN", "KAISYA,TENPO,CD,CLASS", {1, 3, 111, 1}, {1, 5, 111, 1}, {1, 3, 222, 2})
        ' The four SITZT rows make three slips: 10 and 30 have one line each and 20 has two. This
        ' gives three rows per slip and four per line.
        Rows("SITZT", "KAISYA,S_DATE,TENPO,KUBN,SIIRE,SEQ,DDATE,DENP,GYO,DENPR,DELDATE",
             {1, 20260111, 3, 1, 7, 0, 0, 10, 1, 1, 0},
             {1, 20260110, 3, 1, 7, 0, 0, 20, 1, 1, 0},
             {1, 20260110, 3, 1, 7, 0, 0, 20, 2, 1, 0},
             {1, 20260109, 3, 1, 7, 0, 0, 30, 1, 2, 0})
    End Sub

    <Fact>
    Public Sub TheDetailKeepsTheRowsOfEveryFilterAndTheBaraTypesMKUBN()
        Dim found As DataTable = Run(36, Sub(frm)
                                             frm.gintBaraType = 2
                                             frm.Filter(1, 20260101, 20260131)
                                             frm.Filter(3, 1, 5)
                                             frm.Filter(4, 9, 9)
                                             frm.Filter(9, 1, 1)
                                             frm.gPara取得M(9).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' DENP 2 survives with MKUBN 2 under bara type 2, while DENP 3 with MKUBN 1 does not.
        Assert.Equal("1,2", Column(found, "DENP"))
    End Sub

    <Fact>
    Public Sub UnderInBRILALIOBothQueriesReadTheStoreThatTENPOMapsItTo()
        Dim frm As mFrmモニター明細 = Run(36, Sub(f)
                                              f.gblnInBRILALIO = True
                                              f.gblnGet合計 = True
                                              f.Filter(3, 903, 904)
                                              f.gPara取得M(3).blnGetFlag = True
                                              f.gPara取得M(9).blnGetFlag = True
                                          End Sub)
        ' Only the store 3 lines remain (DENP 1, 3, 4, 6 and 7), since stores 5 and 9 fall outside
        ' 903 to 904. The March date of DENP 4 stays because no date filter is set.
        Assert.Equal("1,3,4,6,7", Column(frm.gdtbOutTableM, "DENP"))
        Assert.Equal("903,903,903,903,903", Column(frm.gdtbOutTableM, "TENPO"))
        ' All three slips of SITZT are at store 3, so the totals give three rows, each reported as
        ' 903.
        Assert.Equal("903,903,903", Column(frm.gdtbOutTableT, "TENPO"))
    End Sub

    <Fact>
    Public Sub ASortByTheBUNRIGroupJoinsItsMastersWithoutAFilter()
        Dim found As DataTable = Run(36, Sub(frm)
                                             frm.gPara基本(4).intOrderBy = 1
                                             frm.gPara取得M(9).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' DENP 6 of BUMON 20 sorts first and the BUMON 10 lines follow in DENP order. DENP 2 with
        ' MKUBN 2 is absent when no bara type is set.
        Assert.Equal("6,1,3,4,5,7", Column(found, "DENP"))
    End Sub

    ''' <summary>
    ''' Detail is switched off and totals on. withGYO alone decides whether the totals come one row
    ''' per slip or one per line.
    ''' </summary>
    Private Function Totals(ByVal withGYO As Boolean) As DataTable
        Return Run(36, Sub(frm)
                           frm.gblnGeT明細 = False
                           frm.gblnGet合計 = True
                           frm.gPara取得T(9).blnGetFlag = withGYO
                           frm.Filter(29, 1, 1)
                       End Sub).gdtbOutTableT
    End Function

    <Fact>
    Public Sub TotalsHaveOneRowASlipWithoutGYOAndOneALineWithItInKeyOrder()
        ' Without GYO there should be one row each for slips 10, 20 and 30. With GYO there should
        ' be four, slip 20 giving two.
        AssertSlipsThenLines(Totals(False), Totals(True), "KAISYA,S_DATE,TENPO,KUBN,SIIRE,SEQ,DDATE,DENP", "")
    End Sub

End Class
