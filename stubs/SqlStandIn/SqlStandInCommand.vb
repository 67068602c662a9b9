' Stand-in for System.Data.SqlClient.SqlCommand: runs on MariaDB the T-SQL that LINQ to SQL and the
' host send, rewriting the few constructs MariaDB's MSSQL mode does not take.
Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports MySqlConnector

Public Class SqlStandInCommand
    Inherits DbCommand

    Private m_cx As SqlStandInConnection
    Private m_tx As SqlStandInTransaction
    Private ReadOnly m_cmd As New MySqlCommand()

    Public Sub New(ByVal cx As SqlStandInConnection)
        m_cx = cx
    End Sub

    Public Overrides Property CommandText As String
    Public Overrides Property CommandTimeout As Integer = 30
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible As Boolean
    Public Overrides Property UpdatedRowSource As UpdateRowSource

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return m_cx
        End Get
        Set(value As DbConnection)
            m_cx = CType(value, SqlStandInConnection)
        End Set
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return m_tx
        End Get
        Set(value As DbTransaction)
            m_tx = CType(value, SqlStandInTransaction)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return m_cmd.Parameters
        End Get
    End Property

    Protected Overrides Function CreateDbParameter() As DbParameter
        ' Gives a MySqlParameter where SqlCommand gives a SqlParameter.
        Return New MySqlParameter()
    End Function

    Public Overrides Sub Cancel()
        m_cmd.Cancel()
    End Sub

    ''' <summary>
    ''' Does nothing, where SqlCommand.Prepare prepares the statement on the server.
    ''' </summary>
    Public Overrides Sub Prepare()
    End Sub

    Public Overrides Function ExecuteNonQuery() As Integer
        Dim exec = ExecRegex.Match(CommandText)
        ' Only ExecuteNonQuery turns the EXEC @RETURN_VALUE form into a procedure call;
        ' ExecuteScalar and ExecuteDbDataReader pass such text through Rewrite like any other.
        If exec.Success Then Return CallProcedure(exec)
        Return Bind(Rewrite(CommandText)).ExecuteNonQuery()
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Return Bind(Rewrite(CommandText)).ExecuteScalar()
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        ' The behavior argument is ignored, unlike SqlCommand, which honours flags such as
        ' CloseConnection and SingleRow.
        Using reader = Bind(Rewrite(CommandText)).ExecuteReader()
            Return New SqlStandInReader(reader)
        End Using
    End Function

    ''' <summary>The inner command, on the connection and in its open transaction.</summary>
    Private Function Bind(ByVal sql As String) As MySqlCommand
        m_cmd.Connection = m_cx.Inner
        ' The transaction comes from the connection's CurrentTx, and the command's own Transaction
        ' property is not used; SqlCommand uses the one set on it and throws when it differs from
        ' the connection's pending one.
        m_cmd.Transaction = m_cx.CurrentTx?.Inner
        m_cmd.CommandText = sql
        m_cmd.CommandType = CommandType
        m_cmd.CommandTimeout = CommandTimeout
        Return m_cmd
    End Function

    Private Shared ReadOnly ExecRegex As New Regex("^\s*EXEC @RETURN_VALUE = (?:\[?\w+\]?\.)?\[?(\w+)\]?(.*)$", RegexOptions.Singleline)
    Private Shared ReadOnly ArgRegex As New Regex("@(\w+) = (@\w+)( OUTPUT)?")
    Private Shared ReadOnly IdentityRegex As New Regex("CONVERT\(\w+,\s*SCOPE_IDENTITY\(\)\)")
    Private Shared ReadOnly TopRegex As New Regex("TOP \((\w+|@\w+)\) ")
    Private Shared ReadOnly ConvertRegex As New Regex("CONVERT\(Float,")

    ''' <summary>EXEC @RETURN_VALUE = [dbo].[P] @a = @p0, @b = @p1 OUTPUT: calls the MariaDB procedure P
    ''' (its parameters a, b, then OUT RETURN_VALUE) and copies the values back.</summary>
    Private Function CallProcedure(ByVal exec As Match) As Integer
        Dim proc = New MySqlCommand(exec.Groups(1).Value, m_cx.Inner, m_cx.CurrentTx?.Inner)
        proc.CommandType = CommandType.StoredProcedure
        Dim links As New List(Of KeyValuePair(Of MySqlParameter, MySqlParameter))
        For Each arg As Match In ArgRegex.Matches(exec.Groups(2).Value)
            Dim original = m_cmd.Parameters(arg.Groups(2).Value)
            Dim p = proc.Parameters.AddWithValue("@" & arg.Groups(1).Value, original.Value)
            If arg.Groups(3).Success Then p.Direction = ParameterDirection.InputOutput
            links.Add(New KeyValuePair(Of MySqlParameter, MySqlParameter)(original, p))
        Next
        Dim ret = proc.Parameters.Add("@RETURN_VALUE", MySqlDbType.Int32)
        ret.Direction = ParameterDirection.Output
        If m_cmd.Parameters.Contains("@RETURN_VALUE") Then links.Add(New KeyValuePair(Of MySqlParameter, MySqlParameter)(m_cmd.Parameters("@RETURN_VALUE"), ret))
        Dim n = proc.ExecuteNonQuery()
        For Each link In links
            If link.Key.Direction <> ParameterDirection.Input Then link.Key.Value = link.Value.Value
        Next
        Return n
    End Function

    ''' <summary>T-SQL → MariaDB: statements separated by a blank line, SCOPE_IDENTITY, TOP (n),
    ''' CONVERT(Float, x).</summary>
    Friend Shared Function Rewrite(ByVal sql As String) As String
        sql = Regex.Replace(sql, "\n[ \t\r]*\n\s*", ";" & vbLf)
        sql = IdentityRegex.Replace(sql, "LAST_INSERT_ID()")
        Dim top = TopRegex.Match(sql)
        While top.Success
            ' LIMIT goes at the end of the SELECT that had TOP: the end of its parentheses or statement.
            sql = sql.Remove(top.Index, top.Length)
            sql = sql.Insert(EndOfExpression(sql, top.Index), " LIMIT " & top.Groups(1).Value)
            top = TopRegex.Match(sql)
        End While
        Dim conv = ConvertRegex.Match(sql)
        While conv.Success
            Dim i = conv.Index + conv.Length, e = EndOfExpression(sql, i)
            sql = sql.Substring(0, conv.Index) & "CAST(" & sql.Substring(i, e - i) & " AS DOUBLE" & sql.Substring(e)
            conv = ConvertRegex.Match(sql)
        End While
        Return sql
    End Function

    ''' <summary>Where the expression starting at i ends: its first unmatched ")" or ";", or the end.</summary>
    Private Shared Function EndOfExpression(ByVal sql As String, ByVal i As Integer) As Integer
        Dim depth = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c Then
                i = sql.IndexOf("'"c, i + 1)
                If i < 0 Then Return sql.Length
            ElseIf c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                If depth = 0 Then Return i
                depth -= 1
            ElseIf c = ";"c AndAlso depth = 0 Then
                Return i
            End If
            i += 1
        End While
        Return i
    End Function
End Class
