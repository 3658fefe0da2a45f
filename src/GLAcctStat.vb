' Shows a ledger statement for one general-ledger account over a date range and a set of checked
' branches, with a running balance on every row and debit, credit and closing totals, and can turn
' that statement into an HTML page to view or save as an .xls file. Load, the Show button and the
' First, Back, Forward and Last buttons each settle on an account code in acctcdfm, look up its
' description and then call ShowLedger. ShowLedger runs one combined query, fills the grid and
' writes the totals into ttrdr, ttrcr and tclosamnt. ConvertToHtmlFile reads only the grid's
' visible columns, those totals boxes and the dates ShowLedger last used, so it reflects the last
' ShowLedger run. The dates mdatefm and mdateto and the branch list sbranlist are shared between
' these steps, and sbranlist is rebuilt only by the Show button.
Imports MySql.Data.MySqlClient
Imports System.Text
Imports iTextSharp.text
Imports System.IO
Imports iTextSharp.text.pdf
Imports System.Net.Mail

Public Class GLAcctStat
    Private misErrors As Integer
    Dim mQuery As String, TmpQuery As String, mErrMessage As String
    ''' <summary>
    ''' Filled in Load from characters 1 to 4 of sAccess, where a "1" grants the right; AlowPrnt
    ''' decides whether the print button is shown.
    ''' </summary>
    Dim AlowAdd As Boolean, AlowEdt As Boolean, AlowDel As Boolean, AlowPrnt As Boolean
    Dim dtTable As DataTable
    ''' <summary>
    ''' AlowExport and AlowEmail come from characters 6 and 7 of sAccess in Load.
    ''' </summary>
    Dim macctcode As String, AlowExport As Boolean, AlowEmail As Boolean
    ''' <summary>
    ''' Set from mdatefm and mdateto each time ShowLedger runs, so they keep the range of the rows
    ''' now in the grid after the pickers move on.
    ''' </summary>
    Dim mshowndatefm As Date, mshowndateto As Date
    ''' <summary>
    ''' Enter in a TextBox, ComboBox or DateTimePicker is sent on as Tab so focus walks to the next
    ''' control, and True marks the key as handled. Every other key, and Enter in any other control,
    ''' goes to the base handler. The control is matched by its exact type name, so a control of a
    ''' derived type with another name gets normal Enter handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim kpd As Keys
        ' The key comes from the message's WParam, which holds the key code without modifier bits,
        ' so Shift+Enter or Ctrl+Enter also count as Enter here.
        kpd = msg.WParam.ToInt32
        Select Case kpd
            Case Keys.Enter
                Select Case Me.ActiveControl.GetType.Name.ToUpper
                    Case "TextBox".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case "ComboBox".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case "DateTimePicker".ToUpper
                        SendKeys.Send("{tab}")
                        Return True
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil; the account-code filters use it.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    Private Sub GLAcctStat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AsmVersion As String = "", AsmModule As String
        ' The window title carries the file version of this form's assembly, read from the DLL
        ' under sComponentPath; if that file is not there, the version part is left blank.
        AsmModule = Me.GetType.Assembly.GetName.Name + ".dll"
        If IO.File.Exists(sComponentPath & "\" & AsmModule) Then
            Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & AsmModule)
            AsmVersion = info.FileVersion.ToString
        End If
        Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Ver. " & AsmVersion
        ' Mid is 1-based and returns an empty string past the end, so a short sAccess leaves the
        ' later flags False.
        AlowAdd = Mid(sAccess, 1, 1) = "1"
        AlowEdt = Mid(sAccess, 2, 1) = "1"
        AlowDel = Mid(sAccess, 3, 1) = "1"
        AlowPrnt = Mid(sAccess, 4, 1) = "1"
        AlowExport = Mid(sAccess, 6, 1) = "1"
        AlowEmail = Mid(sAccess, 7, 1) = "1"

        cmdPrnt.Visible = AlowPrnt
        cmdPrnt.Enabled = True
        ' The last used dates are restored from the parameters folder; errors while reading them
        ' are ignored, and mdatefm and mdateto then keep their earlier values.
        On Error Resume Next
        If System.IO.File.Exists(sStartupPath & "\parameters\datefm.txt") Then
            mdatefm = System.IO.File.ReadAllText(sStartupPath & "\parameters\datefm.txt")
        End If
        If System.IO.File.Exists(sStartupPath & "\parameters\dateto.txt") Then
            mdateto = System.IO.File.ReadAllText(sStartupPath & "\parameters\dateto.txt")
        End If
        On Error GoTo 0
        ' The pickers show the restored range. The Show button writes these same files back in
        ' sDtQuery format.
        datefm.Value = mdatefm : dateto.Value = mdateto

        Dim W_ROWC As Integer
        BranchList.Enabled = True
        BranchList.Items.Clear()
        ' The list is cleared before filling, so item index W_ROWC matches the row index and
        ' SetItemCheckState checks the right item. Only the branch equal to sBranCode starts
        ' checked. Items read "code - description", and the Show button and BranDefault take the
        ' code back from the text before the hyphen.
        With dtbranches
            For W_ROWC = 0 To .Rows.Count - 1
                BranchList.Items.Add(.Rows(W_ROWC)("brancode") & " - " & .Rows(W_ROWC)("brandesc"))
                If .Rows(W_ROWC)("brancode") = sBranCode Then
                    BranchList.SetItemCheckState(W_ROWC, CheckState.Checked)
                End If
            Next
        End With

        ' With one branch the branch controls are hidden. The default branch is still checked in
        ' the list.
        BranchList.Visible = snoofbranches > 1
        BranAll.Visible = snoofbranches > 1
        BranDefault.Visible = snoofbranches > 1

        ' A non-blank sLinkDoc preloads the account code, and the statement is then shown at once
        ' without the Show button.
        If Len(Trim(sLinkDoc)) <> 0 Then
            acctcdfm.Text = sLinkDoc
        End If

        ' This path does not rebuild sbranlist, so ShowLedger uses whatever sbranlist already
        ' holds and adds no branch filter when it is blank.
        If Len(Trim(acctcdfm.Text)) > 0 Then
            mdatefm = datefm.Value : mdateto = dateto.Value
            misErrors = 0
            If misErrors > 0 Then
                Exit Sub
            End If
            ShowLedger()
        End If

    End Sub
    ''' <summary>
    ''' The code picked in the lookup becomes the account. Its description is read for the default
    ''' branch sBranCode only, and is left unchanged when no active account matches. Writing
    ''' acctcdfm.Text also fires TextChanged, which runs the same lookup.
    ''' </summary>
    Private Sub h_acctcdfm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_acctcdfm.Click
        acctcdfm.Text = HelpShow("acctcode", Me.Name, acctcdfm.Text, "acctcode")
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then
            acctcdfm_desc.Text = IIf(IsDBNull(dtTable.Rows(0)("acctdesc")), "", dtTable.Rows(0)("acctdesc"))
        End If
        acctcdfm.Focus()
    End Sub

    ''' <summary>
    ''' F2 opens the same account lookup as the help button; the description is refreshed by the
    ''' TextChanged handler.
    ''' </summary>
    Private Sub acctcdfm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles acctcdfm.KeyDown
        If e.KeyCode = Keys.F2 Then
            acctcdfm.Text = HelpShow("acctcode", Me.Name, acctcdfm.Text, "acctcode")
            acctcdfm.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Saves the picker dates, enforces the report-day limit, builds the branch list from the
    ''' checked items, picks an account if none is entered, refreshes the description and then calls
    ''' ShowLedger.
    ''' </summary>
    Private Sub cmdShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowReport.Click
        mdatefm = datefm.Value : mdateto = dateto.Value
        On Error Resume Next
        ' The dates are saved before any check, so a range the limit rejects is still stored.
        ' Write errors are ignored so the report still runs.
        System.IO.File.WriteAllText(sStartupPath & "\parameters\datefm.txt", Format(mdatefm, sDtQuery))
        System.IO.File.WriteAllText(sStartupPath & "\parameters\dateto.txt", Format(mdateto, sDtQuery))
        On Error GoTo 0

        ' A limit of 0 means no limit. Only the from-date is checked, counting days to today
        ' inclusive. Example: limit 90 and a from-date 100 days ago gives 101, which is over. The
        ' range is reset to today minus 89, the earliest date the limit allows, through 30 days
        ' after that, and the report is not shown.
        If sReportLimitDays <> 0 Then
            Dim ReportDays As Integer = DateDiff(DateInterval.Day, mdatefm, Now()) + 1
            If ReportDays > sReportLimitDays Then
                mdatefm = Now.AddDays((sReportLimitDays - 1) * -1)
                mdateto = mdatefm.AddDays(30)
                MsgBox("Please dont use date beyond { " & Format(mdatefm, sDtFormatMMM) & " } ")
                datefm.Value = mdatefm : dateto.Value = mdateto

                Exit Sub
            End If
        End If

        ' sbranlist becomes a comma list of branch codes cut from the checked items' text.
        ' Example: "12 - MAIN" and "15 - EAST" give "12 ,15 ". Only the piece before the first
        ' hyphen is kept. ShowLedger puts the list into an unquoted "in(...)" filter.
        sbranlist = ""
        For Each itmChecked In BranchList.CheckedItems
            If Len(Trim(sbranlist)) <> 0 Then sbranlist = sbranlist & ","
            Dim strList As String
            Dim Values() As String
            Dim strCode As String
            strList = UCase(itmChecked.ToString)
            Values = strList.Split(New String() {"-"}, StringSplitOptions.RemoveEmptyEntries)
            For Each strCode In Values
                sbranlist = sbranlist & strCode
                Exit For
            Next
        Next

        ' With no branch checked the report stops here, after the dates have already been saved.
        If Not (Len(Trim(sbranlist)) > 0) Then
            MsgBox("Invalid Branch Selection!") : Exit Sub
        End If

        misErrors = 0
        ' A blank account falls back to the lowest active code of branch sBranCode with
        ' ctrldetl=2. If there is none, MIN returns NULL, the code stays blank and ShowLedger
        ' finds no rows.
        If Not (Len(Trim(acctcdfm.Text)) > 0) Then
            mQuery = "Select min(acctcode) as acctcode from glaccts" & sYearTag & " "
            mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " and ctrldetl=2 "
            If Len(Trim(acctcdfm.Text)) Then
                mQuery = mQuery + "and acctcode between '" & SqlText(acctcdfm.Text) & "' and '" & SqlText(acctcdfm.Text) & "' "
            End If
            mQuery = mQuery + "order by acctcode "
            Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
            If dtTable.Rows.Count >= 1 Then acctcdfm.Text = IIf(IsDBNull(dtTable.Rows(0)("acctcode")), "", dtTable.Rows(0)("acctcode"))
        End If
        ' The description is refreshed only when the code matches an active account of sBranCode;
        ' otherwise the old text stays.
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable1.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable1.Rows(0)("acctdesc")), "", dtTable1.Rows(0)("acctdesc"))

        ShowLedger()
    End Sub
    ''' <summary>
    ''' Builds one query whose inner union, dt3, collects every movement for acctcdfm in the range
    ''' plus one opening-balance row. It binds the result to the grid, fills the closamnt column
    ''' with a running balance and sets the three totals boxes. The date range comes from mdatefm
    ''' and mdateto, and the branch filter comes from sbranlist.
    ''' </summary>
    Private Sub ShowLedger()
        Dim RunningBalance As Decimal
        Me.Cursor = Cursors.AppStarting
        ' closamnt starts as a constant zero with two decimals so the column exists for the
        ' running balance filled in after the query.
        mQuery = "select dt3.acctcode,x.acctdesc,dt3.vochdate,dt3.seqno,"
        mQuery = mQuery + "dt3.brancode,dt3.vochtype,dt3.vochno,dt3.refno,dt3.refdate,dt3.remarks,"
        mQuery = mQuery + "isnull(dt3.qty,0) as qty,isnull(dt3.rate,0) as rate,isnull(dt3.grsamount,0) as GrsAmount,"
        mQuery = mQuery + "isnull(dt3.debit,0) as debit,isnull(dt3.credit,0) as credit,000000000000.00 as closamnt "
        mQuery = mQuery + "from ("
        ' First source: journal lines in gltran posted to the account itself, taking debit from
        ' dramount and credit from cramount. Every movement row carries Seqno 2.
        mQuery = mQuery + "select 2 as Seqno,a.acctcode,isnull(a.dramount,0) as debit,isnull(a.cramount,0) as credit,"
        mQuery = mQuery + "a.brancode,a.vochtype,a.vochno,a.vochdate,a.remarks,a.refno,a.refdate,a.acctcorr as corrcode,0.0000 as qty,0.0000 as rate,0 as grsamount "
        mQuery = mQuery + "from gltran" & sYearTag & " a "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate between '" & Format(mdatefm, sDtQuery) & "' and '" & Format(mdateto, sDtQuery) & "' "
        mQuery = mQuery + "and a.acctcode='" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "union all "
        ' Second source: gltranlink lines where the account is on the debit side. The credit
        ' account becomes corrcode and drremarks is the description.
        mQuery = mQuery + "select 2 as Seqno,a.dracctcode,isnull(a.dramount,0) as debit,0.0000 as credit,"
        mQuery = mQuery + "a.brancode,a.vochtype,a.vochno,a.vochdate,a.drremarks,a.refno,a.refdate,a.cracctcode as corrcode,0.0000 as qty,0.0000 as rate,0.0000 as grsamount "
        mQuery = mQuery + "from gltranlink" & sYearTag & " a "
        mQuery = mQuery + "left join glmast" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate between '" & Format(mdatefm, sDtQuery) & "' and '" & Format(mdateto, sDtQuery) & "' "
        mQuery = mQuery + "and a.dracctcode='" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "union all "
        ' Third source: gltranlink lines where the account is on the credit side, with the amount
        ' in the credit column and the debit account as corrcode.
        mQuery = mQuery + "select 2 as Seqno,a.cracctcode,0,isnull(a.cramount,0),"
        mQuery = mQuery + "a.brancode,a.vochtype,a.vochno,a.vochdate,a.crremarks,a.refno,a.refdate,a.dracctcode as corrcode,0.0000 as qty,0.0000 as rate,0.0000 as grsamount "
        mQuery = mQuery + "from gltranlink" & sYearTag & " a "
        mQuery = mQuery + "left join glmast" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate between '" & Format(mdatefm, sDtQuery) & "' and '" & Format(mdateto, sDtQuery) & "' "
        mQuery = mQuery + "and a.cracctcode='" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "union all "
        ' Fourth source: stock lines from ictran whose voucher header in glmast names this account
        ' as corrcode. Only lines with a non-zero stcktran are kept. Debit and credit are 0, so
        ' these rows change neither the totals nor the balance. They add quantity, rate, netamnt
        ' as grsamount, and the item code and description as the remarks.
        mQuery = mQuery + "select 2 as seqno,'" & SqlText(acctcdfm.Text) & "',0,0,"
        mQuery = mQuery + "a.brancode,a.vochtype,a.vochno,a.vochdate,"
        mQuery = mQuery + "cast(a.itemcode as varchar(15))+' '+c.itemdesc,"
        mQuery = mQuery + "'','','',a.qty,a.rate,a.netamnt "
        mQuery = mQuery + "from ictran" & sYearTag & " a "
        mQuery = mQuery + "left join glmast" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery + "left join icitems" & sYearTag & " c on c.itemcode=a.itemcode "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) and isnull(a.stcktran,0)<>0 "
        mQuery = mQuery + "and a.vochdate between '" & Format(mdatefm, sDtQuery) & "' and '" & Format(mdateto, sDtQuery) & "' "
        mQuery = mQuery + "and b.corrcode='" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "union all "
        ' Fifth source: a single opening row with Seqno 1, dated mdatefm, branch 0 and the text
        ' OPENING BALANCE. It nets all activity before mdatefm into the debit column. Example:
        ' earlier debits of 500 and credits of 200 give 300. A net credit such as -150 also sits
        ' in the debit column as a negative number. With no earlier activity the grouping yields
        ' no row, so there is no opening line.
        mQuery = mQuery + "select 1,dt.code1,sum(isnull(dt.Opening,0)),0,"
        mQuery = mQuery + "0,' ',' ','" & Format(mdatefm, sDtQuery) & "','OPENING BALANCE',' ','',' ',0.0000 as qty,0.0000 as rate,0.0000 as grsamount "
        mQuery = mQuery + "from ("
        ' amount*drcrsign gives gltran lines their sign, while the two gltranlink parts add debits
        ' and subtract credits.
        mQuery = mQuery + "select a.acctcode as code1,sum(a.amount*a.drcrsign) as opening "
        mQuery = mQuery + "from gltran" & sYearTag & " a "
        mQuery = mQuery + "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.acctcode  "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate<'" & Format(mdatefm, sDtQuery) & "' "
        ' Between the same code on both ends matches that single account.
        mQuery = mQuery + "and a.acctcode between '" & SqlText(acctcdfm.Text) & "' and '" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "group by a.acctcode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.dracctcode as code1,sum(isnull(a.dramount,0)) as opening "
        mQuery = mQuery + "from gltranlink" & sYearTag & " a "
        mQuery = mQuery + "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.dracctcode  "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate<'" & Format(mdatefm, sDtQuery) & "' "
        mQuery = mQuery + "and a.dracctcode between '" & SqlText(acctcdfm.Text) & "' and '" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "group by a.dracctcode "
        mQuery = mQuery + "union all "
        mQuery = mQuery + "select a.cracctcode as code1,sum(isnull(a.cramount,0))*-1 as opening "
        mQuery = mQuery + "from gltranlink" & sYearTag & " a "
        mQuery = mQuery + "left join glaccts" & sYearTag & " b on b.brancode=a.brancode and b.acctcode=a.cracctcode  "
        mQuery = mQuery + "where (a.iscancel is null or a.iscancel<=0) "
        mQuery = mQuery + "and a.vochdate<'" & Format(mdatefm, sDtQuery) & "' "
        mQuery = mQuery + "and a.cracctcode between '" & SqlText(acctcdfm.Text) & "' and '" & SqlText(acctcdfm.Text) & "' "
        If Len(Trim(sbranlist)) > 0 Then mQuery = mQuery + "and a.brancode in(" & sbranlist & ") "
        mQuery = mQuery + "group by a.cracctcode "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "group by dt.code1 "
        mQuery = mQuery + ") dt3 "
        ' The description join needs an account row for the row's own branch; the opening row has
        ' branch 0.
        mQuery = mQuery + "left join glaccts" & sYearTag & " x on x.brancode=dt3.brancode and x.acctcode=dt3.acctcode "
        ' Seqno sorts the opening row ahead of the movements, which then follow by date, type,
        ' number and remarks. The running balance below is built in this order.
        mQuery = mQuery + "order by dt3.acctcode,x.acctdesc,dt3.seqno,dt3.vochdate,dt3.vochtype,dt3.vochno,dt3.remarks "

        dtTable = getdataseq(dsnCompType, dsnCompStr, mQuery)
        mshowndatefm = mdatefm : mshowndateto = mdateto
        ' The totals boxes are used as accumulators through Val, starting at 0.
        ttrdr.Text = 0 : ttrcr.Text = 0 : RunningBalance = 0
        For Each row As DataRow In dtTable.Rows
            ttrdr.Text = Val(ttrdr.Text) + Val(row.Item("debit").ToString)
            ttrcr.Text = Val(ttrcr.Text) + Val(row.Item("credit").ToString)
            ' Running balance = previous balance + debit - credit. Example: opening 300, then a
            ' credit of 100 and a debit of 50, gives balances 300, 200, 250.
            RunningBalance = RunningBalance + Val(row.Item("debit").ToString)
            RunningBalance = RunningBalance - Val(row.Item("credit").ToString)
            row.Item("closamnt") = RunningBalance
        Next row
        ' Marks the closamnt edits as unchanged so the table reads as freshly loaded.
        dtTable.AcceptChanges()


        ' The grid shows the table's default view. Sorting by a header reorders the rows, but each
        ' Balance value stays the one computed in query order.
        DataGridView1.DataSource = dtTable.DefaultView
        With DataGridView1
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .ColumnHeadersVisible = True
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .SelectionMode = DataGridViewSelectionMode.CellSelect

        End With

        With DataGridView1
            ' Hidden columns are also left out of the HTML report, which writes only visible
            ' columns.
            .Columns("acctcode").Visible = False
            .Columns("acctdesc").Visible = False
            .Columns("seqno").Visible = False
            .Columns("refdate").Visible = False
            .Columns("vochdate").HeaderText = "Document Date"
            .Columns("brancode").HeaderText = "Branch"
            .Columns("vochtype").HeaderText = "DocType"
            .Columns("vochno").HeaderText = "Document Number"
            .Columns("refno").HeaderText = "Ref No."
            .Columns("remarks").HeaderText = "Description"
            .Columns("qty").HeaderText = "Qty"
            .Columns("rate").HeaderText = "Rate"
            .Columns("grsamount").HeaderText = "GrsAmount"
            .Columns("debit").HeaderText = "Debit Amount"
            .Columns("credit").HeaderText = "Credit Amount"
            .Columns("closamnt").HeaderText = "Balance"

            .Columns("rowid").Width = 10
            .Columns("vochdate").Width = 50
            .Columns("brancode").Width = 10
            .Columns("vochtype").Width = 20
            .Columns("vochno").Width = 50
            .Columns("refno").Width = 50
            .Columns("remarks").Width = 150
            ' Right alignment on the numeric columns also tells ConvertToHtmlFile to right-align
            ' those cells.
            .Columns("qty").Width = 85
            .Columns("qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("rate").Width = 85
            .Columns("rate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("grsamount").Width = 100
            .Columns("grsamount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("debit").Width = 85
            .Columns("debit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("credit").Width = 85
            .Columns("credit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("closamnt").Width = 85
            .Columns("closamnt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With

        ' The closing balance is worked out while the boxes still hold plain numbers, because Val
        ' stops at a thousands separator and would read "1,234.00" as 1. It equals the last
        ' running balance: debits 350 and credits 100 give 250. With "#,#00.00", 5 shows as 05.00
        ' and 1234.5 as 1,234.50.
        tclosamnt.Text = Val(ttrdr.Text) - Val(ttrcr.Text)
        ttrdr.Text = Format(Val(ttrdr.Text), "#,#00.00")
        ttrcr.Text = Format(Val(ttrcr.Text), "#,#00.00")
        tclosamnt.Text = Format(Val(tclosamnt.Text), "#,#00.00")

        ' Printing is enabled only when the statement has rows.
        If DataGridView1.RowCount > 0 Then
            cmdPrnt.Enabled = True
        Else
            cmdPrnt.Enabled = False
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Moves to the highest active account code of sBranCode below the current one, compared as
    ''' text. At the first account MAX returns NULL and the code is cleared. Branches and dates are
    ''' not re-read from the screen, so the last sbranlist and mdatefm to mdateto are reused.
    ''' </summary>
    Private Sub BBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BBack.Click
        mQuery = "Select max(acctcode) as acctcode from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode<'" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm.Text = IIf(IsDBNull(dtTable.Rows(0)("acctcode")), "", dtTable.Rows(0)("acctcode"))
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable1.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable1.Rows(0)("acctdesc")), "", dtTable1.Rows(0)("acctdesc"))
        ShowLedger()
    End Sub

    ''' <summary>
    ''' Moves to the lowest active account code above the current one. Past the last account MIN
    ''' returns NULL and the code is cleared. The last branch list and date range are reused.
    ''' </summary>
    Private Sub BForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BForward.Click
        mQuery = "Select min(acctcode) as acctcode from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode>'" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm.Text = IIf(IsDBNull(dtTable.Rows(0)("acctcode")), "", dtTable.Rows(0)("acctcode"))
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable1.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable1.Rows(0)("acctdesc")), "", dtTable1.Rows(0)("acctdesc"))
        ShowLedger()
    End Sub

    ''' <summary>
    ''' Jumps to the lowest active account code of sBranCode and shows it with the last branch list
    ''' and date range.
    ''' </summary>
    Private Sub BFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BFirst.Click
        mQuery = "Select min(acctcode) as acctcode from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm.Text = IIf(IsDBNull(dtTable.Rows(0)("acctcode")), "", dtTable.Rows(0)("acctcode"))
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable1.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable1.Rows(0)("acctdesc")), "", dtTable1.Rows(0)("acctdesc"))
        ShowLedger()
    End Sub

    ''' <summary>
    ''' Jumps to the highest active account code of sBranCode, reusing the last branch list and date
    ''' range.
    ''' </summary>
    Private Sub BLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BLast.Click
        mQuery = "Select max(acctcode) as acctcode from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm.Text = IIf(IsDBNull(dtTable.Rows(0)("acctcode")), "", dtTable.Rows(0)("acctcode"))
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable1 As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable1.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable1.Rows(0)("acctdesc")), "", dtTable1.Rows(0)("acctdesc"))
        ShowLedger()
    End Sub
    ''' <summary>
    ''' Refreshes the description when focus leaves the code box; a code with no match leaves the
    ''' old description.
    ''' </summary>
    Private Sub acctcdfm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles acctcdfm.LostFocus
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable.Rows(0)("acctdesc")), "", dtTable.Rows(0)("acctdesc"))
    End Sub

    ''' <summary>
    ''' Runs the description lookup on every change of the code, including each keystroke and each
    ''' change made in code by the other handlers.
    ''' </summary>
    Private Sub acctcdfm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles acctcdfm.TextChanged
        mQuery = "Select acctcode,acctdesc from glaccts" & sYearTag & " "
        mQuery = mQuery + "where (iscancel is null or iscancel<=0) and brancode=" & sBranCode & " "
        mQuery = mQuery + "and acctcode='" & SqlText(acctcdfm.Text) & "' "
        Dim dtTable As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        If dtTable.Rows.Count >= 1 Then acctcdfm_desc.Text = IIf(IsDBNull(dtTable.Rows(0)("acctdesc")), "", dtTable.Rows(0)("acctdesc"))
    End Sub

    ''' <summary>
    ''' Opens the source voucher of the double-clicked row through ShowSourceDoc. Read errors are
    ''' ignored, for example on the header row where the row index is -1, and the call is made with
    ''' whatever values were read. The opening row gives branch 0 and a blank type.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim W_BRANCODE As Integer, W_VOCHTYPE As String, W_VOCHNO As String
        On Error Resume Next
        With DataGridView1
            W_BRANCODE = .Rows(e.RowIndex).Cells("brancode").Value
            W_VOCHTYPE = .Rows(e.RowIndex).Cells("vochtype").Value
            W_VOCHNO = .Rows(e.RowIndex).Cells("vochno").Value
        End With
        On Error GoTo 0
        ShowSourceDoc(W_BRANCODE, W_VOCHTYPE, W_VOCHNO)
    End Sub
    ''' <summary>
    ''' Destinations 1 and 2 both lead to the same HTML view in RefrPrnt.
    ''' </summary>
    Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(1)
    End Sub
    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrnt.Click
        RefrPrnt(2)
    End Sub
    ''' <summary>
    ''' With rows in the grid, destout 1 or 2 renders the statement through ConvertToHtmlFile and
    ''' shows it in a modal ShowHTMLRpt window. Any other value does nothing. An empty grid only
    ''' gives a message.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        misErrors = 0
        If misErrors > 0 Then
            Exit Sub
        End If

        If DataGridView1.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If

        If destout = 1 Or destout = 2 Then
            '=======CONVERT TO HTML
            Me.Cursor = Cursors.Default
            Dim htmlpage As String = ConvertToHtmlFile()
            Me.Cursor = Cursors.Default
            Dim frmw As New ShowHTMLRpt
            With frmw
                .WebBrowser1.DocumentText = htmlpage
                .ShowDialog()
            End With
        End If


    End Sub
    ''' <summary>
    ''' Closes the form; this handler is attached to cmdExt.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Puts the cursor back to the default when the form is disposed.
    ''' </summary>
    Private Sub GLAcctStat_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Offers to save only when the grid has rows. The suggested file name is the account code with
    ''' .xls.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        If DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Data Exist to Export!") : Exit Sub
        Else
            ' Excel opens the statement's HTML table as a sheet.
            Using dlg As New SaveFileDialog With {.Filter = "Excel files (*.xls)|*.xls", .FileName = acctcdfm.Text & ".xls"}
                If dlg.ShowDialog() = DialogResult.OK Then System.IO.File.WriteAllText(dlg.FileName, ConvertToHtmlFile())
            End Using

        End If
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Checks every branch. ClearSelected only removes the highlight and leaves existing checks
    ''' alone.
    ''' </summary>
    Private Sub BranAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranAll.Click
        Dim i As Integer
        BranchList.ClearSelected()

        For i = 0 To BranchList.Items.Count - 1
            BranchList.SetItemCheckState(i, CheckState.Checked)
        Next
    End Sub

    ''' <summary>
    ''' Leaves only the default branch checked. Each item's code is the text before the first
    ''' hyphen, read with Val, so "12 - MAIN" gives 12 and is compared with sBranCode.
    ''' </summary>
    Private Sub BranDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BranDefault.Click
        Dim i As Integer
        BranchList.ClearSelected()
        For i = 0 To BranchList.Items.Count - 1
            BranchList.SelectedItem = i
            If Val(Split(UCase(BranchList.Items(i).ToString), "-")(0)) = sBranCode Then
                BranchList.SetItemCheckState(i, CheckState.Checked)
            Else
                BranchList.SetItemCheckState(i, CheckState.Unchecked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks every branch, the same as BranAll.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        BranchList.ClearSelected()

        For i = 0 To BranchList.Items.Count - 1
            BranchList.SetItemCheckState(i, CheckState.Checked)
        Next
    End Sub

    ''' <summary>
    ''' Leaves only the sBranCode item checked, the same as BranDefault.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        BranchList.ClearSelected()
        For i = 0 To BranchList.Items.Count - 1
            BranchList.SelectedItem = i
            If Val(Split(UCase(BranchList.Items(i).ToString), "-")(0)) = sBranCode Then
                BranchList.SetItemCheckState(i, CheckState.Checked)
            Else
                BranchList.SetItemCheckState(i, CheckState.Unchecked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a whole HTML page from the grid as it stands. The page has a heading with company,
    ''' period and account, one header cell per visible column, one row per grid row and a totals
    ''' row. Text is HTML-encoded; dates and the totals boxes are written as they are.
    ''' </summary>
    Private Function ConvertToHtmlFile() As String
        Dim sb As New StringBuilder()
        sb.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        sb.Append("<head>")
        sb.Append("<title>")
        sb.Append("</title>")
        sb.Append("<style>")
        sb.Append("p.ex1 {")
        sb.Append("padding-bottom: 25px;")
        sb.Append("}")
        sb.Append("</style>")
        sb.Append("</head>")
        sb.Append("<body>")
        sb.Append("<br />")
        ' The company name is HTML-encoded before it goes into the heading.
        sb.Append("<center><h1>" & System.Net.WebUtility.HtmlEncode(scompnameprint) & "</center></h1>")
        sb.Append("<center><h3>Accounts Statement</center></h3>")
        ' The period is the range the grid's rows were queried for, even if the pickers have been
        ' changed or reset since.
        sb.Append("<center><h3>For the Period : " & Format(mshowndatefm, sDTDefaultFMT) & " - " & Format(mshowndateto, sDTDefaultFMT) & "</center></h3>")
        sb.Append("<br />")
        ' The account code and description are taken from the screen boxes as they are now.
        sb.Append("<center><h3>Account : " & System.Net.WebUtility.HtmlEncode(acctcdfm.Text) & " - " & System.Net.WebUtility.HtmlEncode(acctcdfm_desc.Text) & "</center></h3>")

        sb.Append("<p class='ex1'>")
        sb.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        sb.Append("style='border: solid 1px blue; font-size: x-small;'>")
        sb.Append("<tr align='center' valign='top'>")

        ' Header cells follow the grid's visible columns in order and use their header texts, so
        ' the columns renamed and hidden in ShowLedger set the report layout.
        For j As Integer = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(j).Visible = True Then
                sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                sb.Append(System.Net.WebUtility.HtmlEncode(DataGridView1.Columns(j).HeaderText))
                sb.Append("</td>")
            End If
        Next

        sb.Append("</tr>")

        '==============Dtbl rows 

        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            sb.Append("<tr align='left' valign='top'>")

            For j As Integer = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(j).Visible = True Then
                    ' Columns whose names contain DATE are centred and shown as dd-MM-yyyy. Null
                    ' or blank cells in any column become a non-breaking space so the cell keeps
                    ' its border.
                    If DataGridView1.Columns(j).Name.ToUpper.Contains("DATE") Then
                        sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                        If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                            sb.Append("&nbsp")
                        ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                            sb.Append("&nbsp")
                        Else
                            sb.Append(Format(DataGridView1.Rows(i).Cells(j).Value, "dd-MM-yyyy"))
                        End If
                        sb.Append("</td>")
                    ElseIf DataGridView1.Columns(j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
                        If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                            sb.Append("&nbsp")
                        ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                            sb.Append("&nbsp")
                        Else
                            sb.Append(System.Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(i).Cells(j).Value)))
                        End If
                        sb.Append("</td>")
                    Else
                        sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
                        If IsDBNull(DataGridView1.Rows(i).Cells(j).Value) Then
                            sb.Append("&nbsp")
                        ElseIf Len(Trim(DataGridView1.Rows(i).Cells(j).Value)) <= 0 Then
                            sb.Append("&nbsp")
                        Else
                            sb.Append(System.Net.WebUtility.HtmlEncode(Convert.ToString(DataGridView1.Rows(i).Cells(j).Value)))
                        End If
                        sb.Append("</td>")
                    End If
                End If
                
            Next
            sb.Append("</tr>")
        Next

        '================totals

        sb.Append("<tr align='center' valign='top'>")
        ' Columns are picked for the totals row by name: remarks gets the label, grsamount stays
        ' empty, and debit, credit and closamnt show the formatted totals boxes from ShowLedger.
        ' Every other visible column gets an empty cell.
        For k As Integer = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(k).Visible = True Then

                If DataGridView1.Columns(k).Name.ToUpper.Contains("REMARKS") Then
                    sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                    sb.Append("Total : ")
                    sb.Append("</td>")
                ElseIf DataGridView1.Columns(k).Name.ToUpper.Contains("GRSAMOUNT") Then
                    sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
                    sb.Append("</td>")
                ElseIf DataGridView1.Columns(k).Name.ToUpper.Contains("DEBIT") Then
                    sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
                    sb.Append(ttrdr.Text)
                    sb.Append("</td>")
                ElseIf DataGridView1.Columns(k).Name.ToUpper.Contains("CREDIT") Then
                    sb.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
                    sb.Append(ttrcr.Text)
                    sb.Append("</td>")
                ElseIf DataGridView1.Columns(k).Name.ToUpper.Contains("CLOSAMNT") Then
                    sb.Append("<td align='right' valign='top' style='border: solid 1px black;'>")
                    sb.Append(tclosamnt.Text)
                    sb.Append("</td>")
                Else
                    sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
                    sb.Append("&nbsp")
                    sb.Append("</td>")
                End If

            End If
        Next
        sb.Append("</tr>")

        sb.Append("</table>")
        sb.Append("</p>")
        sb.Append("</body>")
        sb.Append("</html>")
        Return sb.ToString()
    End Function


End Class
