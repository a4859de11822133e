' Stand-in for the Jet OLE DB provider (Provider=Microsoft.Jet.OLEDB.4.0), a Windows DLL that Mono
' does not have. It gives frmAddFeeds the System.Data.OleDb classes it calls and reads a feed
' library file in plain text: UTF-8, tab-separated, the first line the table's name, the second
' the column names, then one row a line. A column whose filled cells are all numbers written with
' a '.' is read as numbers (an empty cell as DBNull); any other column as text. It runs
' "Select * From <table>", with an optional "Where [column] = ? OR [column] = ? ..." whose ? marks
' take the parameters by position. The database password is not checked.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The file named by Data Source in the connection string.</summary>
        Friend ReadOnly Property DataSource As String
            Get
                Dim Builder As New Common.DbConnectionStringBuilder()
                Builder.ConnectionString = ConnectionString
                Return CStr(Builder("Data Source"))
            End Get
        End Property

        Public Sub Open()
            If Not IO.File.Exists(DataSource) Then Throw New IO.FileNotFoundException("Could not find file '" & DataSource & "'.", DataSource)
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of Object)

        ''' <summary>Jet binds by position, so only the value is kept.</summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection()
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As New OleDbCommand()

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand.CommandText = selectCommandText
            SelectCommand.Connection = selectConnection
        End Sub

        Public Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType, ByVal srcTable As String) As DataTable()
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(RunSelect(srcTable).Clone())
            Return New DataTable() {dataSet.Tables(srcTable)}
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim Result As DataTable = RunSelect(srcTable)
            If dataSet.Tables.Contains(srcTable) Then
                For Each Row As DataRow In Result.Rows
                    dataSet.Tables(srcTable).Rows.Add(Row.ItemArray)
                Next
            Else
                dataSet.Tables.Add(Result)
            End If
            Return Result.Rows.Count
        End Function

        Private Function RunSelect(ByVal srcTable As String) As DataTable
            Dim Statement As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(SelectCommand.CommandText,
                "^\s*Select \* From (\w+)(?: Where\s*(\[[^\]]+\] = \?(?: OR \[[^\]]+\] = \?)*))?\s*$",
                Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not Statement.Success Then Throw New InvalidOperationException("Syntax error in the statement: " & SelectCommand.CommandText)

            Dim Lines() As String = IO.File.ReadAllLines(SelectCommand.Connection.DataSource, Text.Encoding.UTF8)
            If Not String.Equals(Lines(0).Trim(), Statement.Groups(1).Value, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("The table '" & Statement.Groups(1).Value & "' does not exist.")
            End If
            Dim Names() As String = Lines(1).Split(ControlChars.Tab)
            Dim Cells As New Collections.Generic.List(Of String())
            For LineNo As Integer = 2 To Lines.Length - 1
                If Lines(LineNo) <> "" Then Cells.Add(Lines(LineNo).Split(ControlChars.Tab))
            Next

            Dim Table As New DataTable(srcTable)
            Dim Numeric(Names.Length - 1) As Boolean
            For Col As Integer = 0 To Names.Length - 1
                Dim Filled As Integer = 0, Numbers As Integer = 0
                For Each Row As String() In Cells
                    If Col < Row.Length AndAlso Row(Col) <> "" Then
                        Filled += 1
                        If Double.TryParse(Row(Col), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) Then Numbers += 1
                    End If
                Next
                Numeric(Col) = Filled > 0 AndAlso Numbers = Filled
                Table.Columns.Add(Names(Col), If(Numeric(Col), GetType(Double), GetType(String)))
            Next

            ' Each condition is "[column] = ?"; a row is kept when any of them holds.
            Dim Conditions As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(Statement.Groups(2).Value, "\[([^\]]+)\] = \?")
            If Conditions.Count <> SelectCommand.Parameters.Count Then
                Throw New InvalidOperationException("No value given for one or more required parameters.")
            End If
            For Each Row As String() In Cells
                Dim Values(Names.Length - 1) As Object
                For Col As Integer = 0 To Names.Length - 1
                    Dim Cell As String = If(Col < Row.Length, Row(Col), "")
                    If Not Numeric(Col) Then
                        Values(Col) = Cell
                    ElseIf Cell = "" Then
                        Values(Col) = DBNull.Value
                    Else
                        Values(Col) = Double.Parse(Cell, Globalization.CultureInfo.InvariantCulture)
                    End If
                Next
                Dim Keep As Boolean = Conditions.Count = 0
                For I As Integer = 0 To Conditions.Count - 1
                    Dim Col As Integer = Array.IndexOf(Names, Conditions(I).Groups(1).Value)
                    If Col < 0 Then Throw New InvalidOperationException("No column named '" & Conditions(I).Groups(1).Value & "'.")
                    If Not IsDBNull(Values(Col)) AndAlso String.Equals(CStr(Values(Col)), CStr(SelectCommand.Parameters(I)), StringComparison.OrdinalIgnoreCase) Then Keep = True
                Next
                If Keep Then Table.Rows.Add(Values)
            Next
            Return Table
        End Function
    End Class

    Public Class OleDbCommandBuilder
        Public DataAdapter As OleDbDataAdapter

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            DataAdapter = adapter
        End Sub
    End Class

End Namespace
