' Stand-in for System.Data.SqlClient.SqlDataReader with MultipleActiveResultSets: the results are read
' at once, so other commands can run on the connection while a query is being enumerated.
Imports System.Data
Imports System.Data.Common

Public Class SqlStandInReader
    Inherits DbDataReader

    Private Class Result
        Public Names As String()
        Public Types As Type()
        Public TypeNames As String()
        Public Schema As DataTable
        Public Rows As New List(Of Object())
    End Class

    Private ReadOnly m_results As New List(Of Result)
    Private ReadOnly m_affected As Integer
    Private m_result As Integer
    Private m_row As Integer = -1
    Private m_closed As Boolean

    Friend Sub New(ByVal reader As DbDataReader)
        Do
            If reader.FieldCount > 0 Then
                Dim r As New Result
                Dim n = reader.FieldCount
                ReDim r.Names(n - 1) : ReDim r.Types(n - 1) : ReDim r.TypeNames(n - 1)
                For i = 0 To n - 1
                    r.Names(i) = reader.GetName(i)
                    r.Types(i) = reader.GetFieldType(i)
                    r.TypeNames(i) = reader.GetDataTypeName(i)
                Next
                r.Schema = reader.GetSchemaTable()
                While reader.Read()
                    Dim values(n - 1) As Object
                    reader.GetValues(values)
                    r.Rows.Add(values)
                End While
                m_results.Add(r)
            End If
        Loop While reader.NextResult()
        m_affected = reader.RecordsAffected
        reader.Close()
    End Sub

    Private ReadOnly Property Current As Result
        Get
            Return If(m_result < m_results.Count, m_results(m_result), Nothing)
        End Get
    End Property

    Public Overrides Function Read() As Boolean
        If Current Is Nothing OrElse m_row + 1 >= Current.Rows.Count Then Return False
        m_row += 1
        Return True
    End Function

    Public Overrides Function NextResult() As Boolean
        m_result += 1
        m_row = -1
        Return Current IsNot Nothing
    End Function

    Public Overrides Sub Close()
        ' Close only sets the flag, and the buffered rows stay readable, whereas a closed
        ' SqlDataReader throws on Read.
        m_closed = True
    End Sub

    Public Overrides ReadOnly Property IsClosed As Boolean
        Get
            Return m_closed
        End Get
    End Property

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return Current IsNot Nothing AndAlso Current.Rows.Count > 0
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected As Integer
        Get
            Return m_affected
        End Get
    End Property

    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property FieldCount As Integer
        Get
            Return If(Current Is Nothing, 0, Current.Names.Length)
        End Get
    End Property

    Public Overrides Function GetSchemaTable() As DataTable
        Return Current?.Schema
    End Function

    Public Overrides Function GetName(ordinal As Integer) As String
        Return Current.Names(ordinal)
    End Function

    Public Overrides Function GetOrdinal(name As String) As Integer
        Dim i = Array.FindIndex(Current.Names, Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        If i < 0 Then Throw New IndexOutOfRangeException(name)
        Return i
    End Function

    Public Overrides Function GetFieldType(ordinal As Integer) As Type
        Return Current.Types(ordinal)
    End Function

    Public Overrides Function GetDataTypeName(ordinal As Integer) As String
        Return Current.TypeNames(ordinal)
    End Function

    Public Overrides Function GetValue(ordinal As Integer) As Object
        ' Before the first Read of a result, m_row is -1 and the list throws
        ' ArgumentOutOfRangeException, where SqlDataReader throws InvalidOperationException; after
        ' Read has returned false, this still gives the last row.
        Return Current.Rows(m_row)(ordinal)
    End Function

    Public Overrides Function GetValues(values() As Object) As Integer
        Dim n = Math.Min(values.Length, FieldCount)
        Array.Copy(Current.Rows(m_row), values, n)
        Return n
    End Function

    Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
        Get
            Return GetValue(ordinal)
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(name As String) As Object
        Get
            Return GetValue(GetOrdinal(name))
        End Get
    End Property

    Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
        Return TypeOf GetValue(ordinal) Is DBNull
    End Function

    ' Typed getters convert, as SQL Server's types and MariaDB's differ (COUNT is BIGINT, bits are TINYINT...).
    Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
        ' Unlike SqlDataReader, which throws InvalidCastException unless the column already holds
        ' the requested type, these getters accept any value that Convert can change, such as a
        ' BIGINT for GetInt32.
        Return Convert.ToBoolean(GetValue(ordinal))
    End Function

    Public Overrides Function GetByte(ordinal As Integer) As Byte
        Return Convert.ToByte(GetValue(ordinal))
    End Function

    Public Overrides Function GetChar(ordinal As Integer) As Char
        Return Convert.ToChar(GetValue(ordinal))
    End Function

    Public Overrides Function GetDateTime(ordinal As Integer) As Date
        Return Convert.ToDateTime(GetValue(ordinal))
    End Function

    Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
        Return Convert.ToDecimal(GetValue(ordinal))
    End Function

    Public Overrides Function GetDouble(ordinal As Integer) As Double
        Return Convert.ToDouble(GetValue(ordinal))
    End Function

    Public Overrides Function GetFloat(ordinal As Integer) As Single
        Return Convert.ToSingle(GetValue(ordinal))
    End Function

    Public Overrides Function GetGuid(ordinal As Integer) As Guid
        Return CType(GetValue(ordinal), Guid)
    End Function

    Public Overrides Function GetInt16(ordinal As Integer) As Short
        Return Convert.ToInt16(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt32(ordinal As Integer) As Integer
        Return Convert.ToInt32(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt64(ordinal As Integer) As Long
        Return Convert.ToInt64(GetValue(ordinal))
    End Function

    Public Overrides Function GetString(ordinal As Integer) As String
        Return Convert.ToString(GetValue(ordinal))
    End Function

    Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
        Dim data = CType(GetValue(ordinal), Byte())
        If buffer Is Nothing Then Return data.Length
        Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
        Array.Copy(data, dataOffset, buffer, bufferOffset, n)
        Return n
    End Function

    Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
        Dim data = GetString(ordinal).ToCharArray()
        If buffer Is Nothing Then Return data.Length
        Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
        Array.Copy(data, dataOffset, buffer, bufferOffset, n)
        Return n
    End Function

    Public Overrides Function GetEnumerator() As IEnumerator
        Return New DbEnumerator(Me)
    End Function
End Class
