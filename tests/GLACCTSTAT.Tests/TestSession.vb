Imports System.Configuration
Imports System.IO
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the session as the host does, on the tests' own ledger, and answers the dialogs that a
''' screen opens while a test's action runs.
''' </summary>
Public Module TestSession
    Public Sub OpenSession()
        dsnCompType = ConfigurationManager.AppSettings("dsnCompType")
        dsnCompStr = ConfigurationManager.AppSettings("dsnCompStr")
        sUserId = "TESTER" : sCompName = "Test Co" : scompnameprint = "Test Co Print"
        sMenudesc = "Account Statement" : sAccess = "1111111" : sBranCode = 1
        sReportLimitDays = 0 : sLinkDoc = "" : sbranlist = ""
        mdatefm = #1/1/2026# : mdateto = #1/31/2026#
        sStartupPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(sStartupPath, "parameters"))
        sComponentPath = AppDomain.CurrentDomain.BaseDirectory
        Exec(File.ReadAllText(Path.Combine(sComponentPath, "testdata.sql")))
        dtbranches = getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from branches order by brancode")
        snoofbranches = dtbranches.Rows.Count
    End Sub

    Public Sub Exec(ByVal sql As String)
        Using con As New NpgsqlConnection(dsnCompStr)
            con.Open()
            Using cmd As New NpgsqlCommand(sql, con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Opens the statement screen as the host shows it.</summary>
    Public Function OpenScreen() As GLACCTSTAT.GLAcctStat
        Dim screen As New GLACCTSTAT.GLAcctStat
        screen.Show()
        Application.DoEvents()
        Return screen
    End Function

    ''' <summary>
    ''' Runs action; each form that opens meanwhile is handed to answer, which must close it. Returns
    ''' those forms' texts, a message box's text being its message.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal answer As Action(Of Form)) As List(Of String)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not before.Contains(f) AndAlso f.Visible Then
                                           before.Add(f)
                                           texts.Add(TextOf(f))
                                           answer(f)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Closes each message box or dialog that the action opens.</summary>
    Public Function Messages(ByVal action As Action) As List(Of String)
        Return Answering(action, Sub(f) f.Close())
    End Function

    '''<summary>Calls a method that the screen or a control keeps to itself, as its events do.</summary>
    Public Function CallHidden(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function

    Private Function TextOf(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Return f.Text
    End Function
End Module
