Imports MySqlConnector
Imports Oracle.DataAccess.Client

' What every job rests on: the start (settings, connection) and the end of a run.
Public Class StartTests

    ''' <summary>
    ''' Each of companies 1, 2 and 3 has one live slip whose DENP equals its company, so a DENP in
    ''' the result tells which company was read.
    ''' </summary>
    Public Sub New()
        Rows("KAKUDOUP", "KAISYA,DENP,GYO,DELDATE", {1, 1, 1, 0}, {2, 2, 1, 0}, {3, 3, 1, 0})
    End Sub

    ''' <summary>
    ''' Shared and taking the form, so it can be passed both as AddressOf and from inside a lambda.
    ''' </summary>
    Private Shared Sub Slips(ByVal frm As mFrmモニター明細)
        frm.gPara取得M(6).blnGetFlag = True
    End Sub

    <Fact>
    Public Sub ACallersOpenConnectionIsReadThroughAndLeftOpenTheFormsOwnIsClosed()
        ' An already open connection handed to the form through gcnnMate must be used for the read
        ' and still be open afterwards. The caller closes it.
        Dim cnn As New OracleConnection(ConnectionString)
        cnn.Open()
        Dim borrowed As mFrmモニター明細 = Run(84, Sub(frm)
                                                   frm.gcnnMate = cnn
                                                   Slips(frm)
                                               End Sub)
        Assert.Equal("1", Column(borrowed.gdtbOutTableM, "DENP"))
        Assert.Equal(ConnectionState.Open, cnn.State)
        cnn.Close()

        ' Without a connection set, the form opens its own, and the run must leave that one
        ' closed.
        Dim own As mFrmモニター明細 = Run(84, AddressOf Slips)
        Assert.Equal("1", Column(own.gdtbOutTableM, "DENP"))
        Assert.Equal(ConnectionState.Closed, own.gcnnMate.State)
    End Sub

    <Fact>
    Public Sub TheCompanyOfTheSettingsIsReadUnlessACompanyRangeIsSet()
        ' The shipped settings name company 1. Swapping in 2 must make the run read only company
        ' 2's slip.
        Dim company2 As String = Shipped.Replace("<Xml会社>1</Xml会社>", "<Xml会社>2</Xml会社>")
        Assert.Equal("2", Column(Run(84, AddressOf Slips, company2).gdtbOutTableM, "DENP"))
        ' With the company range switched on, 2 to 3 wins over the company in the settings, which
        ' stays 1.
        Dim range As mFrmモニター明細 = Run(84, Sub(frm)
                                                frm.mblnKAISYA_FT = True
                                                frm.mintKAISYA_F = 2
                                                frm.mintKAISYA_T = 3
                                                Slips(frm)
                                            End Sub)
        Assert.Equal("2,3", Column(range.gdtbOutTableM, "DENP"))
    End Sub

    <Fact>
    Public Sub AFailedStartShowsItsMessageReadsNothingAndCancels()
        ' Covers both an empty settings text and shipped settings whose port is changed so that
        ' the connection cannot open. Each must fail the same way.
        For Each settingText In {"", Shipped.Replace("Port=3306", "Port=1")}
            Dim frm As mFrmモニター明細 = Run(84, AddressOf Slips, settingText)
            ' Exactly one message per failed start, so the run stops at the first failure.
            Assert.Equal(1, MessagesShown)
            Assert.True(frm.gblnCancel)
            ' The output table has no columns, so no query result was ever loaded into it.
            Assert.Equal(0, frm.gdtbOutTableM.Columns.Count)
        Next
    End Sub

    <Fact>
    Public Sub TheCancelButtonShowsItsMessageLogsAndCancels()
        Dim frm As mFrmモニター明細 = Run(84, Sub(f)
                                              ' The click waits in the queue behind Shown, as a user's does while the
                                              ' form reads; the form is shown, so that its button takes a click.
                                              f.gblnFrmDisp = True
                                              ' Single throws unless the form holds exactly one
                                              ' Button, so an added button would break this test.
                                              AddHandler f.Load, Sub() f.BeginInvoke(Sub() f.BeginInvoke(Sub() f.Controls.OfType(Of Button).Single().PerformClick()))
                                          End Sub)
        Assert.Equal(1, MessagesShown)
        Assert.True(frm.gblnCancel)
        ' The last line of the log must end with the form's user-cancel message.
        Assert.EndsWith("ユーザーキャンセルされました。", LastLogLine())
    End Sub

    <Fact>
    Public Sub AFailedQueryIsLoggedCancelsAndReturnsNoRows()
        ' Runs the DDL on a separate connection that is closed by End Using before the form
        ' starts.
        Dim rename = Sub(sql As String)
                         Using cnn As New MySqlConnection(ConnectionString)
                             cnn.Open()
                             Call New MySqlCommand(sql, cnn).ExecuteNonQuery()
                         End Using
                     End Sub
        ' Taking KAKUDOUP away makes job 84's query fail. The Finally block puts it back even when
        ' an assertion fails, so later tests still find the table.
        rename("RENAME TABLE KAKUDOUP TO KAKUDOUP_AWAY")
        Try
            Dim frm As mFrmモニター明細 = Run(84, AddressOf Slips)
            Assert.True(frm.gblnCancel)
            Assert.Equal(0, frm.gdtbOutTableM.Rows.Count)
            Dim logged As String = LastLogLine()
            Assert.Contains("ERR,Frmモニター明細_NE", logged)
            ' The log line carries the error tag with the form's name and the text of the failed
            ' SQL.
            Assert.Contains("FROM  KAKUDOUP A", logged)
        Finally
            rename("RENAME TABLE KAKUDOUP_AWAY TO KAKUDOUP")
        End Try
    End Sub

    Private Shared Function LastLogLine() As String
        ' FileShare.ReadWrite lets the open succeed while another handle still has the log open
        ' for writing.
        Using log As New IO.StreamReader(New IO.FileStream(IO.Path.Combine(Application.StartupPath, "log", "Frm.log"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            ' TrimEnd removes the trailing newline so that Last returns the final written line,
            ' not an empty string.
            Return log.ReadToEnd().TrimEnd().Split(ControlChars.Lf).Last()
        End Using
    End Function

End Class
