Option Strict Off
Option Explicit On

Imports System.Data.Common

''' <summary>
''' The ERP session as the shell leaves it for a component: who is logged in, where, the date
''' range and formats, and the data layer that every screen runs its SQL through.
''' </summary>
Public Module SessionModule
    ' Set by the shell before a screen opens.
    ''' <summary>Invariant name of the ADO.NET provider registered for the company database.</summary>
    Public dsnCompType As String
    Public dsnCompStr As String
    Public sUserId As String
    Public sCompName As String
    Public scompnameprint As String
    Public sMenudesc As String
    Public sAccess As String
    ''' <summary>Login branch. A number, because it goes unquoted into SQL.</summary>
    Public sBranCode As Integer
    ''' <summary>Branches of the company, with the columns brancode and brandesc.</summary>
    Public dtbranches As DataTable
    Public snoofbranches As Integer
    ''' <summary>An account code handed in by the caller, opened at once.</summary>
    Public sLinkDoc As String = ""
    ''' <summary>Table suffix of a closed year; empty for the current year.</summary>
    Public sYearTag As String = ""
    Public sStartupPath As String
    Public sComponentPath As String
    ''' <summary>How many days back a report may start; 0 is no limit.</summary>
    Public sReportLimitDays As Integer
    Public mdatefm As Date
    Public mdateto As Date
    ''' <summary>Comma list of the branch codes checked on the screen.</summary>
    Public sbranlist As String = ""

    ''' <summary>Dates inside SQL and in the saved parameter files; CDate reads it back.</summary>
    Public sDtQuery As String = "yyyy-MM-dd"
    Public sDtFormatMMM As String = "dd/MMM/yyyy"
    Public sDTDefaultFMT As String = "dd/MM/yyyy"

    ''' <summary>
    ''' Runs sql on the provider that m_type names, with m_constr, and returns its rows. Values, if
    ''' any, are handed in as the parameters @p0, @p1 and so on.
    ''' </summary>
    Public Function getdata(ByVal m_type As String, ByVal m_constr As String, ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim recset As New DataTable
        FillTable(m_type, m_constr, sql, recset, values)
        Return recset
    End Function

    ''' <summary>
    ''' As getdata, with a first column rowid that numbers the rows 1 to N.
    ''' </summary>
    Public Function getdataseq(ByVal m_type As String, ByVal m_constr As String, ByVal sql As String) As DataTable
        Dim recset As New DataTable
        recset.Columns.Add("rowid", GetType(Integer))
        FillTable(m_type, m_constr, sql, recset, New Object() {})
        For i As Integer = 0 To recset.Rows.Count - 1
            recset.Rows(i)("rowid") = i + 1
        Next
        recset.AcceptChanges()
        Return recset
    End Function

    Private Sub FillTable(ByVal m_type As String, ByVal m_constr As String, ByVal sql As String, ByVal recset As DataTable, ByVal values() As Object)
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(m_type)
        Using con As DbConnection = factory.CreateConnection()
            con.ConnectionString = m_constr
            Dim cmd As DbCommand = con.CreateCommand()
            cmd.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                Dim param As DbParameter = cmd.CreateParameter()
                param.ParameterName = "@p" & i
                param.Value = values(i)
                cmd.Parameters.Add(param)
            Next
            Using adapter As DbDataAdapter = factory.CreateDataAdapter()
                adapter.SelectCommand = cmd
                adapter.Fill(recset)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Account pick-list: the login branch's active accounts. Returns the m_retfield column of the
    ''' row chosen with a double-click or Enter, or m_value when the list is closed without a choice.
    ''' </summary>
    Public Function HelpShow(ByVal m_field As String, ByVal m_form As String, ByVal m_value As String, ByVal m_retfield As String) As String
        Dim recset As DataTable = getdata(dsnCompType, dsnCompStr, "select acctcode,acctdesc from glaccts" & sYearTag & " where (iscancel is null or iscancel<=0) and brancode=@p0 order by acctcode", sBranCode)
        Using frm As New GridDialog("Select " & m_field, recset)
            frm.ReturnField = m_retfield
            If frm.ShowDialog() = DialogResult.OK Then Return frm.Picked
        End Using
        Return m_value
    End Function

    ''' <summary>
    ''' Opens a voucher: its glmast header in the title and its gltran and gltranlink lines in the grid.
    ''' The opening-balance row has no type and number, so nothing opens for it.
    ''' </summary>
    Public Sub ShowSourceDoc(ByVal m_brancode As Integer, ByVal m_vochtype As String, ByVal m_vochno As String)
        If Len(Trim(m_vochtype)) = 0 AndAlso Len(Trim(m_vochno)) = 0 Then Exit Sub
        Dim sql As String, title As String = m_vochtype & " " & m_vochno & " (branch " & m_brancode & ")"
        Dim head As DataTable = getdata(dsnCompType, dsnCompStr, "select vochdate,remarks from glmast" & sYearTag & " where brancode=@p0 and vochtype=@p1 and vochno=@p2", m_brancode, m_vochtype, m_vochno)
        If head.Rows.Count >= 1 Then title = title & " " & Format(head.Rows(0)("vochdate"), sDTDefaultFMT) & " " & Convert.ToString(head.Rows(0)("remarks"))
        sql = "select acctcode,dramount as debit,cramount as credit,remarks from gltran" & sYearTag & " where (iscancel is null or iscancel<=0) and brancode=@p0 and vochtype=@p1 and vochno=@p2 "
        sql = sql & "union all select dracctcode,dramount,0,drremarks from gltranlink" & sYearTag & " where (iscancel is null or iscancel<=0) and brancode=@p0 and vochtype=@p1 and vochno=@p2 "
        sql = sql & "union all select cracctcode,0,cramount,crremarks from gltranlink" & sYearTag & " where (iscancel is null or iscancel<=0) and brancode=@p0 and vochtype=@p1 and vochno=@p2"
        Using frm As New GridDialog(title, getdata(dsnCompType, dsnCompStr, sql, m_brancode, m_vochtype, m_vochno))
            frm.ShowDialog()
        End Using
    End Sub
End Module
