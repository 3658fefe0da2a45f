' Builds SQL text against general-ledger tables and runs it through getdata with the shared
' dsnCompType and dsnCompStr settings, returning lookup tables, account balances or next voucher
' numbers. String values placed inside quoted literals pass through SqlText first, while table
' names are inserted unchanged. Voucher numbers use a layout of a four-character prefix followed
' by a four-digit sequence, read with left(vochno,4) and substring(vochno,5,4). GetCtrlAccounts
' and GetGLBalance both write their query into the module field mQuery, so it only ever holds the
' last query built.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Module GLModule

    ''' <summary>
    ''' Doubles each single quote so the value stays inside one quoted SQL literal; Nothing and
    ''' DBNull become an empty string, so the query still forms and compares against ''.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Takes the highest four-character suffix among vouchers of this type whose first four
    ''' characters equal m_DocPref and returns it plus one. For example, a max suffix of '0042'
    ''' gives Val 42 and a result of 43. With no match, max returns null and the result is 1. The
    ''' max is taken on text, which matches numeric order only while suffixes are zero-padded.
    ''' </summary>
    Public Function GLGetNextDocNo(ByVal m_DocType, ByVal m_DocTable, ByVal m_DocPref) As Double
        Dim recset As DataTable
        Dim sql As String
        Dim maxdocno As Double

        maxdocno = 0

        sql = "select max(substring(vochno,5,4)) as MaxVochSuff "
        ' The table name is concatenated as given, so the caller must pass a plain table name.
        sql = sql & "from " & m_DocTable & " "
        sql = sql & "where vochtype='" & SqlText(m_DocType) & "' "
        sql = sql & "and left(vochno,4)='" & SqlText(m_DocPref) & "' "

        recset = getdata(dsnCompType, dsnCompStr, sql)
        If recset.Rows.Count >= 1 Then
            If IsDBNull(recset.Rows(0).Item("MaxVochSuff")) = True Then
                maxdocno = 0
            Else
                maxdocno = Val(recset.Rows(0).Item("MaxVochSuff"))
            End If
        Else
            maxdocno = 0
        End If
        Return (maxdocno + 1)
    End Function

    Public Function GetLevels() As DataTable
        Dim recset As DataTable
        Dim sql As String
        ' Lists accounts with ctrldetl=1 whose iscancel is null or not positive, ordered by
        ' description.
        sql = "select acctcode,acctdesc from glaccts where ctrldetl=1 and (iscancel is null or iscancel<=0) order by acctdesc"
        recset = getdata(dsnCompType, dsnCompStr, sql)
        Return recset
    End Function

    Public Function GetAcctGroup() As DataTable
        Dim recset As DataTable
        Dim sql As String
        sql = "select acctgroup from glacctgroup order by acctgroup"
        recset = getdata(dsnCompType, dsnCompStr, sql)
        Return recset
    End Function

    Public Function GetAcctType() As DataTable
        Dim recset As DataTable
        Dim sql As String
        sql = "select AcctType from glAcctType order by accttype"
        recset = getdata(dsnCompType, dsnCompStr, sql)
        Return recset
    End Function

    ''' <summary>
    ''' Scratch text for the query being built; each call overwrites it.
    ''' </summary>
    Private mQuery As String

    Private mstrPass As String

    ''' <summary>
    ''' A non-blank ctrlcode limits the list to accounts whose code starts with those two
    ''' characters. A blank or all-space value lists every ctrldetl=1 account. Neither branch
    ''' filters on iscancel.
    ''' </summary>
    Public Function GetCtrlAccounts(ByVal ctrlcode) As DataTable
        Dim recset As DataTable
        If Len(Trim(ctrlcode)) > 0 Then
            mQuery = "select acctdesc,acctcode from glaccts where ctrldetl=1 and left(acctcode,2)='" & SqlText(ctrlcode) & "' order by acctdesc"
        Else
            mQuery = "select acctdesc,acctcode from glaccts where ctrldetl=1 order by acctdesc"
        End If
        recset = getdata(dsnCompType, dsnCompStr, mQuery)
        Return recset
    End Function

    ''' <summary>
    ''' Adds the opening amounts from glaccts to the net of gltran postings, where 'D' rows count
    ''' positive and all others negative. For example, an opening amount of 100 with a 50 debit and
    ''' a 30 credit gives 120. A blank account code totals all accounts. The between with equal
    ''' bounds acts as an equality test.
    ''' </summary>
    Public Function GetAcctBal(ByVal m_acctcode As String, ByVal m_excldoc As String) As Decimal
        Dim recset As DataTable
        Dim strQry As String = ""

        strQry = "select sum(dt.closamnt) as closamnt "
        strQry &= "from ("

        strQry &= "select a.acctcode,a.acctdesc,a.openamnt as closamnt "
        strQry &= "from glaccts a "
        strQry &= "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_acctcode)) <> 0 Then
            strQry &= "and a.acctcode between '" & SqlText(m_acctcode) & "' and '" & SqlText(m_acctcode) & "' "
        End If

        strQry &= "union all "
        strQry &= "select a.acctcode,b.acctdesc,"
        strQry &= "sum(a.amount*case a.drcrtype when 'D' then 1 else -1 end) "
        strQry &= "from gltran a "
        strQry &= "left join glaccts b on b.acctcode=a.acctcode "
        strQry &= "where (a.iscancel is null or a.iscancel<=0) "
        If Len(Trim(m_acctcode)) <> 0 Then
            strQry &= "and a.acctcode between '" & SqlText(m_acctcode) & "' and '" & SqlText(m_acctcode) & "' "
        End If
        ' The whole m_excldoc becomes one literal matched against vochtype followed by vochno, so
        ' it excludes a single document given in that combined form.
        If Len(Trim(m_excldoc)) <> 0 Then
            strQry &= "and a.vochtype+a.vochno not in('" & SqlText(m_excldoc) & "') "
        End If
        strQry &= "group by a.acctcode,b.acctdesc "

        strQry &= ") dt "

        recset = getdata(dsnCompType, dsnCompStr, strQry)
        ' No rows, or a null sum when nothing matched, both yield 0.
        If recset.Rows.Count <= 0 Then
            Return 0
        End If
        If IsDBNull(recset.Rows(0).Item("closamnt")) Then
            Return 0
        Else
            Return CDec(Val(recset.Rows(0).Item("closamnt")))
        End If

    End Function

    ''' <summary>
    ''' Returns the balance before m_vochdate: the opening amount, plus gltran amounts times
    ''' drcrsign, plus gltranlink debits, minus gltranlink credits. Dates are compared as yyyymmdd
    ''' text from convert style 112, so m_vochdate must be eight digits in that form. Entries dated
    ''' on m_vochdate itself are excluded.
    ''' </summary>
    Public Function GetGLBalance(ByVal m_glcode As String, ByVal m_vochdate As String) As Double
        Dim recset As DataTable
        Dim m_openbal As Double
        m_openbal = 0

        mQuery = "select sum(dt.closamnt) as closamnt "
        mQuery = mQuery & "from ("

        mQuery = mQuery & "select sum(isnull(a.openamnt,0)) as closamnt "
        mQuery = mQuery & "from glaccts a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.acctcode='" & SqlText(m_glcode) & "' "

        mQuery = mQuery & "union all "
        mQuery = mQuery & "select sum(isnull(a.amount,0)*a.drcrsign) as closamnt "
        mQuery = mQuery & "from gltran a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.acctcode='" & SqlText(m_glcode) & "' "
        mQuery = mQuery & "and convert(varchar(8),a.vochdate,112)<'" & SqlText(m_vochdate) & "' "

        mQuery = mQuery & "union all "
        mQuery = mQuery & "select sum(isnull(a.dramount,0)*1) as closamnt "
        mQuery = mQuery & "from gltranlink a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.dracctcode='" & SqlText(m_glcode) & "' "
        mQuery = mQuery & "and convert(varchar(8),a.vochdate,112)<'" & SqlText(m_vochdate) & "' "

        mQuery = mQuery & "union all "
        mQuery = mQuery & "select sum(isnull(a.cramount,0)*-1) as closamnt "
        mQuery = mQuery & "from gltranlink a "
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.cracctcode='" & SqlText(m_glcode) & "' "
        mQuery = mQuery & "and convert(varchar(8),a.vochdate,112)<'" & SqlText(m_vochdate) & "' "

        mQuery = mQuery & ") dt "

        recset = getdata(dsnCompType, dsnCompStr, mQuery)

        ' The empty branches leave m_openbal at 0 when there is no row or the sum is null.
        If recset.Rows.Count < 1 Then

        Else
            If IsDBNull(recset.Rows(0).Item("closamnt")) Then

            Else
                m_openbal = Val(recset.Rows(0).Item("closamnt"))
            End If
        End If

        Return m_openbal

    End Function

    ''' <summary>
    ''' Builds the next glmast voucher number for this type within the yyMM month of mvochdate. With
    ''' no existing voucher it returns the prefix plus 0001. Otherwise the whole eight-character max
    ''' is converted to a number, incremented and padded to eight digits. For example, a sequence of
    ''' 0017 becomes 0018 under the same prefix, and the padding keeps a leading zero in the prefix.
    ''' </summary>
    Public Function ChckGLVno(ByVal mvochdate, ByVal mvochtype) As String
        Dim m_selGLMaxNo As String
        Dim recset As DataTable

        m_selGLMaxNo = "select max(vochno) as MaxVochno "
        m_selGLMaxNo = m_selGLMaxNo & "from glmast "
        m_selGLMaxNo = m_selGLMaxNo & "where vochtype='" & SqlText(mvochtype) & "' "
        m_selGLMaxNo = m_selGLMaxNo & "and left(vochno,4)='" & Format(mvochdate, "yyMM") & "' "

        recset = getdata(dsnCompType, dsnCompStr, m_selGLMaxNo)

        If recset.Rows.Count < 1 Then
            Return Format(mvochdate, "yyMM") & "0001"
        Else
            If IsDBNull(recset.Rows(0).Item("MaxVochno")) = True Then
                Return Format(mvochdate, "yyMM") & "0001"
            Else
                Return Format(Val(recset.Rows(0).Item("maxvochno")) + 1, "00000000")
            End If
        End If
    End Function


    Dim mvochtype As String
    Dim mvochno As String
End Module
