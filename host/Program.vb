''' <summary>
''' Example host: does the ERP shell's part for this component and no more. It sets the session from
''' App.config, loads the branches and shows the account statement. An account code given as the
''' first argument opens at once, as a linked document does.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim cfg As Specialized.NameValueCollection = ConfigurationManager.AppSettings
        dsnCompType = cfg("dsnCompType")
        dsnCompStr = cfg("dsnCompStr")
        sUserId = cfg("sUserId")
        sCompName = cfg("sCompName")
        scompnameprint = cfg("scompnameprint")
        sMenudesc = cfg("sMenudesc")
        sAccess = cfg("sAccess")
        sBranCode = CInt(cfg("sBranCode"))
        sReportLimitDays = CInt(cfg("sReportLimitDays"))
        mdatefm = CDate(cfg("mdatefm"))
        mdateto = CDate(cfg("mdateto"))
        sStartupPath = Application.StartupPath
        IO.Directory.CreateDirectory(IO.Path.Combine(sStartupPath, "parameters"))
        sComponentPath = IO.Path.GetDirectoryName(GetType(GLACCTSTAT.GLAcctStat).Assembly.Location)
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from branches order by brancode")
        snoofbranches = dtbranches.Rows.Count
        If args.Length > 0 Then sLinkDoc = args(0)
        Application.EnableVisualStyles()
        Application.Run(New GLACCTSTAT.GLAcctStat)
    End Sub
End Module
