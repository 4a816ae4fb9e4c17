''' <summary>
''' Picking a database and Test, through the form.
''' </summary>
Public Class DatabaseTests

    <Fact>
    Public Sub PickingADatabaseBuildsTheConnection()
        ' LastEMMDB is left empty, so Start selects no database and Test stays disabled, as the
        ' first two asserts check before the pick.
        Dim sDBPath As String = NewFolder()
        NewDatabase(sDBPath, "a.mdb")
        NewDatabase(sDBPath, "b.mdb")
        WriteIni("[EMM]", "DBPath=" & sDBPath, "[General]", "LastEMMDB=")
        Dim oForm As frmMain = ShowForm()
        Assert.Equal(-1, oForm.cmbEMMDB.SelectedIndex)
        Assert.False(oForm.cmdEMMDbConnect.Enabled)

        oForm.cmbEMMDB.SelectedItem = "b.mdb"

        ' The path keeps the Windows "\" before the file name on every system;
        ' OleDbConnection.Open swaps it for the platform separator when it opens the file.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDBPath & "\b.mdb;User ID=;Password=;", ApplicLib.sGloDBConnStr)
        Assert.Equal("Database selected:b.mdb (press 'Test' to check)", oForm.lblEMMInfo.Text)
        Assert.True(oForm.cmdEMMDbConnect.Enabled)
        Assert.Equal("b.mdb", ApplicLib.sGloAPPLastEMMDB)
    End Sub

    <Fact>
    Public Sub TestCountsAllMoviesAndThoseModifiedSinceTheLastRun()
        Dim sDBPath As String = NewFolder()
        Dim sDB As String = NewDatabase(sDBPath, "Movies.mdb")
        ' Modified dates are yyyymmdd integers. Against LastRunDate 20241231, only 20250101 and
        ' 20250601 are later, which gives "2 new", while all three rows count in the total.
        AddRow(sDB, "Movies", "Title", "Old", "Modified", 20240101)
        AddRow(sDB, "Movies", "Title", "Newer", "Modified", 20250101)
        AddRow(sDB, "Movies", "Title", "Newest", "Modified", 20250601)
        WriteIni("[EMM]", "DBPath=" & sDBPath, "[General]", "LastEMMDB=Movies.mdb", "LastRunDate=20241231")
        Dim oForm As frmMain = ShowForm()

        oForm.cmdEMMDbConnect.PerformClick()

        Assert.Equal("3 total movies (2 new since last run:20241231). Ready to 'Sync' !", oForm.lblEMMInfo.Text)
        Assert.True(oForm.cmdSync.Enabled)
        ' Test leaves the shared connection closed once it has counted.
        Assert.Equal(ConnectionState.Closed, ApplicLib.oGloConn.State)
    End Sub

End Class
