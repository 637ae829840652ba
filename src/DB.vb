Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Loads document types and the document-type blacklist from SQL Server into shared DataSets, and
''' writes blacklist edits back. Each Get_ method builds a query, creates an adapter on the global
''' connection string and fills a named table, while errors only show a message box. The Update
''' methods need Get_Blacklist to have run first, since they save Tables(0) through
''' dadatenblacklist. A SqlCommandBuilder derives the insert, update and delete commands from that
''' adapter's select.
''' </summary>
Public Class DB

    Public dsDaten As New DataSet
    Public dsdaten1 As New DataSet
    Public dsdatenblacklist As New DataSet
    Public dadaten As SqlDataAdapter
    Public dadatenblacklist As SqlDataAdapter
    Private sql As String



    Public Sub Get_Dokumenttypen()
        Try

            '-----------------------------------------------------------------------------------------------
            dsDaten.Clear()
            sql = "Select dokumenttypnr, bezeichnung from dokumenttyp where aktiv=1 or aktiv = 0 order by bezeichnung"

            dadaten = New SqlDataAdapter(sql, sConnectionstring)
            dadaten.Fill(dsDaten, "Dokumenttypen")
            '-----------------------------------------------------------------------------------------------
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Get_Blacklist(ByVal type As Integer)
        Try

            '-----------------------------------------------------------------------------------------------
            dsdatenblacklist.Clear()
            ' Tables are dropped, not just rows, so the columns of the query chosen below replace
            ' the previous schema.
            dsdatenblacklist.Tables.Clear()
            ' Type 1 reads the blacklist table alone, which the command builder can write back,
            ' while other values join dokumenttyp to add its name as Dokumenttyp.
            If type = 1 Then
                sql = "Select id ,[dokumenttypnr] AS DokTypNr, [Bemerkung] AS Bemerkung,[aktiv] AS Aktiv,[erstellt_am] AS Erstellt_am,[erstellt_von] AS Ersteler,[mutiert_am] AS Mutiert_am,[mutiert_von] AS Mutierer from email_dokumenttyp_blacklist order by dokumenttypnr"
            Else
                sql = "SELECT        TOP (100) PERCENT dbo.email_dokumenttyp_blacklist.id, dbo.email_dokumenttyp_blacklist.dokumenttypnr AS DokTypNr, dbo.dokumenttyp.bezeichnung AS Dokumenttyp, dbo.email_dokumenttyp_blacklist.Bemerkung, "
                sql += " dbo.email_dokumenttyp_blacklist.aktiv AS Aktiv, dbo.email_dokumenttyp_blacklist.erstellt_am AS Erstellt_am, dbo.email_dokumenttyp_blacklist.erstellt_von AS Ersteler, "
                sql += " dbo.email_dokumenttyp_blacklist.mutiert_am AS Mutiert_am, dbo.email_dokumenttyp_blacklist.mutiert_von AS Mutierer "
                sql += " FROM dbo.email_dokumenttyp_blacklist LEFT OUTER JOIN dbo.dokumenttyp ON dbo.email_dokumenttyp_blacklist.dokumenttypnr = dbo.dokumenttyp.dokumenttypnr"
                sql += " ORDER BY DokTypNr"
            End If
            dadatenblacklist = New SqlDataAdapter(sql, sConnectionstring)
            dadatenblacklist.Fill(dsdatenblacklist, "Blacklist")
            '-----------------------------------------------------------------------------------------------
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Get_Dokumentstatus_docm(ByVal dokumentstatusnr)
    End Sub

    Public Sub Update_Daten()

        Try
            Dim dabuilderblacklist As New SqlCommandBuilder(dadatenblacklist)

            dadatenblacklist.Update(dsdatenblacklist, dsdatenblacklist.Tables(0).TableName)
        Catch ex As Exception
            MsgBox("Felher: " & ex.Message)
        End Try
    End Sub

    Public Sub Update_Daten1()

        ' The copy keeps the edited rows and their row states while the table is reloaded.
        Dim table As DataTable = dsdatenblacklist.Tables(0).Copy
        ' Reloading with type 1 points dadatenblacklist at the single-table select, so the builder
        ' can generate commands even when the shown data came from the join.
        Get_Blacklist(1)
        dsdatenblacklist.Tables.Clear()
        ' The edited copy replaces the fresh table, so Update sends the user's changes.
        dsdatenblacklist.Tables.Add(table)

        Try
            Dim dabuilderblacklist As New SqlCommandBuilder(dadatenblacklist)

            dadatenblacklist.Update(dsdatenblacklist, dsdatenblacklist.Tables(0).TableName)
        Catch ex As Exception
            MsgBox("Felher: " & ex.Message)
        End Try
    End Sub

End Class
