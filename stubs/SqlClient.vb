' Stand-in for SQL Server: SqlDataAdapter and SqlCommandBuilder with only what DB calls.
' They hand the work on to SQLite through Mono.Data.Sqlite; the connection string is SQLite's.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlClient

    Public Class SqlDataAdapter
        Friend ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            ' SQLite reads [bracketed] names, but neither TOP (100) PERCENT nor the schema dbo.
            Adapter = New SqliteDataAdapter(selectCommandText.Replace("TOP (100) PERCENT", "").Replace("dbo.", ""), selectConnectionString)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Adapter.Fill(dataSet, srcTable)
        End Function

        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Adapter.Update(dataSet, srcTable)
        End Function
    End Class

    Public Class SqlCommandBuilder
        Private ReadOnly Builder As SqliteCommandBuilder

        Public Sub New(ByVal adapter As SqlDataAdapter)
            Builder = New SqliteCommandBuilder(adapter.Adapter)
        End Sub
    End Class

End Namespace
