' Stands in for ComponentOne C1DataObjects (C1.Data): a data set of named table views, each filled
' from an SQL query on the host connection, and views over them.
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Data

    Public Delegate Sub FillEventHandler(sender As Object, e As FillEventArgs)

    ''' <summary>Fills its table views from the database. A table view is a name and an SQL SELECT,
    ''' given in <see cref="TableViews"/> or registered for the DataSetDef in <see cref="Definitions"/>.</summary>
    Public Class C1DataSet
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>The connection every data set fills from (set by the host when it opens its connection).</summary>
        Public Shared Property DefaultConnection As IDbConnection

        ''' <summary>Data set definitions by DataSetDef name: table view name → SQL SELECT.</summary>
        Public Shared ReadOnly Property Definitions As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Raised before the queries run; conditions added to e.Filter are ANDed into them.</summary>
        Public Event BeforeFill As FillEventHandler

        Public Property Name As String
        Public Property DataSetDef As String
        Public Property DataLibrary As String
        Public Property DataLibraryUrl As String
        Public Property SchemaClassName As String
        Public Property SchemaDef As Object
        Public Property FillOnRequest As Boolean
        Public Property EnforceConstraints As Boolean
        Public Property CaseSensitive As Boolean
        Public Property Locale As CultureInfo = CultureInfo.CurrentCulture

        ''' <summary>This data set's table views (name → SQL SELECT); when empty, the registered definition is used.</summary>
        Public ReadOnly Property TableViews As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>Values of the @names used in the table view queries.</summary>
        Public ReadOnly Property Parameters As New Dictionary(Of String, Object)
        ''' <summary>The filled rows, one DataTable per table view (named after it).</summary>
        Public ReadOnly Property Data As New DataSet

        ''' <summary>Runs every table view's query, with the BeforeFill conditions, into <see cref="Data"/>.</summary>
        Public Sub Fill()
            Dim e As New FillEventArgs
            RaiseEvent BeforeFill(Me, e)
            Dim views As Dictionary(Of String, String) = TableViews
            If views.Count = 0 AndAlso DataSetDef IsNot Nothing Then Definitions.TryGetValue(DataSetDef, views)
            If views Is Nothing Then Return
            For Each v In views
                Dim sql = v.Value
                Dim conds = e.Filter.Where(Function(f) String.Equals(f.TableViewName, v.Key, StringComparison.OrdinalIgnoreCase)).Select(Function(f) "(" & f.Condition & ")").ToList
                If conds.Count > 0 Then
                    ' MariaDB ignores an ORDER BY inside a derived table: the view's order (on its
                    ' output columns) goes after the filter.
                    Dim i = sql.LastIndexOf(" ORDER BY ", StringComparison.OrdinalIgnoreCase)
                    Dim order = If(i >= 0, sql.Substring(i), "")
                    sql = "SELECT * FROM (" & If(i >= 0, sql.Substring(0, i), sql) & ") fv WHERE " & String.Join(" AND ", conds) & order
                End If
                Dim table As New DataTable(v.Key) With {.Locale = Locale, .CaseSensitive = CaseSensitive}
                Using cmd = DefaultConnection.CreateCommand()
                    cmd.CommandText = sql
                    For Each p In Parameters
                        Dim prm = cmd.CreateParameter()
                        prm.ParameterName = p.Key
                        prm.Value = If(p.Value, DBNull.Value)
                        cmd.Parameters.Add(prm)
                    Next
                    Using rd = cmd.ExecuteReader()
                        table.Load(rd)
                    End Using
                End Using
                If Data.Tables.Contains(v.Key) Then Data.Tables.Remove(v.Key)
                Data.Tables.Add(table)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An SQL condition on the rows of one table view of a data set.</summary>
    Public Class FilterCondition
        Public Sub New(dataSet As C1DataSet, tableViewName As String, condition As String)
            Me.DataSet = dataSet
            Me.TableViewName = tableViewName
            Me.Condition = condition
        End Sub
        Public ReadOnly Property DataSet As C1DataSet
        Public ReadOnly Property TableViewName As String
        Public ReadOnly Property Condition As String
    End Class

    Public Class FillEventArgs
        Inherits EventArgs
        Public ReadOnly Property Filter As New List(Of FilterCondition)
    End Class

    ''' <summary>The rows of one table view of a data set, in Sort order.</summary>
    Public Class C1DataView
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly table As DataTable

        Public Sub New()
        End Sub
        ''' <summary>A view over rows already loaded, outside any data set.</summary>
        Public Sub New(table As DataTable)
            Me.table = table
        End Sub

        Public Property DataSet As C1DataSet
        Public Property TableViewName As String
        Public Property TableName As String
        Public Property Sort As String
        Public Property AllowDelete As Boolean = True

        Private ReadOnly Property View As DataView
            Get
                Dim t = table
                If t Is Nothing AndAlso DataSet IsNot Nothing AndAlso DataSet.Data.Tables.Contains(TableViewName) Then t = DataSet.Data.Tables(TableViewName)
                Return If(t Is Nothing, Nothing, New DataView(t, "", If(Sort, ""), DataViewRowState.CurrentRows))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Dim v = View
                Return If(v Is Nothing, 0, v.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1DataRow
            Get
                Return New C1DataRow(View(index).Row)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DataRow
        Private ReadOnly row As DataRow
        Friend Sub New(row As DataRow)
            Me.row = row
        End Sub
        ''' <summary>Value of a column (DBNull.Value for NULL).</summary>
        Default Public Property Item(columnName As String) As Object
            Get
                Return row(columnName)
            End Get
            Set(value As Object)
                row(columnName) = value
            End Set
        End Property
    End Class
End Namespace
