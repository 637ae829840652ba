Imports System.Data.SqlClient

''' <summary>
''' Reads the connection string from the named file in the application folder into the shared
''' globals, and failures show a message.
''' </summary>
Public Class DB_Connection

    Public Sub New(ByVal Filename As String)
        Try
            ConnectionFilename = Filename
            sConnectionstring = IO.File.ReadAllText(ApplicationPath() & ConnectionFilename).Trim
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
