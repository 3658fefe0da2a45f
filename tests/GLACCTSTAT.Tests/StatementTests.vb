Imports System.IO
Imports GLStatement = GLACCTSTAT.GLAcctStat

''' <summary>The account statement screen's jobs, each through the screen as the host opens it.</summary>
Public Class StatementTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh session for each test, since xUnit builds a new instance per test; the new temporary
    ''' startup path also starts with an empty parameters folder.
    ''' </summary>
    Public Sub New()
        OpenSession()
    End Sub

    ''' <summary>
    ''' Disposes every form still open so the next test starts with none; ToList copies first
    ''' because disposing a form removes it from Application.OpenForms during the loop.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Convert.ToString gives "" for DBNull or Nothing, so blank cells compare as empty strings
    ''' instead of throwing.
    ''' </summary>
    Private Shared Function Column(ByVal s As GLStatement, ByVal name As String) As List(Of String)
        Return s.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToList()
    End Function

    Private Shared Function ShowAccount(ByVal code As String) As GLStatement
        Dim s As GLStatement = OpenScreen()
        s.acctcdfm.Text = code
        s.cmdShowReport.PerformClick()
        Return s
    End Function

    <Fact>
    Public Sub Show_ListsOpeningRowPostingsRunningBalanceAndTotals()
        Dim s As GLStatement = ShowAccount("1001")
        ' Only branch 1 is checked, so Cash opens at 500; the Cash sale debit of 200 makes 700,
        ' the 50 credit "From cash" makes 650, and the IT1 Widget row leaves it there.
        Assert.Equal({"OPENING BALANCE", "Cash sale", "From cash", "IT1 Widget"}, Column(s, "remarks"))
        Assert.Equal({"500", "700", "650", "650"}, Column(s, "closamnt").Select(Function(v) CDec(v).ToString("0")))
        Assert.Equal({"1", "2", "3", "4"}, Column(s, "rowid"))
        ' The opening balance counts in the debit total: 500 + 200 = 700, and 700 - 50 = 650
        ' closing.
        Assert.Equal("700.00", s.ttrdr.Text)
        Assert.Equal("50.00", s.ttrcr.Text)
        Assert.Equal("650.00", s.tclosamnt.Text)
    End Sub

    <Fact>
    Public Sub Load_SetsTitleAccessBranchesAndSavedDates()
        ' With 0 in the fourth place of sAccess the print button is expected hidden; the default
        ' all-ones value shows it.
        sAccess = "1110111"
        ' Saved dates are in sDtQuery form and take the place of mdatefm and mdateto when the
        ' screen loads.
        File.WriteAllText(Path.Combine(sStartupPath, "parameters", "datefm.txt"), "2026-02-01")
        File.WriteAllText(Path.Combine(sStartupPath, "parameters", "dateto.txt"), "2026-02-28")
        Dim s As GLStatement = OpenScreen()
        Assert.Equal("Account Statement @ Test Co (TESTER) Ver. 1.0.0.0", s.Text)
        Assert.False(s.cmdPrnt.Visible)
        Assert.Equal(#2/1/2026#, s.datefm.Value.Date)
        Assert.Equal(#2/28/2026#, s.dateto.Value.Date)
        ' Branches are listed as code and description; only the login branch, sBranCode 1, starts
        ' checked, and with no linked account nothing is listed on load.
        Assert.Equal({"1 - MAIN", "2 - NORTH"}, s.BranchList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
        Assert.Equal({"1 - MAIN"}, s.BranchList.CheckedItems.Cast(Of Object).Select(Function(i) i.ToString()))
        Assert.True(s.BranchList.Visible And s.BranAll.Visible And s.BranDefault.Visible)
        Assert.Equal(0, s.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub Load_WithOneBranch_HidesTheBranchControlsAndStillFiltersOnIt()
        Exec("delete from branches where brancode=2")
        ' The screen reads dtbranches and snoofbranches from the session, not the table, so both
        ' are rebuilt after the delete.
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from branches")
        snoofbranches = dtbranches.Rows.Count
        Dim s As GLStatement = ShowAccount("1001")
        Assert.False(s.BranchList.Visible Or s.BranAll.Visible Or s.BranDefault.Visible)
        ' Though hidden, the branch filter still applies: branch 2's North sale is left out and
        ' the same four rows appear.
        Assert.DoesNotContain("North sale", Column(s, "remarks"))
        Assert.Equal(4, s.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub Load_WithALinkedAccount_ShowsItsStatementAtOnce()
        sLinkDoc = "1001"
        Dim s As GLStatement = OpenScreen()
        Assert.Equal("Cash", s.acctcdfm_desc.Text)
        ' No branch list has been built yet, so every branch's postings are listed.
        Assert.Contains("North sale", Column(s, "remarks"))
    End Sub

    <Fact>
    Public Sub Show_WithNoBranchChecked_SaysSoAndListsNothing()
        Dim s As GLStatement = OpenScreen()
        s.acctcdfm.Text = "1001"
        s.BranchList.SetItemChecked(0, False)
        Assert.Equal({"Invalid Branch Selection!"}, Messages(Sub() s.cmdShowReport.PerformClick()))
        Assert.Equal(0, s.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub Show_FromTooFarBack_SaysSoResetsTheRangeAndSavesTheDates()
        ' With a 90-day limit the earliest allowed from date is Today-89, today being one of the
        ' 90, so Today-100 is refused.
        sReportLimitDays = 90
        Dim s As GLStatement = OpenScreen()
        s.acctcdfm.Text = "1001"
        s.datefm.Value = Today.AddDays(-100)
        Dim said As List(Of String) = Messages(Sub() s.cmdShowReport.PerformClick())
        Assert.Equal({"Please dont use date beyond { " & Format(Today.AddDays(-89), sDtFormatMMM) & " } "}, said)
        Assert.Equal(Today.AddDays(-89), s.datefm.Value.Date)
        ' The range is reset to 30 days from the new from date: -89 + 30 = -59.
        Assert.Equal(Today.AddDays(-59), s.dateto.Value.Date)
        Assert.Equal(0, s.DataGridView1.Rows.Count)
        ' The file holds the rejected Today-100, not the reset date, so the dates are saved before
        ' the limit is checked.
        Assert.Equal(Format(Today.AddDays(-100), sDtQuery), File.ReadAllText(sStartupPath & "\parameters\datefm.txt"))
        Assert.Empty(Messages(Sub() s.cmdShowReport.PerformClick()))
        Assert.NotEqual(0, s.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub Show_WithNoAccount_TakesTheLowestDetailAccount()
        Dim s As GLStatement = ShowAccount("")
        ' An empty code takes the lowest detail account: 1000 exists, as BFirst shows, but is
        ' passed over for 1001 Cash.
        Assert.Equal("1001", s.acctcdfm.Text)
        Assert.Equal("Cash", s.acctcdfm_desc.Text)
        Assert.Equal(4, s.DataGridView1.Rows.Count)
    End Sub

    ''' <summary>
    ''' CallHidden reaches the protected OnCellDoubleClick or OnKeyDown, which raise the events
    ''' GridDialog handles; for Enter the row is made current first, because the key handler picks
    ''' Grid.CurrentRow.
    ''' </summary>
    Private Shared Sub Pick(ByVal code As String, ByVal f As Form, ByVal byDoubleClick As Boolean)
        Dim grid As DataGridView = DirectCast(f, GLACCTSTAT.GridDialog).Grid
        Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("acctcode").Value) = code).Index
        If byDoubleClick Then
            CallHidden(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, row))
        Else
            grid.CurrentCell = grid.Rows(row).Cells(0)
            CallHidden(f, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        End If
    End Sub

    <Fact>
    Public Sub Lookup_ButtonAndF2PickAnAccount_ClosingKeepsTheCode()
        Dim s As GLStatement = OpenScreen()
        ' Only the first pick-list's row count is recorded; the F2 lists are answered without
        ' counting.
        Dim lists As New List(Of Integer)
        Answering(Sub() s.h_acctcdfm.PerformClick(), Sub(f)
                                                           lists.Add(DirectCast(f, GLACCTSTAT.GridDialog).Grid.Rows.Count)
                                                           Pick("1002", f, False)
                                                       End Sub)
        Assert.Equal("1002", s.acctcdfm.Text)
        Assert.Equal("Bank", s.acctcdfm_desc.Text)
        Answering(Sub() CallHidden(s.acctcdfm, "OnKeyDown", New KeyEventArgs(Keys.F2)), Sub(f) Pick("2001", f, True))
        Assert.Equal("2001", s.acctcdfm.Text)
        Assert.Equal("Sales", s.acctcdfm_desc.Text)
        ' Closing the list without a choice makes HelpShow return the value passed in, so the code
        ' stays 2001.
        Messages(Sub() CallHidden(s.acctcdfm, "OnKeyDown", New KeyEventArgs(Keys.F2)))
        Assert.Equal("2001", s.acctcdfm.Text)
        ' The login branch's active accounts: the cancelled one is left out.
        Assert.Equal({4}, lists)
    End Sub

    <Fact>
    Public Sub TypedCode_BringsItsDescription()
        Dim s As GLStatement = OpenScreen()
        s.acctcdfm.Text = "1002"
        Assert.Equal("Bank", s.acctcdfm_desc.Text)
    End Sub

    <Fact>
    Public Sub Stepping_MovesToFirstNextPreviousAndLastAccount()
        Dim s As GLStatement = OpenScreen()
        ' Stepping follows acctcode order from 1000 to 2001, and each step shows that account's
        ' statement, so after Next the grid holds only 1001's rows.
        s.BFirst.PerformClick()
        Assert.Equal("1000", s.acctcdfm.Text)
        s.BForward.PerformClick()
        Assert.Equal("1001", s.acctcdfm.Text)
        Assert.Equal("Cash", s.acctcdfm_desc.Text)
        Assert.All(Column(s, "acctcode"), Sub(code) Assert.Equal("1001", code))
        s.BLast.PerformClick()
        Assert.Equal("2001", s.acctcdfm.Text)
        s.BBack.PerformClick()
        Assert.Equal("1002", s.acctcdfm.Text)
        Assert.Equal("Bank", s.acctcdfm_desc.Text)
    End Sub

    <Fact>
    Public Sub BranchButtons_CheckAllOrTheLoginBranchOnly()
        ' The extra branch is added to the session table only, giving BranAll three entries to
        ' check.
        dtbranches.Rows.Add(12, "WEST")
        Dim s As GLStatement = OpenScreen()
        s.BranAll.PerformClick()
        Assert.Equal(3, s.BranchList.CheckedItems.Count)
        s.BranDefault.PerformClick()
        Assert.Equal({"1 - MAIN"}, s.BranchList.CheckedItems.Cast(Of Object).Select(Function(i) i.ToString()))
    End Sub

    <Fact>
    Public Sub DoubleClick_OpensThePostingsDocument_NotForTheOpeningRow()
        Dim s As GLStatement = ShowAccount("1001")
        Dim lines As New List(Of String)
        ' Row 0 is the opening balance, so row 1 is the first posting, JV 26010001 of branch 1;
        ' the window title adds its date as dd/MM/yyyy and its remarks.
        Dim opened As List(Of String) = Answering(Sub() CallHidden(s.DataGridView1, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 1)),
            Sub(f)
                lines.AddRange(DirectCast(f, GLACCTSTAT.GridDialog).Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("acctcode").Value) & " " & CDec(r.Cells("debit").Value).ToString("0") & "/" & CDec(r.Cells("credit").Value).ToString("0")))
                f.Close()
            End Sub)
        Assert.Equal({"JV 26010001 (branch 1) 05/01/2026 Cash sale"}, opened)
        Assert.Equal({"1001 200/0", "2001 0/200"}, lines)
        ' The opening row has no voucher type or number, so ShowSourceDoc returns at once and no
        ' window opens.
        Assert.Empty(Messages(Sub() CallHidden(s.DataGridView1, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))))
    End Sub

    <Fact>
    Public Sub Print_ShowsTheStatementInTheReportWindow()
        Dim s As GLStatement = ShowAccount("1001")
        Assert.True(s.cmdPrnt.Visible)
        Assert.Equal({"Report"}, Messages(Sub() s.cmdPrnt.PerformClick()))
        ' The report window is titled only "Report", so ConvertToHtmlFile is called directly to
        ' read the HTML it builds.
        Dim html As String = CStr(CallHidden(s, "ConvertToHtmlFile"))
        Assert.Contains("Account : 1001 - Cash", html)
        Assert.Contains("For the Period : 01/01/2026 - 31/01/2026", html)
        Assert.Contains("OPENING BALANCE", html)
        Assert.Contains("Total : ", html)
        ' The angle brackets make these whole cell contents: the debit total 700.00 and the
        ' closing balance 650.00.
        Assert.Contains(">700.00<", html)
        Assert.Contains(">650.00<", html)
    End Sub

    <Fact>
    Public Sub PrintAndExport_WithNoRows_SaySo()
        Dim s As GLStatement = OpenScreen()
        ' With an empty grid, print and export each stop at one message box instead of a report or
        ' a save dialog.
        Assert.Equal({"Data not exist for selected criteria"}, Messages(Sub() s.cmdPrnt.PerformClick()))
        Assert.Equal({"No Data Exist to Export!"}, Messages(Sub() s.ExportToExcelToolStripMenuItem.PerformClick()))
    End Sub

    <Fact>
    Public Sub Export_WritesTheStatementToTheChosenXlsFile()
        Dim s As GLStatement = ShowAccount("1001")
        Dim file As String = Path.Combine(sStartupPath, "statement.xls")
        Answering(Sub() s.ExportToExcelToolStripMenuItem.PerformClick(), Sub(f) SaveAs(f, file))
        Dim written As String = IO.File.ReadAllText(file)
        Assert.Contains("Cash sale", written)
        Assert.Contains(">650.00<", written)
    End Sub

    ''' <summary>
    ''' Walks the dialog's controls depth-first with a stack, writes the path into every ComboBox
    ''' found, the file-name field among them, then clicks the dialog's AcceptButton.
    ''' </summary>
    Private Shared Sub SaveAs(ByVal dialog As Form, ByVal file As String)
        Dim boxes As New Stack(Of Control)(New Control() {dialog})
        Do While boxes.Count > 0
            Dim c As Control = boxes.Pop()
            If TypeOf c Is ComboBox Then c.Text = file
            For Each child As Control In c.Controls
                boxes.Push(child)
            Next
        Loop
        DirectCast(dialog.AcceptButton, Button).PerformClick()
    End Sub

    <Fact>
    Public Sub Close_ButtonFileExitAndExitCloseTheScreen()
        Dim ways As New List(Of Action(Of GLStatement)) From {
            Sub(s) s.cmdExt.PerformClick(), Sub(s) s.ExitToolStripMenuItem2.PerformClick(), Sub(s) s.ExitToolStripMenuItem.PerformClick()}
        For Each way As Action(Of GLStatement) In ways
            ' Each way gets its own new screen, since the first close disposes it; a form shown
            ' with Show is disposed on Close, which IsDisposed checks.
            Dim s As GLStatement = OpenScreen()
            way(s)
            Assert.True(s.IsDisposed)
        Next
    End Sub

    <Fact>
    Public Sub Enter_IsTakenInTextBoxesAndDatePickersOnly()
        Dim s As GLStatement = OpenScreen()
        Dim enter As Message = Message.Create(s.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        ' The screen takes Enter and sends a Tab for it. Xvfb has no window manager to make the
        ' screen active, so the Tab itself is not seen here.
        s.ActiveControl = s.acctcdfm
        Assert.True(CBool(CallHidden(s, "ProcessCmdKey", enter, Keys.Enter)))
        s.ActiveControl = s.datefm
        Assert.True(CBool(CallHidden(s, "ProcessCmdKey", enter, Keys.Enter)))
        s.ActiveControl = s.BranchList
        ' ProcessCmdKey returns true where it took Enter, for the text box and date picker; for
        ' the checked list box it returns false and leaves the key to the list.
        Assert.False(CBool(CallHidden(s, "ProcessCmdKey", enter, Keys.Enter)))
    End Sub
End Class
