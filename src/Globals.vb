Imports System.Data.OleDb
Imports System.IO
''' <summary>
''' Holds the shared connection settings and the application folder path, which ends in a backslash
''' so it can be concatenated directly.
''' </summary>
Module Globals
    Public Function ApplicationPath() As String
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location) & "\"
    End Function

    Public ConnectionFilename As String
    Public sConnectionstring As String
    Public Mitarbeiternr As Integer

End Module
