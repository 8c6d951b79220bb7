' Stand-in for the maker's common library clsCommDB (not served by any registry): only the
' members that the form calls. It reads the settings file beside the program, opens the
' connection that the settings name, reads the database's SYSDATE and writes the run's log.
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Public Class mclsCommDB

    Public Const SettingFile As String = "Setting.xml"

    Public Structure 初期設定
        Public Xml会社 As Integer
        Public Xml店舗 As Integer
        Public Xml名称 As String
        Public Xml端末 As Integer
        Public Xml端末名称 As String
        Public Xml担当者 As Long
        Public Xml複数起動 As Integer
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As Integer
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As Integer
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As Integer
        Public Xml担当Level As Integer
        Public XmlメンテMode As Integer
        Public Xml実行チェック As Boolean
        Public XmlSuperPassWord As Integer
        Public XmlPrintNo As Integer
        Public Xml検索 As Integer
    End Structure

    Public mstrPATH As String
    Public Xml初期設定 As 初期設定
    Public mcnnMate As New OracleConnection
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer

    Private mLog As StreamWriter

    ''' <summary>Reads the settings file in mstrPATH; with blnLog the log is opened too.</summary>
    Public Function pfc共通開始(ByVal blnLog As Boolean) As Boolean
        Try
            Using file As New FileStream(Path.Combine(mstrPATH, SettingFile), FileMode.Open, FileAccess.Read)
                Xml初期設定 = CType(New XmlSerializer(GetType(初期設定)).Deserialize(file), 初期設定)
            End Using
            If blnLog Then
                Dim folder As String = Path.Combine(mstrPATH, Xml初期設定.XmlLOG_PATH)
                Directory.CreateDirectory(folder)
                ' Shared, so that a run which ends without psb共通終了 does not lock out the next.
                mLog = New StreamWriter(New FileStream(Path.Combine(folder, Xml初期設定.XmlLOG), FileMode.Append, FileAccess.Write, FileShare.ReadWrite))
            End If
            Return True
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is InvalidOperationException
            Return False
        End Try
    End Function

    ''' <summary>Opens mcnnMate with the connection string of the settings (Xmlオラクル).</summary>
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            psbログ出力ERR("pfcDBOpen", Xml初期設定.Xmlオラクル, ex)
            Return False
        End Try
    End Function

    ''' <summary>The database's SYSDATE into mintSYSDATE (yyyymmdd) and mintSYSDATE_Time (hhmmss).</summary>
    Public Sub pfcGetSysdate()
        Dim cmd As New OracleCommand With {.CommandText = "SELECT SYSDATE FROM DUAL", .Connection = mcnnMate}
        Dim reader As OracleDataReader = cmd.ExecuteReader()
        reader.Read()
        Dim now As Date = reader.GetDateTime(0)
        reader.Close()
        mintSYSDATE = CInt(now.ToString("yyyyMMdd"))
        mintSYSDATE_Time = CInt(now.ToString("HHmmss"))
    End Sub

    Public Sub psbログ出力(ByVal strMsg As String)
        If mLog IsNot Nothing Then
            mLog.WriteLine(Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & strMsg)
            mLog.Flush()
        End If
    End Sub

    Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal exp As Exception)
        psbログ出力("ERR" & strPGMID & " " & strSQL & If(exp Is Nothing, "", " " & exp.Message))
    End Sub

    Public Sub psb共通終了()
        If mLog IsNot Nothing Then mLog.Close()
        mLog = Nothing
    End Sub

End Class
