''' <summary>
''' Tests DB against a fresh SQLite file that each test builds with sqlite3 from blacklist.sql, then
''' connects through DB_Connection in the same order as the host program. The tests load data with a
''' Get_ method and check rows and columns in dsDaten or dsdatenblacklist. The save tests edit a
''' loaded table, call the matching Update method and reload with Get_Blacklist(1) to compare. A
''' last test checks that EncryptText and DecryptText round-trip.
''' </summary>
Public Class DBTests

    ' Eine frische Datenbank aus stubs/blacklist.sql, verbunden über DB_Connection wie beim Host.
    Private Function NeueDB(Optional ByVal zusatz As String = "") As DB
        Dim pfad As String = AppDomain.CurrentDomain.BaseDirectory
        ' The old file is removed so sqlite3 starts from an empty database; File.Delete does not
        ' throw when the file is missing.
        IO.File.Delete(pfad & "test.db")
        ' sqlite3 gets the database path, a .read of the schema script and then the extra SQL in
        ' zusatz. WaitForExit makes sure the file is complete before DB opens it.
        Diagnostics.Process.Start("sqlite3", """" & pfad & "test.db"" "".read " & pfad & "blacklist.sql"" """ & zusatz & """").WaitForExit()
        IO.File.WriteAllText(pfad & "test.conn", "Data Source=|DataDirectory|test.db")
        Dim verbindung As New DB_Connection("test.conn")
        ' DB is created only after DB_Connection, as in the host program.
        Return New DB
    End Function

    Private Function Spalte(ByVal tabelle As DataTable, ByVal name As String) As String()
        ' ToString turns DBNull into "", which is why an unmatched join row compares as an empty
        ' string.
        Return tabelle.Rows.Cast(Of DataRow).Select(Function(z) z(name).ToString).ToArray
    End Function

    <Fact>
    Public Sub Get_Dokumenttypen_laedt_alle_Typen_nach_Bezeichnung()
        Dim db = NeueDB()
        db.Get_Dokumenttypen()
        ' The expected names are in alphabetical order.
        Assert.Equal({"Brief", "Offerte", "Rechnung", "Vertrag"}, Spalte(db.dsDaten.Tables("Dokumenttypen"), "bezeichnung"))
        ' Fehler werden gemeldet: ohne Display wirft MsgBox.
        Dim ohneTabelle = NeueDB("DROP TABLE dokumenttyp")
        Assert.ThrowsAny(Of Exception)(Sub() ohneTabelle.Get_Dokumenttypen())
    End Sub

    <Fact>
    Public Sub Get_Blacklist_1_laedt_die_Tabelle_unter_den_Aliasen()
        Dim db = NeueDB()
        db.Get_Blacklist(1)
        Dim tabelle = db.dsdatenblacklist.Tables(0)
        Assert.Equal({"id", "DokTypNr", "Bemerkung", "Aktiv", "Erstellt_am", "Ersteler", "Mutiert_am", "Mutierer"},
                     tabelle.Columns.Cast(Of DataColumn).Select(Function(s) s.ColumnName).ToArray)
        Assert.Equal({"Rechnungen nicht per Mail"}, Spalte(tabelle, "Bemerkung"))
    End Sub

    <Fact>
    Public Sub Get_Blacklist_verbindet_die_Eintraege_mit_den_Dokumenttypen()
        ' Type 9 has no matching dokumenttyp row, so its Dokumenttyp stays empty.
        Dim db = NeueDB("INSERT INTO email_dokumenttyp_blacklist (dokumenttypnr, Bemerkung) VALUES (9, 'unbekannt')")
        db.Get_Blacklist(2)
        Dim tabelle = db.dsdatenblacklist.Tables(0)
        Assert.Equal({"4", "9"}, Spalte(tabelle, "DokTypNr"))
        Assert.Equal({"Rechnung", ""}, Spalte(tabelle, "Dokumenttyp"))
    End Sub

    ' Fügt einen Eintrag hinzu, ändert den bestehenden, speichert und lädt die Tabelle neu.
    Private Sub Bearbeiten_und_Speichern(ByVal typ As Integer, ByVal speichern As Action(Of DB))
        Dim db = NeueDB()
        db.Get_Blacklist(typ)
        Dim tabelle = db.dsdatenblacklist.Tables(0)
        ' Row 0 is the single seeded entry, with DokTypNr 4.
        tabelle.Rows(0)("Bemerkung") = "geändert"
        Dim zeile = tabelle.NewRow
        zeile("DokTypNr") = 2
        zeile("Bemerkung") = "neu"
        tabelle.Rows.Add(zeile)
        speichern(db)
        db.Get_Blacklist(1)
        ' The new type 2 entry is expected before the edited type 4 entry.
        Assert.Equal({"2", "4"}, Spalte(db.dsdatenblacklist.Tables(0), "DokTypNr"))
        Assert.Equal({"neu", "geändert"}, Spalte(db.dsdatenblacklist.Tables(0), "Bemerkung"))
    End Sub

    <Fact>
    Public Sub Update_Daten_speichert_Aenderungen_der_Tabelle()
        Bearbeiten_und_Speichern(1, Sub(db) db.Update_Daten())
    End Sub

    <Fact>
    Public Sub Update_Daten1_speichert_Aenderungen_der_verbundenen_Ansicht()
        Bearbeiten_und_Speichern(2, Sub(db) db.Update_Daten1())
    End Sub

    <Fact>
    Public Sub Crypto_entschluesselt_was_es_verschluesselt_hat()
        Dim verschluesselt As String = EncryptText("Data Source=db", "geheim")
        Assert.NotEqual("Data Source=db", verschluesselt)
        Assert.Equal("Data Source=db", DecryptText(verschluesselt, "geheim"))
        Assert.Equal("Data Source=db", EncryptText("Data Source=db", ""))
    End Sub

End Class
