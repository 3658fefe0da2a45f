''' <summary>GLModule's ledger helpers on the tests' own ledger (testdata.sql) and rows of each test.</summary>
Public Class GLModuleTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so OpenSession runs before every test: it resets
    ''' the session globals and runs testdata.sql again.
    ''' </summary>
    Public Sub New()
        OpenSession()
    End Sub

    Private Shared Function Values(ByVal recset As DataTable, ByVal column As Integer) As List(Of String)
        Return recset.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(column))).ToList()
    End Function

    <Fact>
    Public Sub GLGetNextDocNo_IsTheTopSerialOfTypeAndPrefixPlusOne()
        Exec("insert into glmast values (1,'JV','26010042','2026-01-20','1001','',0),(1,'PV','26010099','2026-01-20','1001','',0)," &
             "(1,'JV','26020077','2026-02-01','1001','',0)")
        ' The top JV serial under prefix 2601 is 0042, so 42 + 1 = 43; the PV's 0099 and the
        ' February JV differ in type or prefix and are not counted.
        Assert.Equal(43.0, GLModule.GLGetNextDocNo("JV", "glmast", "2601"))
        Assert.Equal(1.0, GLModule.GLGetNextDocNo("JV", "glmast", "2603"))
        Assert.Equal(1.0, GLModule.GLGetNextDocNo("CN", "glmast", "2601"))
    End Sub

    <Fact>
    Public Sub LookupLists_GiveTheirRowsInOrder()
        Exec("truncate glaccts; insert into glaccts values (1,'1010','Petty cash',1,0,0),(1,'1020','Bank',1,0,null)," &
             "(1,'2010','Sales',1,0,0),(1,'1030','Closed',1,0,1),(1,'1000','Assets',0,0,0);" &
             "insert into glacctgroup values ('Liabilities'),('Assets'); insert into glAcctType values ('Detail'),('Control')")
        ' GetLevels drops Closed, whose last column is 1, and Assets, whose fourth column is 0;
        ' Bank's null last column is kept like a 0.
        Assert.Equal({"Bank", "Petty cash", "Sales"}, Values(GLModule.GetLevels(), 1))
        ' With "10", codes 1010, 1020 and 1030 match, Closed included, but 1000 does not because
        ' its fourth column is 0; a blank argument drops the code filter.
        Assert.Equal({"Bank", "Closed", "Petty cash"}, Values(GLModule.GetCtrlAccounts("10"), 0))
        Assert.Equal({"Bank", "Closed", "Petty cash", "Sales"}, Values(GLModule.GetCtrlAccounts(" "), 0))
        Assert.Equal({"Assets", "Liabilities"}, Values(GLModule.GetAcctGroup(), 0))
        Assert.Equal({"Control", "Detail"}, Values(GLModule.GetAcctType(), 0))
    End Sub

    <Fact>
    Public Sub GetAcctBal_IsOpeningPlusSignedPostings()
        Exec("update glaccts set openamnt=7 where acctcode='2001';" &
             "insert into gltran values (1,'RV','26010006','2026-01-15','1001','2001',0,40,40,'C',-1,'Refund','','',0)," &
             "(1,'JV','26010005','2026-01-15','1001','2001',999,0,999,'D',1,'Cancelled','','',1)")
        ' Cash: opening 100, debits 500, 200 and 1000 (branch 2), a credit of 40.
        Assert.Equal(1760D, GLModule.GetAcctBal("1001", ""))
        ' Naming a voucher as type plus number leaves it out: 1760 less the 200 that JV26010001
        ' debits to Cash gives 1560.
        Assert.Equal(1560D, GLModule.GetAcctBal("1001", "JV26010001"))
        ' Every account: Sales adds its opening 7 and the credit of 200.
        Assert.Equal(1567D, GLModule.GetAcctBal("", ""))
        Assert.Equal(0D, GLModule.GetAcctBal("9999", ""))
    End Sub

    <Fact>
    Public Sub GetGLBalance_CountsWhatCameBeforeTheDay()
        ' Cash: opening 100 and gltran 500, 200 and 1000 before 10 January; the link of that day
        ' credits 50 to Cash and debits 50 to Bank.
        Assert.Equal(1800.0, GLModule.GetGLBalance("1001", "20260110"))
        ' The day itself is excluded, so the link dated the 10th first counts from 20260111: Cash
        ' 1800 - 50 = 1750, Bank 0 + 50 = 50.
        Assert.Equal(1750.0, GLModule.GetGLBalance("1001", "20260111"))
        Assert.Equal(0.0, GLModule.GetGLBalance("1002", "20260110"))
        Assert.Equal(50.0, GLModule.GetGLBalance("1002", "20260111"))
    End Sub

    <Fact>
    Public Sub ChckGLVno_GivesTheNextVoucherNumberOfTheMonth()
        ' The number is yymm plus a four-digit serial: January already holds JV 26010001, so the
        ' next is 26010002, and March, having none, starts at 0001.
        Assert.Equal("26010002", GLModule.ChckGLVno(#1/15/2026#, "JV"))
        Assert.Equal("26030001", GLModule.ChckGLVno(#3/1/2026#, "JV"))
    End Sub
End Class
