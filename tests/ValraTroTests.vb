Imports System.Configuration
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts the program through its Sub Main on a company database made from schema.sql,
''' works the screen as a user would, and closes it.
''' </summary>
Public Class ValraTroTests
    ''' <summary>
    ''' The tests set this as-on date on the screen, and Ago dates every document back from it, so
    ''' ages and bucket totals don't change with the day the tests run.
    ''' </summary>
    Private Shared ReadOnly AsOn As Date = #6/30/2026#
    ''' <summary>
    ''' This holds an exception caught inside a timer tick, where the test runner can't see it, so
    ''' RunScreen can rethrow it after Main returns. The assembly attribute stops tests from running
    ''' in parallel, so only one test uses it at a time.
    ''' </summary>
    Private Shared failure As Exception

    ''' <summary>
    ''' A negative count gives a later date: Ago(-5) is '2026-07-05', which puts C2's invoice 7
    ''' after the as-on date.
    ''' </summary>
    Private Shared Function Ago(ByVal days As Integer) As String
        Return "'" & Format(AsOn.AddDays(-days), "yyyy-MM-dd") & "'"
    End Function

    ' Branch 1: C1 has invoices of 100, 200 and 50 and 250 collected; C2 one of 300 through
    ' gltranlink; S1 is a supplier; C2's last invoice is after the as-on date. Branch 10: C3.
    Private Shared ReadOnly Company As String =
        "insert into branches values (1,'Head Office'),(10,'North');" &
        "insert into glaccts values (1,'C1','Alpha Stores','CUSTOMERS'),(1,'C2','Beta Mart','PARTIES')," &
        "(10,'C3','Gamma Traders','ACCOUNTS RECEIVABLE'),(1,'S1','Supplier','SUPPLIERS');" &
        "insert into glmast values (1,'SI','1',30),(1,'SI','2',30),(1,'SI','3',30),(1,'SI','4',90);" &
        "insert into gltran values (1,'C1'," & Ago(120) & ",'SI','1',100,1,0),(1,'C1'," & Ago(45) & ",'SI','2',200,1,0)," &
        "(1,'C1'," & Ago(10) & ",'SI','3',50,1,0),(1,'C1'," & Ago(5) & ",'RC','1',250,-1,0)," &
        "(1,'S1'," & Ago(20) & ",'PI','1',500,1,0),(1,'C2'," & Ago(-5) & ",'SI','7',70,1,0)," &
        "(10,'C3'," & Ago(100) & ",'SI','5',30,1,0),(10,'C3'," & Ago(200) & ",'SI','6',80,1,0);" &
        "insert into gltranlink values (1," & Ago(70) & ",'SI','4','C2',300,'SALES',300,0);"

    Private Shared Sub MakeDb(ByVal inserts As String)
        ' The file is deleted first, so the schema and inserts build every test's data from
        ' nothing.
        IO.File.Delete(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "company.db"))
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
        ' The schema and the inserts go through getdataseq as a single command text.
        getdataseq(ConfigurationManager.AppSettings("dsnCompType"), ConfigurationManager.AppSettings("dsnCompStr"), schema & inserts)
    End Sub

    ''' <summary>Starts the program as a user does and runs check on its screen, then closes it.</summary>
    Private Shared Sub RunScreen(ByVal check As Action(Of ValraTro))
        ' This clears the error left by an earlier screen, so it isn't thrown again here.
        failure = Nothing
        ' Main blocks in Application.Run until the screen closes, so the check has to be queued on
        ' a timer before Main is called. The tick then runs on the UI thread inside that message
        ' loop.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   ' Single throws unless exactly one ValraTro is open.
                                   Dim screen = Application.OpenForms.OfType(Of ValraTro).Single()
                                   Try
                                       check(screen)
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   ' Closing the screen ends Application.Run, so Main returns. The
                                   ' check is skipped when check has already closed it, as the
                                   ' Close test does.
                                   If Not screen.IsDisposed Then screen.Close()
                               End Sub
        timer.Start()
        Globals.Main()
        ' Capture keeps the check's original stack trace when the exception is rethrown.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Runs answer on the next modal form that opens, then closes it if still open.</summary>
    Private Shared Sub OnDialog(ByVal answer As Action(Of Form))
        ' The timer has to start before the action that opens the dialog, because ShowDialog and
        ' message boxes block. The tick then runs inside the dialog's own modal loop.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Try
                                       Dim dialog = Application.OpenForms.Cast(Of Form).Last()
                                       answer(dialog)
                                       ' If answer left no result, Cancel closes the dialog so the
                                       ' test can't hang. The main screen is never given a result.
                                       If dialog.DialogResult = DialogResult.None AndAlso Not TypeOf dialog Is ValraTro Then dialog.DialogResult = DialogResult.Cancel
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function MessageOf(ByVal box As Form) As String
        ' The message text is read from a private field of the box's form by reflection.
        Return box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
    End Function

    Private Shared Function PressKey(ByVal form As Form, ByVal key As Keys) As Boolean
        Dim args() As Object = {Message.Create(form.Handle, &H100, New IntPtr(key), IntPtr.Zero), key}
        ' ProcessCmdKey is protected, so it is called by reflection. Its Boolean result says
        ' whether the form took the key.
        Return form.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    Private Shared Sub ShowReport(ByVal screen As ValraTro)
        screen.calcdate.Value = AsOn
        screen.cmdShowReport.PerformClick()
    End Sub

    Private Shared Function Totals(ByVal screen As ValraTro) As String()
        ' The order is the balance total followed by the five bucket totals.
        Return {screen.tbalance.Text, screen.tscale1.Text, screen.tscale2.Text, screen.tscale3.Text, screen.tscale4.Text, screen.tscale5.Text}
    End Function

    Private Shared Function GridColumn(ByVal grid As DataGridView, ByVal name As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(name).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Start_SetsTitleAndBranchList_HidesListForOneBranch()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      Dim version = FileVersionInfo.GetVersionInfo(GetType(ValraTro).Assembly.Location).FileVersion
                      Assert.Equal("Customer Aging @ Sample Trading Co. (ADMIN) Ver. " & version, screen.Text)
                      ' Branches are listed as "code - description" in code order, and only the
                      ' user's branch starts checked.
                      Assert.Equal({"1 - Head Office", "10 - North"}, screen.BranchList.Items.Cast(Of String).ToArray())
                      Assert.Equal({0}, screen.BranchList.CheckedIndices.Cast(Of Integer).ToArray())
                      Assert.True(screen.BranchList.Visible)
                  End Sub)
        MakeDb("insert into branches values (1,'Head Office');")
        RunScreen(Sub(screen)
                      Assert.Equal(1, screen.BranchList.CheckedItems.Count)
                      ' Or on Booleans is False only when the list and both branch buttons are all
                      ' hidden.
                      Assert.False(screen.BranchList.Visible Or screen.BranAll.Visible Or screen.BranDefault.Visible)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Enter_IsTakenInTextAndDateBoxes_NotOnButtons()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      screen.ActiveControl = screen.acctcode
                      ' Enter is taken in the code text box and the date box, while a letter key
                      ' is not. On the h_acctcode button, Enter passes through.
                      Assert.True(PressKey(screen, Keys.Enter))
                      Assert.False(PressKey(screen, Keys.A))
                      screen.ActiveControl = screen.calcdate
                      Assert.True(PressKey(screen, Keys.Enter))
                      screen.ActiveControl = screen.h_acctcode
                      Assert.False(PressKey(screen, Keys.Enter))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Lookup_F2PicksABranchCustomer_EscapeKeepsText_ReportShowsThatCustomer()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      Dim listed As String() = Nothing
                      OnDialog(Sub(list)
                                   Dim grid = CType(list, HelpList).DataGridView1
                                   ' Only C1 and C2 are listed: C3 is in branch 10 and S1 is a
                                   ' supplier. Row 1, ordered by code, is C2.
                                   listed = GridColumn(grid, "acctcode")
                                   grid.CurrentCell = grid.Rows(1).Cells("acctcode")
                                   PressKey(list, Keys.Enter)
                               End Sub)
                      ' OnKeyDown is protected, so F2 is raised on the code box by reflection.
                      GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(screen.acctcode, {New KeyEventArgs(Keys.F2)})
                      Assert.Equal({"C1", "C2"}, listed)
                      Assert.Equal("C2", screen.acctcode.Text)

                      ' With Escape, HelpShow returns the current value, so the text stays C2.
                      OnDialog(Sub(list) PressKey(list, Keys.Escape))
                      screen.h_acctcode.PerformClick()
                      Assert.Equal("C2", screen.acctcode.Text)

                      ShowReport(screen)
                      Assert.Equal({"C2"}, GridColumn(screen.DataGridView1, "acctcode"))
                      ' The report is limited to C2, whose 300 comes only from gltranlink.
                      Assert.Equal("300.00", screen.tbalance.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ShowReport_AppliesCollectionsOldestFirst_AgesBalances_ByCheckedBranches()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      ShowReport(screen)
                      ' The 250 collected pays C1's oldest invoice 1 (100) in full, which drops
                      ' it, then takes 150 off invoice 2, leaving 50. Invoice 3 (50) is untouched.
                      ' S1 is a supplier, and C2's invoice 7 is after the as-on date.
                      Assert.Equal({"C1", "C1", "C2"}, GridColumn(screen.DataGridView1, "acctcode"))
                      Assert.Equal({"2", "3", "4"}, GridColumn(screen.DataGridView1, "docnumber"))
                      Assert.Equal({150.0, 0, 0}, GridColumn(screen.DataGridView1, "collamnt").Select(Function(v) Val(v)).ToArray())
                      ' The buckets, by age, are: invoice 3 at 10 days gives 50, invoice 2 at 45
                      ' days gives 50, C2 at 70 days gives 300. Their sum is 400.
                      Assert.Equal({"400.00", "50.00", "50.00", "300.00", "00.00", "00.00"}, Totals(screen))

                      screen.BranAll.PerformClick()
                      ShowReport(screen)
                      Assert.Equal({"C1", "C1", "C2", "C3", "C3"}, GridColumn(screen.DataGridView1, "acctcode"))
                      ' Branch 10 adds C3's 30 at 100 days and 80 at 200 days to the fourth and
                      ' fifth buckets, giving 510.
                      Assert.Equal({"510.00", "50.00", "50.00", "300.00", "30.00", "80.00"}, Totals(screen))

                      screen.ShowDocWise.Checked = False
                      ShowReport(screen)
                      Assert.Equal({"C1", "C2", "C3"}, GridColumn(screen.DataGridView1, "acctcode"))
                      ' Without document rows there is one row per customer: C1 is 50+50, and C3
                      ' is 30+80.
                      Assert.Equal({"100", "300", "110"}, GridColumn(screen.DataGridView1, "balamnt"))
                      Assert.Equal("Bw_1_30", screen.DataGridView1.Columns("scale1").HeaderText)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ShowReport_CreditLimitExceeded_KeepsOnlyDocumentsOlderThanTheirCreditDays()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      screen.ShowCLmtExceed.Checked = True
                      ShowReport(screen)
                      ' Credit days are 30 for invoices 1–3 and 90 for invoice 4. Only invoice 2,
                      ' at 45 days, is past its limit: invoice 3 at 10 days and invoice 4 at 70
                      ' days are not.
                      Assert.Equal({"2"}, GridColumn(screen.DataGridView1, "docnumber"))
                      Assert.Equal("50.00", screen.tbalance.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ShowReport_SavesAsOnDate_NextStartRestoresIt()
        MakeDb(Company)
        Dim saved As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ValraTro).Assembly.Location), "parameters", "calcdate.txt")
        ' Deleting the saved date makes the first start show Today. After a report, the next start
        ' reads AsOn back.
        If IO.File.Exists(saved) Then IO.File.Delete(saved)
        RunScreen(Sub(screen)
                      Assert.Equal(Today, screen.calcdate.Value.Date)
                      ShowReport(screen)
                  End Sub)
        RunScreen(Sub(screen) Assert.Equal(AsOn, screen.calcdate.Value.Date))
    End Sub

    <Fact>
    Public Sub ShowReport_WithNoBranchChecked_SaysInvalidBranchSelection()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      Dim shown As String = Nothing
                      ' This unchecks the only checked branch. The box says so, and no rows are
                      ' loaded.
                      screen.BranchList.SetItemChecked(0, False)
                      OnDialog(Sub(box) shown = MessageOf(box))
                      ShowReport(screen)
                      Assert.Equal("Invalid Branch Selection!", shown)
                      Assert.Equal(0, screen.DataGridView1.Rows.Count)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Print_ShowsTheStatementInTheViewer_EmptyGridSaysNoData()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      Dim shown As Form = Nothing
                      OnDialog(Sub(box) shown = box)
                      ' No report has run yet, so the empty grid gives the no-data message instead
                      ' of the viewer.
                      screen.cmdPrnt.PerformClick()
                      Assert.Equal("Data not exist for selected criteria", MessageOf(shown))

                      ShowReport(screen)
                      OnDialog(Sub(viewer) shown = viewer)
                      screen.cmdPrnt.PerformClick()
                      Assert.IsType(Of ShowHTMLRpt)(shown)
                      ' ConvertToHtml is private, so it is called by reflection to check the HTML
                      ' the viewer is given.
                      Dim html As String = GetType(ValraTro).GetMethod("ConvertToHtml", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(screen, Nothing)
                      Assert.Contains("<h1>Sample Trading Co.</center>", html)
                      Assert.Contains("Customer Aging Statement", html)
                      Assert.Contains("As On dated : " & Format(AsOn, "dd/MMM/yyyy"), html)
                      Assert.Equal(5, html.Split({"<tr "}, StringSplitOptions.None).Length - 1)
                      Assert.Contains(">Total : </td><td align='right' valign='top' style='border: solid 1px blue;'>400.00</td>", html)
                      ' C2's row has 300.00 in the third bucket, followed by a zero fourth bucket.
                      Assert.Contains(">300.00</td><td align='right' valign='top' style='border: solid 1px black;'>00.00<", html)
                  End Sub)
    End Sub

    <Fact>
    Public Sub BranchButtons_SelectAllChecksEvery_SelectDefaultOnlyTheUsers()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      screen.BranAll.PerformClick()
                      Assert.Equal({0, 1}, screen.BranchList.CheckedIndices.Cast(Of Integer).ToArray())
                      ' Select default goes back to only the user's branch 1.
                      screen.BranDefault.PerformClick()
                      Assert.Equal({0}, screen.BranchList.CheckedIndices.Cast(Of Integer).ToArray())
                  End Sub)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheScreen()
        MakeDb(Company)
        RunScreen(Sub(screen)
                      ' The exit button disposes the screen, so RunScreen then skips its own
                      ' Close.
                      screen.cmdExt.PerformClick()
                      Assert.True(screen.IsDisposed)
                  End Sub)
    End Sub
End Class
