Imports System.Configuration
Imports System.Data.Common

''' <summary>
''' The program's globals, its start and its data access.
''' </summary>
Module Globals
    Public sComponentPath, sStartupPath As String
    Public sMenudesc, sCompName, scompnameprint, sUserId As String
    Public sUserTag, mUserTag, sFormpara, sAccess, sBranCode, sYearTag, sbranlist As String
    Public snoofbranches As Integer
    Public dtbranches As DataTable
    Public mcalcdate As Date
    Public dsnCompType, dsnCompStr As String
    Public sDtQuery, sDtFormatMMM As String
    Public sAgePerd1, sAgePerd2, sAgePerd3, sAgePerd4 As Integer

    ''' <summary>
    ''' Sets the globals from the site's settings, reads the branches and opens the ageing screen.
    ''' </summary>
    Public Sub Main()
        Dim mSettings = ConfigurationManager.AppSettings
        sMenudesc = mSettings("sMenudesc")
        sCompName = mSettings("sCompName")
        scompnameprint = sCompName
        sUserId = mSettings("sUserId")
        sBranCode = mSettings("sBranCode")
        sAgePerd1 = CInt(mSettings("sAgePerd1"))
        sAgePerd2 = CInt(mSettings("sAgePerd2"))
        sAgePerd3 = CInt(mSettings("sAgePerd3"))
        sAgePerd4 = CInt(mSettings("sAgePerd4"))
        dsnCompType = mSettings("dsnCompType")
        dsnCompStr = mSettings("dsnCompStr")

        sStartupPath = IO.Path.GetDirectoryName(GetType(ValraTro).Assembly.Location)
        sComponentPath = sStartupPath
        mcalcdate = Today
        sDtQuery = "yyyy-MM-dd"
        sDtFormatMMM = "dd/MMM/yyyy"

        dtbranches = getdataseq(dsnCompType, dsnCompStr, "select brancode,brandesc from branches order by brancode")
        snoofbranches = dtbranches.Rows.Count
        IO.Directory.CreateDirectory(sStartupPath & "\parameters")
        Application.Run(New ValraTro)
    End Sub

    ''' <summary>
    ''' Runs a query on the data source whose ADO.NET provider has the invariant name dsnType, and
    ''' returns its rows after a leading "rowid" column numbered 1, 2, 3, ... in row order. The
    ''' values are sent as the parameters @p0, @p1, ...
    ''' </summary>
    Public Function getdataseq(ByVal dsnType As String, ByVal dsnStr As String, ByVal query As String, ByVal ParamArray values() As Object) As DataTable
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(dsnType)
        Dim dt As New DataTable
        With dt.Columns.Add("rowid", GetType(Integer))
            .AutoIncrement = True
            .AutoIncrementSeed = 1
        End With
        Using conn As DbConnection = factory.CreateConnection()
            conn.ConnectionString = dsnStr
            Dim cmd As DbCommand = factory.CreateCommand()
            cmd.Connection = conn
            cmd.CommandText = query
            For I As Integer = 0 To values.Length - 1
                Dim param As DbParameter = cmd.CreateParameter()
                param.ParameterName = "@p" & I
                param.Value = values(I)
                cmd.Parameters.Add(param)
            Next
            Dim adapter As DbDataAdapter = factory.CreateDataAdapter()
            adapter.SelectCommand = cmd
            adapter.Fill(dt)
        End Using
        ' Mono's DataGridView finds a column by its exact name: the names come back in lower case.
        For Each col As DataColumn In dt.Columns
            col.ColumnName = LCase(col.ColumnName)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Lookup list for a field of a screen. Only "custcode" is asked for: the customer accounts of
    ''' the branch. Returns the code of the row picked with Enter or a double-click, or currentValue
    ''' when the list is left with Escape or closed.
    ''' </summary>
    Public Function HelpShow(ByVal helpKey As String, ByVal formName As String, ByVal currentValue As String, ByVal fieldName As String, ByVal branchCode As String, ByVal condition As String) As String
        Dim mQuery As String = "select acctcode,acctdesc from glaccts where brancode=@p0 "
        mQuery = mQuery & "and accttype in('CUSTOMER PAYABLE','ACCOUNTS RECEIVABLE','CUSTOMERS','PARTIES') "
        mQuery = mQuery & "order by acctcode"
        Dim oForm As New HelpList
        oForm.Text = "Customers"
        oForm.DataGridView1.DataSource = getdataseq(dsnCompType, dsnCompStr, mQuery, Val(branchCode))
        If oForm.ShowDialog() = DialogResult.OK AndAlso oForm.DataGridView1.CurrentRow IsNot Nothing Then
            Return oForm.DataGridView1.CurrentRow.Cells(fieldName).Value
        End If
        Return currentValue
    End Function
End Module
