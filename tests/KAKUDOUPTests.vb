' Job 84: confirmed slips, KAKUDOUP.
Public Class KAKUDOUPTests

    ''' <summary>
    ''' Seeds six KAKUDOUP slips. Only A, B and C belong to company 1, fall in January and have
    ''' DELDATE 0. D falls in March, E carries DELDATE 99999999, and F belongs to company 2.
    ''' </summary>
    Public Sub New()
        Rows("KAKUDOUP", "KAISYA,S_DATE,TENPO,DENP,GYO,HINBAN,DELDATE",
             {1, 20260110, 2, 10, 1, "B", 0},
             {1, 20260110, 1, 11, 1, "A", 0},
             {1, 20260105, 2, 12, 1, "C", 0},
             {1, 20260301, 1, 13, 1, "D", 0},
             {1, 20260106, 1, 14, 1, "E", 99999999},
             {2, 20260107, 1, 15, 1, "F", 0})
    End Sub

    ''' <summary>
    ''' Both tests share this January read of company 1, sorted by store. Only the error flag
    ''' differs, so any difference in their results comes from that flag.
    ''' </summary>
    Private Function Slips(ByVal errorRows As Boolean) As DataTable
        Return Run(84, Sub(frm)
                           frm.gblnKAKUDOUP_ERR = errorRows
                           frm.Filter(1, 20260101, 20260131)
                           frm.gPara基本(3).intOrderBy = 1
                           frm.gPara取得M(2).blnGetFlag = True
                           frm.gPara取得M(4).blnGetFlag = True
                           frm.gPara取得M(12).blnGetFlag = True
                       End Sub).gdtbOutTableM
    End Function

    <Fact>
    Public Sub ReadsTheLiveSlipsOfTheCompanyInTheDateRangeSortedByStore()
        Dim found As DataTable = Slips(False)
        Assert.Equal("KAISYA,S_DATE,TENPO,HINBAN", Names(found))
        ' A at store 1 leads. B comes before C at store 2, although C's S_DATE of 20260105 is
        ' earlier than B's 20260110.
        Assert.Equal("A,B,C", Column(found, "HINBAN"))
    End Sub

    <Fact>
    Public Sub TheErrorFlagAdmitsTheDeletedSlip()
        ' E, the deleted slip at store 1, is admitted and sorts after A, with DENP 14 following
        ' DENP 11.
        Assert.Equal("A,E,B,C", Column(Slips(True), "HINBAN"))
    End Sub

End Class
