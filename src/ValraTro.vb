' Builds a customer aging report as of a chosen date on a Windows Forms screen. On load the form
' restores the last calculation date from a parameters text file and fills a checked branch list.
' The Show Report button then runs two SQL queries: one for the debit documents of each account
' and one for each account's total credits. It applies those credits to the documents in query
' order, spreads the remaining balances into five age buckets bounded by sAgePerd1 to sAgePerd4,
' and binds the result to the grid either per document or summed per account. Printing renders
' whatever the grid and the total text boxes currently hold into HTML, so it only has content
' after Show Report has filled the grid.
Imports System.Text

Public Class ValraTro
    Dim misErrors As VariantType
    Dim mQuery As String
    Dim mErrMessage As String
    ''' <summary>
    ''' Filled on load from the first five characters of sAccess, one flag per position, where a "1"
    ''' means allowed.
    ''' </summary>
    Dim AlowAdd, AlowEdt, AlowDel, AlowPrnt, AlowView As Boolean
    Dim misDemo, misValidity As Boolean
    Dim mValidDate As Date
    ''' <summary>
    ''' Document-level result of the last Show Report, after allocation, deletion and bucketing.
    ''' Totals are computed from it, and in document-wise mode it is also the grid's data source.
    ''' </summary>
    Dim dtTable As DataTable

    ''' <summary>
    ''' Turns Enter into Tab when focus is in a masked text box, text box, combo box or date picker,
    ''' so Enter moves to the next field. Returning True stops the Enter from reaching the control.
    ''' The key is read from the message's WParam rather than keyData, so modifier keys are not part
    ''' of the match. Every other key, and Enter on any other control, goes to the base handler.
    ''' </summary>
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Check for the Return key. 
        Dim keyCode As Keys = CType(msg.WParam.ToInt32(), Keys)
        Select Case keyCode
            Case Keys.Enter
                ' The match is on the exact runtime type name, so a control of a class derived
                ' from TextBox or the others keeps its normal Enter handling.
                Select Case Me.ActiveControl.GetType().Name.ToUpper()
                    Case "MaskedTextBox".ToUpper()
                        SendKeys.Send("{tab}")
                        Return True
                    Case "TextBox".ToUpper()
                        SendKeys.Send("{tab}")
                        Return True
                    Case "ComboBox".ToUpper()
                        SendKeys.Send("{tab}")
                        Return True
                    Case "DateTimePicker".ToUpper()
                        SendKeys.Send("{tab}")
                        Return True


                End Select


        End Select
        ' Call the base class 
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Sets up the form before first use: the title with version, the access flags, the saved
    ''' calculation date, the branch list, and the table-name suffix used by Show Report.
    ''' </summary>
    Private Sub ValraTro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mVersion As String = ""
        Dim mDllFileName As String = Me.GetType().Assembly.GetName().Name
        mDllFileName = mDllFileName & ".dll"
        ' If the assembly's DLL is not found in sComponentPath, mVersion stays empty and the title
        ' ends in "Ver. " with nothing after it.
        If IO.File.Exists(sComponentPath & "\" & mDllFileName) Then
            mVersion = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & mDllFileName).FileVersion.ToString()
        End If
        Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Ver. " & mVersion
        Me.Tag = sFormpara

        ' Mid$ returns an empty string past the end of sAccess, so a short or empty access string
        ' leaves the remaining flags False rather than failing.
        AlowAdd = Mid$(sAccess, 1, 1) = "1"
        AlowEdt = Mid$(sAccess, 2, 1) = "1"
        AlowDel = Mid$(sAccess, 3, 1) = "1"
        AlowPrnt = Mid$(sAccess, 4, 1) = "1"
        AlowView = Mid$(sAccess, 5, 1) = "1"

        ' A missing or unreadable calcdate.txt is ignored and mcalcdate keeps whatever value it
        ' already had. Show Report writes this file in sDtQuery format, so the saved date is what
        ' gets read back here.
        On Error Resume Next
        If IO.File.Exists(sStartupPath & "\parameters\calcdate.txt") Then
            mcalcdate = IO.File.ReadAllText(sStartupPath & "\parameters\calcdate.txt")
        End If
        On Error GoTo 0
        calcdate.Value = mcalcdate

        Dim I As Integer
        BranchList.Enabled = True
        BranchList.Items.Clear()
        For I = 0 To dtbranches.Rows.Count - 1
            BranchList.Items.Add(dtbranches.Rows(I).Item("brancode") & " - " & dtbranches.Rows(I).Item("brandesc"))
            If dtbranches.Rows(I).Item("brancode") = sBranCode Then
                BranchList.SetItemCheckState(I, CheckState.Checked)
            End If
        Next
        ' With a single branch the list and its buttons are hidden. The user's branch, checked
        ' above when its code matches sBranCode, is then the only selection.
        BranchList.Visible = snoofbranches > 1
        BranAll.Visible = snoofbranches > 1
        BranDefault.Visible = snoofbranches > 1

        ' An empty suffix makes every table name in the report queries the plain one, for example
        ' gltran and glmast.
        sYearTag = ""
        mUserTag = sUserTag

    End Sub

    ''' <summary>
    ''' F2 in the account box opens the same lookup as the help button beside it. The lookup's
    ''' return value replaces the typed account code.
    ''' </summary>
    Private Sub acctcode_KeyDown(sender As Object, e As KeyEventArgs) Handles acctcode.KeyDown
        If e.KeyCode = Keys.F2 Then
            acctcode.Text = HelpShow("custcode", Me.Name, acctcode.Text, "acctcode", sBranCode, "")
            acctcode.Focus()
        End If
    End Sub

    Private Sub h_acctcode_Click(sender As Object, e As EventArgs) Handles h_acctcode.Click
        acctcode.Text = HelpShow("custcode", Me.Name, acctcode.Text, "acctcode", sBranCode, "")
        acctcode.Focus()
    End Sub

    ''' <summary>
    ''' Runs the whole report. The steps are: save the date, build the branch list, query the debit
    ''' documents, query the credits per account, allocate the credits oldest first, age the
    ''' balances, optionally keep only overdue documents, fill the totals, then bind and lay out the
    ''' grid.
    ''' </summary>
    Private Sub cmdShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowReport.Click
        mcalcdate = calcdate.Value
        On Error Resume Next
        ' Saving the date lets the next Load restore it. A failed write is ignored and the report
        ' still runs.
        IO.File.WriteAllText(sStartupPath & "\parameters\calcdate.txt", Format(mcalcdate, sDtQuery))
        On Error GoTo 0

        misErrors = Nothing
        If misErrors > 0 Then
            Return
        End If

        sbranlist = ""
        Dim Obj As Object
        For Each Obj In BranchList.CheckedItems
            If Len(Trim(sbranlist)) <> 0 Then
                sbranlist = sbranlist & ","
            End If
            ' The branch code before " - " of each checked item goes into the list, and it is not
            ' quoted. For example, items "1 - A" and "10 - B" give 1,10, which is placed directly
            ' inside IN(...).
            sbranlist = sbranlist & Split(UCase(Obj.ToString), " - ")(0)
        Next
        ' Stopping here happens before the cursor is changed, so no cursor reset is needed on this
        ' path.
        If Not (Len(Trim(sbranlist)) > 0) Then
            MsgBox("Invalid Branch Selection!")
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting
        Dim dtTrans As DataTable
        Dim dtSum As DataTable
        Dim brno As Integer
        Dim mbranno As Integer
        Dim mgroupacct As String
        Dim macctcode As String
        Dim mgroupdesc As String
        Dim mdocdays As Double
        Dim mdueamnt As Double
        Dim mcollamnt As Double
        Dim mbalamnt As Double
        Dim mscale1, mscale2, mscale3, mscale4, mscale5 As Double
        Dim mrowno As Integer
        Dim I As Integer
        Dim J As Integer

        ' First query: debit documents. gltran rows with drcrsign > 0 contribute their amount, and
        ' gltranlink rows with a non-zero dramount contribute it under dracctcode. Both parts drop
        ' cancelled rows and rows dated after the calculation date. Rows are grouped per document,
        ' and documents whose summed due is zero are dropped. CollAmnt starts at 0 and BalAmnt
        ' equals DueAmnt, and the allocation loop below changes both.
        mQuery = ""
        mQuery = mQuery & "select dt.BranCode,dt.AcctCode,z.AcctDesc,dt.vochdate as DocDate,dt.vochtype as DocType,dt.vochno as DocNumber,"
        mQuery = mQuery & "dt.CreditDays,"
        ' DocDays counts days from the document date to the calculation date. For example, a
        ' voucher dated ten days before calcdate gives 10. This value decides the age bucket.
        mQuery = mQuery & "DATEDIFF(day,dt.vochdate,'" & Format(mcalcdate, sDtQuery) & "') as DocDays,"
        mQuery = mQuery & "sum(dt.DueAmnt) as DueAmnt,0 as CollAmnt,sum(dt.DueAmnt) as BalAmnt,"
        ' The zero literals give the result five numeric columns with room for large amounts. The
        ' aging loop later writes each document's balance into exactly one of them.
        mQuery = mQuery & "000000000000.00 as Scale1,000000000000.00 as Scale2,000000000000.00 as Scale3,000000000000.00 as Scale4,000000000000.00 as Scale5 "
        mQuery = mQuery & "from ("
        mQuery = mQuery & "select a.brancode,a.acctcode,a.vochdate,a.vochtype,a.vochno,isnull(c.creddays,0) as CreditDays,"
        mQuery = mQuery & "isnull(a.amount,0) as DueAmnt,0 as collamnt,isnull(a.amount,0) as BalAmnt "
        mQuery = mQuery & "from ((gltran" & sYearTag & " a "
        mQuery = mQuery & "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.acctcode) "
        mQuery = mQuery & "left join glmast" & sYearTag & " c on c.brancode=a.brancode and c.vochtype=a.vochtype and c.vochno=a.vochno) "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.drcrsign>0 "
        mQuery = mQuery & "and a.vochdate<='" & Format(mcalcdate, sDtQuery) & "' "
        If Len(Trim(sbranlist)) > 0 Then
            mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        End If
        ' A typed account code replaces the account-type filter entirely, so any account can be
        ' aged that way. Single quotes in the code are doubled before it is placed in the SQL
        ' literal.
        If Len(Trim(acctcode.Text)) <> 0 Then
            mQuery = mQuery & "and a.acctcode='" & Replace(Trim(acctcode.Text), "'", "''") & "' "
        Else
            mQuery = mQuery & "and b.accttype in('CUSTOMER PAYABLE','ACCOUNTS RECEIVABLE','CUSTOMERS','PARTIES') "
        End If
        mQuery = mQuery & "union all "
        mQuery = mQuery & "select a.brancode,a.dracctcode,a.vochdate,a.vochtype,a.vochno,isnull(c.creddays,0) as CreditDays,"
        mQuery = mQuery & "isnull(a.dramount,0) as DueAmnt,0,isnull(a.cramount,0) "
        mQuery = mQuery & "from ((gltranlink" & sYearTag & " a "
        mQuery = mQuery & "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.dracctcode) "
        mQuery = mQuery & "left join glmast" & sYearTag & " c on c.brancode=a.brancode and c.vochtype=a.vochtype and c.vochno=a.vochno) "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.dramount,0)<>0 "
        mQuery = mQuery & "and a.vochdate<='" & Format(mcalcdate, sDtQuery) & "' "
        If Len(Trim(sbranlist)) > 0 Then
            mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        End If
        If Len(Trim(acctcode.Text)) <> 0 Then
            mQuery = mQuery & "and a.dracctcode='" & Replace(Trim(acctcode.Text), "'", "''") & "' "
        Else
            mQuery = mQuery & "and b.accttype in('CUSTOMER PAYABLE','ACCOUNTS RECEIVABLE','CUSTOMERS','PARTIES') "
        End If
        ' The outer query only sums dt.DueAmnt. The third column of the gltranlink part (cramount,
        ' under the first part's BalAmnt name) does not reach the result.
        mQuery = mQuery & ") dt "
        mQuery = mQuery & "left join glaccts z on z.brancode=dt.brancode and z.acctcode=dt.acctcode "
        mQuery = mQuery & "group by dt.brancode,dt.acctcode,z.acctdesc,dt.vochdate,dt.vochtype,dt.vochno,dt.CreditDays "
        mQuery = mQuery & "having sum(dt.DueAmnt)<>0 "
        ' Positions 1 to 6 are branch, account, name, date, type and number. The allocation loop
        ' relies on each account's rows being adjacent and ordered oldest first.
        mQuery = mQuery & "order by 1,2,3,4,5,6  "
        dtTrans = getdataseq(dsnCompType, dsnCompStr, mQuery)

        ' Second query: credits per branch and account. These are gltran rows with drcrsign <= 0
        ' and gltranlink rows with a non-zero cramount under cracctcode, using the same date,
        ' branch and account filters as the first query. The allocation below only uses an
        ' account's sum when it is positive.
        mQuery = ""
        mQuery = mQuery & "select dtt.brancode,dtt.acctcode,sum(dtt.collamnt) as collamnt "
        mQuery = mQuery & "from ("
        mQuery = mQuery & "select a.brancode,a.acctcode,isnull(a.amount,0) as collamnt "
        mQuery = mQuery & "from gltran" & sYearTag & " a "
        mQuery = mQuery & "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.acctcode "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.drcrsign<=0 "
        mQuery = mQuery & "and a.vochdate<='" & Format(mcalcdate, sDtQuery) & "' "
        If Len(Trim(sbranlist)) > 0 Then
            mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        End If
        If Len(Trim(acctcode.Text)) <> 0 Then
            mQuery = mQuery & "and a.acctcode='" & Replace(Trim(acctcode.Text), "'", "''") & "' "
        Else
            mQuery = mQuery & "and b.accttype in('CUSTOMER PAYABLE','ACCOUNTS RECEIVABLE','CUSTOMERS','PARTIES') "
        End If
        mQuery = mQuery & "union all "
        mQuery = mQuery & "select a.brancode,a.cracctcode,isnull(a.cramount,0) as collamnt "
        mQuery = mQuery & "from gltranlink" & sYearTag & " a "
        mQuery = mQuery & "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.cracctcode "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and isnull(a.cramount,0)<>0 "
        mQuery = mQuery & "and a.vochdate<='" & Format(mcalcdate, sDtQuery) & "' "
        If Len(Trim(sbranlist)) > 0 Then
            mQuery = mQuery & "and a.brancode in(" & sbranlist & ") "
        End If
        If Len(Trim(acctcode.Text)) <> 0 Then
            mQuery = mQuery & "and a.cracctcode='" & Replace(Trim(acctcode.Text), "'", "''") & "' "
        Else
            mQuery = mQuery & "and b.accttype in('CUSTOMER PAYABLE','ACCOUNTS RECEIVABLE','CUSTOMERS','PARTIES') "
        End If
        mQuery = mQuery & ") dtt "
        mQuery = mQuery & "group by dtt.brancode,dtt.acctcode "
        mQuery = mQuery & "order by 1,2 "
        dtSum = getdataseq(dsnCompType, dsnCompStr, mQuery)
        ' With no credit rows the allocation is skipped, and every document keeps a balance equal
        ' to its due amount.
        If dtSum.Rows.Count > 0 Then
            mbranno = 0
            macctcode = "."
            mcollamnt = 0
            ' Walks the documents of each account oldest first, applying that account's credit
            ' total until it is used up. The starting account "." never equals a real code, so the
            ' first row always starts a group.
            For I = 0 To dtTrans.Rows.Count - 1
                If mbranno <> Val(dtTrans.Rows(I)("brancode")) Or macctcode <> dtTrans.Rows(I)("acctcode") Then
                    mbranno = dtTrans.Rows(I)("brancode")
                    macctcode = dtTrans.Rows(I)("acctcode")
                    mcollamnt = 0
                    ' Linear search of the credit sums for the current branch and account. An
                    ' account with no credit row keeps mcollamnt at 0, and its documents stay
                    ' fully due.
                    For J = 0 To dtSum.Rows.Count - 1
                        If dtSum.Rows(J)("brancode") = mbranno And dtSum.Rows(J)("acctcode") = macctcode Then
                            mcollamnt = Val(dtSum.Rows(J)("collamnt"))
                            Exit For
                        End If
                    Next
                End If
                ' Only documents with a positive balance take credit. Example with 150 of credit
                ' and documents of 100 then 80: the first gets 100 collected and a balance of 0,
                ' leaving 50. The second then gets 50 collected and a balance of 30.
                If mbranno = Val(dtTrans.Rows(I)("brancode")) And macctcode = dtTrans.Rows(I)("acctcode") And mcollamnt > 0 And Val(dtTrans.Rows(I)("balamnt")) > 0 Then
                    If Val(dtTrans.Rows(I)("balamnt")) >= mcollamnt Then
                        dtTrans.Rows(I)("collamnt") = Val(dtTrans.Rows(I)("collamnt")) + mcollamnt
                        mcollamnt = 0
                        dtTrans.Rows(I)("balamnt") = Val(dtTrans.Rows(I)("dueamnt")) - Val(dtTrans.Rows(I)("collamnt"))
                    Else
                        dtTrans.Rows(I)("collamnt") = Val(dtTrans.Rows(I)("collamnt")) + Val(dtTrans.Rows(I)("balamnt"))
                        ' The remaining credit must be reduced using the old balance, before the
                        ' next line recomputes the balance from due minus collected.
                        mcollamnt = mcollamnt - Val(dtTrans.Rows(I)("balamnt"))
                        dtTrans.Rows(I)("balamnt") = Val(dtTrans.Rows(I)("dueamnt")) - Val(dtTrans.Rows(I)("collamnt"))
                    End If
                End If
            Next
        End If
        ' Committing here leaves every row Unchanged. Delete in the next loop then only marks a
        ' row as Deleted instead of removing it, so the row indices stay valid while the loop
        ' runs.
        dtTrans.AcceptChanges()

        ' Fully collected documents are marked for removal. Each remaining document's balance goes
        ' into the first bucket whose upper bound covers its age. With bounds 30, 60, 90 and 120,
        ' a document 45 days old lands in scale2, one 120 days old in scale4, and one 200 days old
        ' in scale5.
        For I = 0 To dtTrans.Rows.Count - 1
            If Val(dtTrans.Rows(I)("balamnt")) <= 0 Then
                dtTrans.Rows(I).Delete()
            Else
                mdocdays = Val(dtTrans.Rows(I)("docdays"))
                If mdocdays <= sAgePerd1 Then
                    dtTrans.Rows(I)("scale1") = Val(dtTrans.Rows(I)("balamnt"))
                Else
                    If mdocdays > sAgePerd1 And mdocdays <= sAgePerd2 Then
                        dtTrans.Rows(I)("scale2") = Val(dtTrans.Rows(I)("balamnt"))
                    Else
                        If mdocdays > sAgePerd2 And mdocdays <= sAgePerd3 Then
                            dtTrans.Rows(I)("scale3") = Val(dtTrans.Rows(I)("balamnt"))
                        Else
                            If mdocdays > sAgePerd3 And mdocdays <= sAgePerd4 Then
                                dtTrans.Rows(I)("scale4") = Val(dtTrans.Rows(I)("balamnt"))
                            Else
                                dtTrans.Rows(I)("scale5") = Val(dtTrans.Rows(I)("balamnt"))
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' This removes the rows marked Deleted above, so the totals, the summary grouping and the
        ' grid never see them.
        dtTrans.AcceptChanges()
        ' Keeps only documents past their credit period. A document with credit days 30 and
        ' DocDays 30 is removed, while DocDays 31 keeps it. Documents with zero credit days are
        ' always kept.
        If ShowCLmtExceed.Checked = True Then
            For I = 0 To dtTrans.Rows.Count - 1
                If Val(dtTrans.Rows(I)("creditdays")) > 0 Then
                    If Val(dtTrans.Rows(I)("balamnt")) > 0 Then
                        If Val(dtTrans.Rows(I)("docdays")) > Val(dtTrans.Rows(I)("creditdays")) Then

                        Else
                            dtTrans.Rows(I).Delete()
                        End If
                    End If
                End If
            Next
            dtTrans.AcceptChanges()

        End If

        dtTable = dtTrans


        ' Totals come from the rows left after all the filtering. Errors in this block are
        ' ignored. The format "#,#00.00" shows at least two integer digits, so 5 becomes "05.00"
        ' and 1234.5 becomes "1,234.50".
        On Error Resume Next
        tbalance.Text = dtTable.Compute("sum(BalAmnt)", "")
        tscale1.Text = dtTable.Compute("sum(scale1)", "")
        tscale2.Text = dtTable.Compute("sum(scale2)", "")
        tscale3.Text = dtTable.Compute("sum(scale3)", "")
        tscale4.Text = dtTable.Compute("sum(scale4)", "")
        tscale5.Text = dtTable.Compute("sum(scale5)", "")
        tbalance.Text = Format(Val(tbalance.Text), "#,#00.00")
        tscale1.Text = Format(Val(tscale1.Text), "#,#00.00")
        tscale2.Text = Format(Val(tscale2.Text), "#,#00.00")
        tscale3.Text = Format(Val(tscale3.Text), "#,#00.00")
        tscale4.Text = Format(Val(tscale4.Text), "#,#00.00")
        tscale5.Text = Format(Val(tscale5.Text), "#,#00.00")
        On Error GoTo 0

        On Error Resume Next
        ' Clearing the columns removes the previous run's layout so the columns are rebuilt from
        ' the new source. Errors while clearing are ignored.
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        On Error GoTo 0

        If ShowDocWise.Checked = True Then
            DataGridView1.DataSource = dtTable.DefaultView
        Else
            ' Summary layout: one row per branch and account. The amounts are stored as rounded
            ' numbers in string columns, and rowid numbers the rows from 1.
            Dim dtNewTable As New DataTable
            dtNewTable.Columns.Add("rowid", GetType(Integer))
            dtNewTable.Columns.Add("brancode", GetType(String))
            dtNewTable.Columns.Add("acctcode", GetType(String))
            dtNewTable.Columns.Add("acctdesc", GetType(String))
            dtNewTable.Columns.Add("dueamnt", GetType(String))
            dtNewTable.Columns.Add("collamnt", GetType(String))
            dtNewTable.Columns.Add("balamnt", GetType(String))
            dtNewTable.Columns.Add("scale1", GetType(String))
            dtNewTable.Columns.Add("scale2", GetType(String))
            dtNewTable.Columns.Add("scale3", GetType(String))
            dtNewTable.Columns.Add("scale4", GetType(String))
            dtNewTable.Columns.Add("scale5", GetType(String))

            ' brno 0 and account "." act as a sentinel that no real row matches, so the first
            ' document always opens a group.
            brno = 0
            mgroupacct = "."
            mgroupdesc = ""
            mrowno = 0
            mdueamnt = 0
            mcollamnt = 0
            mbalamnt = 0
            mscale1 = 0
            mscale2 = 0
            mscale3 = 0
            mscale4 = 0
            mscale5 = 0
            For I = 0 To dtTrans.Rows.Count - 1
                ' On a branch or account change, the finished group is emitted only if its due
                ' total is nonzero. This also suppresses the empty sentinel group before the first
                ' row.
                If brno <> Val(dtTrans.Rows(I)("brancode")) Or mgroupacct <> dtTrans.Rows(I)("acctcode") Then
                    If mdueamnt <> 0 Then
                        mrowno += 1
                        dtNewTable.Rows.Add(mrowno, brno, mgroupacct, mgroupdesc, Math.Round(mdueamnt, 2), Math.Round(mcollamnt, 2), Math.Round(mbalamnt, 2), Math.Round(mscale1, 2), Math.Round(mscale2, 2), Math.Round(mscale3, 2), Math.Round(mscale4, 2), Math.Round(mscale5, 2))
                    End If
                    brno = Val(dtTrans.Rows(I)("brancode"))
                    mgroupacct = dtTrans.Rows(I)("acctcode")
                    mgroupdesc = dtTrans.Rows(I)("acctdesc")
                    mdueamnt = 0
                    mcollamnt = 0
                    mbalamnt = 0
                    mscale1 = 0
                    mscale2 = 0
                    mscale3 = 0
                    mscale4 = 0
                    mscale5 = 0
                End If
                If brno = Val(dtTrans.Rows(I)("brancode")) And mgroupacct = dtTrans.Rows(I)("acctcode") Then
                    mdueamnt += Val(dtTrans.Rows(I)("dueamnt"))
                    mcollamnt += Val(dtTrans.Rows(I)("collamnt"))
                    mbalamnt += Val(dtTrans.Rows(I)("balamnt"))
                    mscale1 += Val(dtTrans.Rows(I)("scale1"))
                    mscale2 += Val(dtTrans.Rows(I)("scale2"))
                    mscale3 += Val(dtTrans.Rows(I)("scale3"))
                    mscale4 += Val(dtTrans.Rows(I)("scale4"))
                    mscale5 += Val(dtTrans.Rows(I)("scale5"))
                End If
            Next
            ' The last group has no following row to trigger the break, so it is flushed here.
            If mdueamnt <> 0 Then
                mrowno += 1
                dtNewTable.Rows.Add(mrowno, brno, mgroupacct, mgroupdesc, Math.Round(mdueamnt, 2), Math.Round(mcollamnt, 2), Math.Round(mbalamnt, 2), Math.Round(mscale1, 2), Math.Round(mscale2, 2), Math.Round(mscale3, 2), Math.Round(mscale4, 2), Math.Round(mscale5, 2))
            End If
            dtNewTable.AcceptChanges()
            DataGridView1.DataSource = dtNewTable.DefaultView
        End If

        DataGridView1.ReadOnly = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' Columns are addressed by name, so these names must match the columns of whichever table
        ' was bound.
        With DataGridView1
            .Columns("rowid").HeaderText = "S.No"
            .Columns("rowid").Visible = False
            .Columns("brancode").HeaderText = "Branch"
            .Columns("brancode").Width = 120
            .Columns("acctcode").HeaderText = "Code"
            .Columns("acctcode").Width = 100
            .Columns("acctdesc").HeaderText = "Name"
            .Columns("acctdesc").Width = 250
            If ShowDocWise.Checked = True Then
                .Columns("creditdays").HeaderText = "Credit Days"
                .Columns("creditdays").Width = 100
                .Columns("docdate").HeaderText = "DocDate"
                .Columns("docdate").Width = 80
                .Columns("doctype").HeaderText = "DocType"
                .Columns("doctype").Width = 80
                .Columns("docnumber").HeaderText = "DocNumber"
                .Columns("docnumber").Width = 80
                .Columns("docdays").HeaderText = "DocDays"
                .Columns("docdays").Width = 80
                .Columns("docdate").Visible = ShowDocWise.Checked
                .Columns("doctype").Visible = ShowDocWise.Checked
                .Columns("docnumber").Visible = ShowDocWise.Checked
                .Columns("docdays").Visible = ShowDocWise.Checked
            End If
            .Columns("dueamnt").HeaderText = "Due Amount"
            .Columns("dueamnt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("dueamnt").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("dueamnt").DefaultCellStyle.Format = "#,##0.00"
            .Columns("dueamnt").Width = 100
            .Columns("collamnt").HeaderText = "Collection"
            .Columns("collamnt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("collamnt").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("collamnt").DefaultCellStyle.Format = "#,##0.00"
            .Columns("collamnt").Width = 100
            .Columns("balamnt").HeaderText = "Balance"
            .Columns("balamnt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("balamnt").DefaultCellStyle.BackColor = Color.LightGray
            .Columns("balamnt").DefaultCellStyle.Format = "#,##0.00"
            .Columns("balamnt").Width = 100
            ' Headers follow the bucket bounds used above. With bounds 30, 60, 90 and 120 they
            ' read Bw_1_30, Bw_31_60, Bw_61_90, Bw_91_120 and Abv_120. Trim removes the leading
            ' space that Str gives positive numbers.
            .Columns("scale1").HeaderText = "Bw_1_" & Trim(Str(sAgePerd1)) & ""
            .Columns("scale1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("scale1").DefaultCellStyle.Format = "#,##0.00"
            .Columns("scale1").Width = 80
            .Columns("scale2").HeaderText = "Bw_" & Trim(Str(sAgePerd1 + 1)) & "_" & Trim(Str(sAgePerd2)) & ""
            .Columns("scale2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("scale2").DefaultCellStyle.Format = "#,##0.00"
            .Columns("scale2").Width = 80
            .Columns("scale3").HeaderText = "Bw_" & Trim(Str(sAgePerd2 + 1)) & "_" & Trim(Str(sAgePerd3)) & ""
            .Columns("scale3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("scale3").DefaultCellStyle.Format = "#,##0.00"
            .Columns("scale3").Width = 80
            .Columns("scale4").HeaderText = "Bw_" & Trim(Str(sAgePerd3 + 1)) & "_" & Trim(Str(sAgePerd4)) & ""
            .Columns("scale4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("scale4").DefaultCellStyle.Format = "#,##0.00"
            .Columns("scale4").Width = 80
            .Columns("scale5").HeaderText = "Abv_" & Trim(Str(sAgePerd4)) & ""
            .Columns("scale5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("scale5").DefaultCellStyle.Format = "#,##0.00"
            .Columns("scale5").Width = 80
        End With

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        RefrPrnt(1)
    End Sub

    ''' <summary>
    ''' Values 1 and 2 both build the HTML report and show it in a modal ShowHTMLRpt dialog. Any
    ''' other value does nothing after the empty-grid check.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        misErrors = Nothing
        If misErrors > 0 Then
            Exit Sub
        End If
        ' The check is on grid rows, so printing needs a Show Report run that left at least one
        ' row.
        If DataGridView1.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If
        If destout = 1 Or destout = 2 Then
            Me.Cursor = Cursors.Default
            Dim mHtml As String = ConvertToHtml()
            Me.Cursor = Cursors.Default
            Dim oForm As New ShowHTMLRpt
            With oForm
                .WebBrowser1.DocumentText = mHtml
                .ShowDialog()
            End With
        End If
        Exit Sub

    End Sub


    Private Sub ValraTro_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds an HTML table from the grid as it currently stands: headers, cells, then a totals row
    ''' taken from the total text boxes. Columns are chosen by name rather than visibility, so the
    ''' hidden rowid column is still printed.
    ''' </summary>
    Private Function ConvertToHtml() As String
        Dim reporttoprint As New StringBuilder()
        reporttoprint.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        reporttoprint.Append("<head>")
        reporttoprint.Append("<title>")
        reporttoprint.Append("</title>")
        reporttoprint.Append("<style>")
        reporttoprint.Append("p.ex1 {")
        reporttoprint.Append("padding-bottom: 25px;")
        reporttoprint.Append("}")
        reporttoprint.Append("</style>")
        reporttoprint.Append("</head>")
        reporttoprint.Append("<body>")
        reporttoprint.Append("<br />")
        reporttoprint.Append("<center><h1>" & scompnameprint & "</center></h1>")
        reporttoprint.Append("<center><h3>Customer Aging Statement</center></h3>")
        reporttoprint.Append("<center><h3>As On dated : " & Format(calcdate.Value, sDtFormatMMM) & "</center></h3>")
        reporttoprint.Append("<br />")

        ' The tests below use substring matching against this comma list. CREDITDAYS does not
        ' appear in it, so credit days are left out of the printed report.
        Dim rptReqFields As String = "ROWID,BRANCODE,ACCTCODE,ACCTDESC,DOCDATE,DOCTYPE,DOCNUMBER,DOCDAYS,DUEAMNT,COLLAMNT,BALAMNT,SCALE1,SCALE2,SCALE3,SCALE4,SCALE5"
        Dim rptRightAlign As String = "ROWID,DUEAMNT,COLLAMNT,BALAMNT,SCALE1,SCALE2,SCALE3,SCALE4,SCALE5"

        reporttoprint.Append("<p class='ex1'>")
        reporttoprint.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        reporttoprint.Append("style='border: solid 1px blue; font-size: x-small;'>")

        reporttoprint.Append("<tr align='center' valign='top'>")
        For j As Integer = 0 To DataGridView1.Columns.Count - 1
            If rptReqFields.Contains(DataGridView1.Columns(j).Name.ToUpper()) Then
                reporttoprint.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                reporttoprint.Append(DataGridView1.Columns(j).HeaderText)
                reporttoprint.Append("</td>")
            End If
        Next
        reporttoprint.Append("</tr>")

        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            reporttoprint.Append("<tr align='left' valign='top'>")
            For j As Integer = 0 To DataGridView1.Columns.Count - 1
                If rptReqFields.Contains(DataGridView1.Columns(j).Name.ToUpper()) Then
                    If rptRightAlign.Contains(DataGridView1.Columns(j).Name.ToUpper()) Then
                        reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
                        ' Null or blank cells print as a non-breaking space so the bordered cell
                        ' still renders.
                        If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                            reporttoprint.Append("&nbsp")
                        ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                            reporttoprint.Append("&nbsp")
                        Else
                            If DataGridView1.Columns(j).Name.ToUpper() = "ROWID" Then
                                reporttoprint.Append(Val(DataGridView1.Rows(i).Cells(j).Value))
                            Else
                                ' Amounts use the same "#,#00.00" format as the total boxes, so
                                ' printed figures match the totals row rather than the grid's
                                ' "#,##0.00".
                                reporttoprint.Append(Format(Val(DataGridView1.Rows(i).Cells(j).Value), "#,#00.00"))
                            End If
                        End If
                        reporttoprint.Append("</td>")
                    Else
                        If DataGridView1.Columns(j).Name.ToUpper().Contains("DATE") Then
                            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
                            If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                                reporttoprint.Append("&nbsp")
                            ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                                reporttoprint.Append("&nbsp")
                            Else
                                ' Any column whose name contains DATE is cut to the first 10
                                ' characters of the value's string form, dropping the time part.
                                reporttoprint.Append(Mid(DataGridView1.Rows(i).Cells(j).Value, 1, 10))
                            End If
                            reporttoprint.Append("</td>")
                        Else
                            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
                            If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                                reporttoprint.Append("&nbsp")
                            ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                                reporttoprint.Append("&nbsp")
                            Else
                                reporttoprint.Append(DataGridView1.Rows(i).Cells(j).Value)
                            End If
                            reporttoprint.Append("</td>")
                        End If
                    End If
                End If
            Next
            reporttoprint.Append("</tr>")
        Next

        ' The totals row is padded with leading empty cells. In the summary layout, five blanks
        ' cover S.No through Due, the label falls under Collection, and the figures line up under
        ' Balance and the five scales.
        If ShowDocWise.Checked = True Then
            reporttoprint.Append("<tr align='center' valign='top'>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("Total : ")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tbalance.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale1.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale2.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale3.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
            reporttoprint.Append(Trim(tscale4.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
            reporttoprint.Append(Trim(tscale5.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("</tr>")
        Else
            reporttoprint.Append("<tr align='center' valign='top'>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append("Total : ")
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tbalance.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale1.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale2.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            reporttoprint.Append(Trim(tscale3.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
            reporttoprint.Append(Trim(tscale4.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
            reporttoprint.Append(Trim(tscale5.Text))
            reporttoprint.Append("</td>")
            reporttoprint.Append("</tr>")
        End If

        reporttoprint.Append("</table>")
        reporttoprint.Append("</p>")
        reporttoprint.Append("</body>")
        reporttoprint.Append("</html>")
        Return reporttoprint.ToString()
    End Function

    ''' <summary>
    ''' Checks every branch. Show Report then builds the IN list from all of them.
    ''' </summary>
    Private Sub BranAll_Click(sender As Object, e As EventArgs) Handles BranAll.Click
        Dim I As Integer
        BranchList.ClearSelected()
        For I = 0 To BranchList.Items.Count - 1
            BranchList.SetItemCheckState(I, CheckState.Checked)
        Next
    End Sub

    ''' <summary>
    ''' Restores the default selection that Load sets. Load compares the raw brancode field with
    ''' sBranCode, while this compares Val of the code prefix taken from the item text.
    ''' </summary>
    Private Sub BranDefault_Click(sender As Object, e As EventArgs) Handles BranDefault.Click

        Dim I As Integer
        BranchList.ClearSelected()
        For I = 0 To BranchList.Items.Count - 1
            BranchList.SelectedItem = I
            ' This uses the same branch code rule as Show Report. Every item other than the user's
            ' branch is unchecked.
            If Val(Split(UCase(BranchList.Items(I).ToString), " - ")(0)) = sBranCode Then
                BranchList.SetItemCheckState(I, CheckState.Checked)
            Else
                BranchList.SetItemCheckState(I, CheckState.Unchecked)
            End If
        Next

    End Sub
End Class
