' Does the host program's part: connects the plug-in, shows its data and saves a new blacklist entry.
Module Program
    Sub Main(ByVal args As String())
        Dim verbindung As New DB_Connection("blacklist.conn")
        Dim db As New DB
        db.Get_Dokumenttypen()
        Ausgeben("Dokumenttypen", db.dsDaten.Tables("Dokumenttypen"))
        db.Get_Blacklist(2)
        Ausgeben("Blacklist", db.dsdatenblacklist.Tables(0))
        ' Exactly two arguments add an entry: the document type number, which CInt must be able to
        ' parse, and a remark.
        If args.Length = 2 Then
            Dim zeile As DataRow = db.dsdatenblacklist.Tables(0).NewRow
            zeile("DokTypNr") = CInt(args(0))
            zeile("Bemerkung") = args(1)
            db.dsdatenblacklist.Tables(0).Rows.Add(zeile)
            ' Update_Daten1 saves the view loaded by Get_Blacklist(2), the same pairing the tests
            ' use. The view is then reloaded to show the stored state.
            db.Update_Daten1()
            db.Get_Blacklist(2)
            Ausgeben("Blacklist", db.dsdatenblacklist.Tables(0))
        End If
    End Sub

    Sub Ausgeben(ByVal titel As String, ByVal tabelle As DataTable)
        Console.WriteLine(titel & ":")
        For Each zeile As DataRow In tabelle.Rows
            Console.WriteLine("  " & String.Join(" | ", zeile.ItemArray))
        Next
    End Sub
End Module
