' Jobs 32, 33 and 331: the order file HACFL, order entry HACYU (MS) and (SK).
Public Class OrderTests

    <Fact>
    Public Sub TheOrderFileKeepsTheDateAndStoreRangeSortedByStore()
        ' Only SEQ 1, 2 and 3 fall in company 1, January and stores 1 to 5. SEQ 4 is in March, SEQ
        ' 5 is at store 9, and SEQ 6 belongs to company 2.
        Rows("HACFL", "KAISYA,SDATE,TENPO,SEQ",
             {1, 20260110, 5, 1}, {1, 20260110, 3, 2}, {1, 20260111, 3, 3},
             {1, 20260301, 3, 4}, {1, 20260110, 9, 5}, {2, 20260110, 3, 6})
        Dim found As DataTable = Run(32, Sub(frm)
                                             frm.Filter(1, 20260101, 20260131)
                                             frm.Filter(3, 1, 5)
                                             frm.gPara基本(3).intOrderBy = 1
                                             frm.gPara取得M(3).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' SEQ 2 and SEQ 3 at store 3 come before SEQ 1 at store 5, so the store sort overrides
        ' both insertion order and SEQ.
        Assert.Equal("2,3,1", Column(found, "SEQ"))
    End Sub

    ''' <summary>
    ''' Seeds four HACYU lines, all at store 3 for supplier 7, plus SYOHN_H codes for JAN 111 and
    ''' 222. JAN 333 of DENP 3 deliberately has no code.
    ''' </summary>
    Private Sub Orders()
        Rows("HACYU", "KAISYA,S_DATE,SIDATE,TENPO,KUBN,SIIRE,DENP,GYO,JAN,BUMON,DELDATE,HAHOU,HAKUBN",
             {1, 20260110, 20260112, 3, 1, 7, 1, 1, 111, 10, 0, 3, 1},
             {1, 20251201, 0, 3, 1, 7, 2, 1, 222, 20, 0, 0, 0},
             {1, 20251201, 20260115, 3, 1, 7, 3, 1, 333, 10, 0, 1, 3},
             {1, 20251201, 20251205, 3, 1, 7, 4, 1, 111, 10, 0, 2, 2})
        Rows("SYOHN_H", "KAISYA,TENPO,CD,HCODE", {1, 3, 111, "H-111"}, {1, 3, 222, "H-222"})
        Masters()
    End Sub

    <Fact>
    Public Sub OrderEntryFiltersByGroupSortsByHAHOUAndReadsTheHCODEOfSYOHN_H()
        Orders()
        Dim found As DataTable = Run(33, Sub(frm)
                                             ' Group 9 keeps the BUMON 10 lines DENP 1, 3 and 4
                                             ' and drops DENP 2 of BUMON 20, going by the masters
                                             ' that Masters seeds.
                                             frm.Filter(4, 9, 9)
                                             frm.gPara基本(19).intOrderBy = 1
                                             frm.gPara取得M(6).blnGetFlag = True
                                             frm.gPara取得M(66).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' The lines come back in ascending HAHOU: DENP 3 has 1, DENP 4 has 2 and DENP 1 has 3.
        Assert.Equal("3,4,1", Column(found, "DENP"))
        ' DENP 3 has JAN 333, which has no SYOHN_H row, so its HCODE is empty. Both other lines
        ' have JAN 111.
        Assert.Equal(",H-111,H-111", Column(found, "HCODE"))
    End Sub

    <Fact>
    Public Sub WithHACYU_HTOrderEntryReadsTheTagAndTheProduct()
        Orders()
        ' The first tag row matches DENP 1 on date, store, supplier, DENP and GYO. The second has
        ' the date, DENP and GYO of DENP 2 but a different DENPNO (32 against 33), and the
        ' assertions below expect it not to join.
        Rows("TAGTR", "KAISYA,S_DATE,TENPO,DENPNO,KUBN,SIIRE,DENP,GYO,HDATE,MEMO1",
             {1, 20260110, 3, 33, 1, 7, 1, 1, 20260105, "tag"},
             {1, 20251201, 3, 32, 1, 7, 2, 1, 20251130, "other"})
        Rows("SYOHN", "KAISYA,TENPO,CD,MEMO,IRISUU,TEIKA", {1, 3, 111, "syohn", 12, 500})
        Dim found As DataTable = Run(33, Sub(frm)
                                             frm.gblnHACYU_HT = True
                                             frm.gPara取得M(6).blnGetFlag = True
                                         End Sub).gdtbOutTableM
        ' With no filter set, all four lines return in DENP order.
        Assert.Equal("1,2,3,4", Column(found, "DENP"))
        ' A line without a tag gets 0 in the numeric tag column and an empty string in the text
        ' column, not null.
        Assert.Equal("20260105,0,0,0", Column(found, "TAGTR_HDATE"))
        Assert.Equal("tag,,,", Column(found, "TAGTR_MEMO1"))
        ' The single SYOHN row is JAN 111 at store 3, so only DENP 1 and DENP 4 get its memo, case
        ' quantity and price.
        Assert.Equal("syohn,,,syohn", Column(found, "SYOHN_MEMO"))
        Assert.Equal("12,0,0,12", Column(found, "SYOHN_IRISUU"))
        Assert.Equal("500,0,0,500", Column(found, "SYOHN_TEIKA"))
    End Sub

    <Fact>
    Public Sub SKOrderEntryKeepsOrdersOfTheMonthOrReceivedInItOrNotYetAndReadsHCODE()
        Orders()
        ' With the January range, DENP 1 is kept because it is ordered in January. DENP 2 is kept
        ' because its SIDATE is 0, not yet received. DENP 3 is kept because it was received on
        ' 20260115. DENP 4 is dropped because it was ordered and received in December.
        Dim found As DataTable = Run(331, Sub(frm)
                                              frm.gPara基本(1).lngFrom = 20260101
                                              frm.gPara基本(1).lngTo = 20260131
                                              frm.gPara取得M(6).blnGetFlag = True
                                              frm.gPara取得M(66).blnGetFlag = True
                                          End Sub).gdtbOutTableM
        Assert.Equal("1,2,3", Column(found, "DENP"))
        ' The codes follow JAN 111, 222 and 333; the last has no SYOHN_H row.
        Assert.Equal("H-111,H-222,", Column(found, "HCODE"))
    End Sub

End Class
