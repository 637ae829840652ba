Imports System.Data.SqlClient

Public Class DB_Connection



End Class
