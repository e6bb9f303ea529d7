''' <summary>
''' The host's part for this screen: the session values it reads, the start, and the shared data,
''' period, costing, lookup and export routines that it calls.
''' </summary>
Module modCommon

    Public dsnCompType, dsnCompStr As String
    Public sFormpara, sMenudesc, sCompName, scompnameprint, sUserId, sUserType, sAccess As String
    Public sBranCode, sEdtdateAlow, sReportLimitDays As Integer
    Public sDTDefaultFMT, sDtQuery, sYearTag, Inv_Itembase, sComponentPath, sLinkDoc As String

    Sub Main(ByVal sArgs() As String)
        SetSession(sArgs)
        Application.Run(New ICUpdtINT)
    End Sub

    ''' <summary>
    ''' Sets what the host's login and menu set before a screen opens. The first argument, where
    ''' given, is the voucher number to open.
    ''' </summary>
    Sub SetSession(ByVal sArgs() As String)
        Dim cs As Configuration.ConnectionStringSettings = Configuration.ConfigurationManager.ConnectionStrings("ICUPDTINT.My.MySettings.MyConnStr")
        dsnCompType = cs.ProviderName
        dsnCompStr = cs.ConnectionString
        sFormpara = "INT"
        sMenudesc = "Inter Branch Transfer"
        sCompName = getitem(dsnCompType, dsnCompStr, "select compname from adsetup")
        scompnameprint = sCompName
        sUserId = Environment.UserName
        sUserType = "A"
        sAccess = "1111"
        sBranCode = 1
        sDTDefaultFMT = "yyyy/MM/dd"
        sDtQuery = "yyyy/MM/dd"
        sYearTag = ""
        sEdtdateAlow = 1
        sReportLimitDays = 0
        Inv_Itembase = "ITEMCODE"
        sComponentPath = Application.StartupPath
        sLinkDoc = If(sArgs.Length > 0, sArgs(0), "")
    End Sub

    ''' <summary>
    ''' Opens a connection of the given provider and readies the SQL with its values bound, in order,
    ''' to the ? markers. The caller closes the command's connection.
    ''' </summary>
    Private Function NewCommand(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal aValues() As Object) As Common.DbCommand
        Dim cn As Common.DbConnection = Common.DbProviderFactories.GetFactory(sType).CreateConnection()
        cn.ConnectionString = sConn
        cn.Open()
        Dim cmd As Common.DbCommand = cn.CreateCommand()
        cmd.CommandText = sSql
        For Each v As Object In aValues
            Dim p As Common.DbParameter = cmd.CreateParameter()
            p.Value = v
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    Function getdata(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal ParamArray aValues() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As Common.DbCommand = NewCommand(sType, sConn, sSql, aValues), cn As Common.DbConnection = cmd.Connection
            Dim da As Common.DbDataAdapter = Common.DbProviderFactories.GetFactory(sType).CreateDataAdapter()
            da.SelectCommand = cmd
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>The first column of the first row as text; "" when there is no row or it is NULL.</summary>
    Function getitem(ByVal sType As String, ByVal sConn As String, ByVal sSql As String) As String
        Dim dt As DataTable = getdata(sType, sConn, sSql)
        If dt.Rows.Count <= 0 Then Return ""
        Return Convert.ToString(dt.Rows(0)(0))
    End Function

    ''' <summary>Runs the statements with the values bound to their ? markers; "" when they succeed, else the error text.</summary>
    Function exec_sql(ByVal sType As String, ByVal sConn As String, ByVal sSql As String, ByVal ParamArray aValues() As Object) As String
        Try
            Using cmd As Common.DbCommand = NewCommand(sType, sConn, sSql, aValues), cn As Common.DbConnection = cmd.Connection
                cmd.ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Function check_tranexist(ByVal sType As String, ByVal sConn As String, ByVal sTable As String, ByVal sCond As String, ByVal ParamArray aValues() As Object) As Boolean
        Return getdata(sType, sConn, "select 1 from " & sTable & " where " & sCond, aValues).Rows.Count > 0
    End Function

    ''' <summary>True when the date lies in the company's open year, adsetup's yearstrt to yearend.</summary>
    Function ChckPerd(ByVal dDate As Date) As Boolean
        Return getdata(dsnCompType, dsnCompStr, "select 1 from adsetup where yearstrt<=? and yearend>=?", dDate.Date, dDate.Date).Rows.Count > 0
    End Function

    ''' <summary>
    ''' The branch's current cost of one unit: the value received less issued over the quantity
    ''' received less issued, from its stock lines that are not cancelled, leaving out the lines of
    ''' the voucher being entered; 0 where the branch holds none.
    ''' </summary>
    Function GetCostRate(ByVal brancode As Integer, ByVal itemcode As String, ByVal vochtype As String, ByVal vochno As String) As Double
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, "select sum(coalesce(drqty,0)-coalesce(crqty,0)) as qty,sum(coalesce(dramount,0)-coalesce(cramount,0)) as amnt " &
            "from ictran" & sYearTag & " where brancode=? and itemcode=? and (iscancel is null or iscancel<=0) and not (vochtype=? and vochno=?)",
            brancode, Val(itemcode), vochtype, vochno)
        If IsDBNull(dt.Rows(0)("qty")) OrElse dt.Rows(0)("qty") <= 0 Then Return 0
        Return dt.Rows(0)("amnt") / dt.Rows(0)("qty")
    End Function

    ''' <summary>
    ''' Opens the modal list for the help code, positioned on findvalue where given, and returns the
    ''' chosen row's retfield, or "" when the list is closed with Esc or the close box.
    ''' </summary>
    Function HelpShow(ByVal HelpCode As String, ByVal FormName As String, ByVal FindValue As String, ByVal RetField As String, ByVal BranCode As Integer, ByVal Condition As String) As String
        Dim sSql As String
        Dim aValues() As Object = {}
        Select Case HelpCode
            Case "vochno"
                ' Here findvalue is the voucher type whose vouchers are listed.
                sSql = "select distinct vochno,vochdate,iscancel from glmast" & sYearTag & " where vochtype=? order by vochno"
                aValues = {FindValue} : FindValue = ""
            Case "brancode"
                sSql = "select brancode,brandesc from adbranches where (iscancel is null or iscancel<=0) order by brancode"
            Case "acctcode"
                sSql = "select acctcode,acctdesc from glaccts" & sYearTag & " where brancode=? order by acctcode"
                aValues = {BranCode}
            Case "itemcode", "refitemcode"
                sSql = "select " & HelpCode & "," & If(HelpCode = "itemcode", "refitemcode", "itemcode") & ",itemdesc,pkngunit from icitems" & sYearTag & " " &
                    "where (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) order by " & HelpCode
            Case "unitcode"
                sSql = "select unitcode,unitdesc from icunits order by unitcode"
            Case Else
                Return ""
        End Select
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, sSql, aValues)
        Using frm As New frmHelp(dt, FindValue)
            If frm.ShowDialog() <> DialogResult.OK Then Return ""
            Return Convert.ToString(dt.Rows(frm.dgvHelp.CurrentRow.Index)(RetField))
        End Using
    End Function

    ''' <summary>
    ''' Writes the grid as comma-separated text: the visible columns' header texts, then one line a
    ''' row, a value quoted where it holds a comma or a quote.
    ''' </summary>
    Sub ExportToCsv(ByVal grid As DataGridView, ByVal fileName As String)
        Dim cols As List(Of DataGridViewColumn) = grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        Using sw As New IO.StreamWriter(fileName)
            sw.WriteLine(String.Join(",", cols.Select(Function(c) CsvValue(c.HeaderText))))
            For Each r As DataGridViewRow In grid.Rows
                If Not r.IsNewRow Then sw.WriteLine(String.Join(",", cols.Select(Function(c) CsvValue(r.Cells(c.Index).Value))))
            Next
        End Using
    End Sub

    Private Function CsvValue(ByVal v As Object) As String
        Dim s As String = Convert.ToString(v)
        If s.Contains(",") Or s.Contains("""") Then s = """" & s.Replace("""", """""") & """"
        Return s
    End Function

End Module
