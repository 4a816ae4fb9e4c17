''' <summary>
''' Start, the two folder choices, the thumbnail sizes and Exit, through the form; then the rules
''' of the settings file.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub StartReadsTheSettings()
        Dim sDBPath As String = NewFolder()
        NewDatabase(sDBPath, "a.mdb")
        NewDatabase(sDBPath, "b.mdb")
        ' The Other folder goes into the program's own Templates folder, which every test shares,
        ' so Finally removes it even when an assert fails.
        IO.Directory.CreateDirectory(IO.Path.Combine(sAppPath, "Templates", "Other"))
        Try
            WriteIni("[EMM]", "DBPath=" & sDBPath, "[General]", "LastEMMDB=b.mdb", "LastTemplate=Other", "FilterThumbSize=120", "DetailThumbSize=250")
            Dim oForm As frmMain = ShowForm()

            Assert.StartsWith("Ver: 1.0", oForm.lblVer.Text)
            ' Items are sorted before the compare, so the test does not rest on the order in which
            ' folders or files are listed.
            Assert.Equal({"Default", "Other"}, oForm.cmbTemplates.Items.Cast(Of String).OrderBy(Function(s) s))
            Assert.Equal("Other", oForm.cmbTemplates.Text)
            Assert.Equal({"a.mdb", "b.mdb"}, oForm.cmbEMMDB.Items.Cast(Of String).OrderBy(Function(s) s))
            Assert.Equal("b.mdb", oForm.cmbEMMDB.Text)
            ' The thumbnail boxes hold Decimal values, hence the D suffix.
            Assert.Equal(120D, oForm.txtFThumbSize.Value)
            Assert.Equal(250D, oForm.txtDThumbSize.Value)
        Finally
            IO.Directory.Delete(IO.Path.Combine(sAppPath, "Templates", "Other"))
        End Try
    End Sub

    <Fact>
    Public Sub DatabaseFolderIsChosenAndListed()
        Dim sDBPath As String = NewFolder()
        ' The .ini names a second, empty folder, so Start finds no database. Movies.mdb is made in
        ' sDBPath only afterwards, and the folder dialog then picks that folder.
        WriteIni("[EMM]", "DBPath=" & NewFolder())
        Dim oForm As frmMain = ShowForm()
        Assert.Equal(0, oForm.cmbEMMDB.Items.Count)
        Assert.Equal("No valid EMM database selected!", oForm.lblEMMInfo.Text)
        Assert.False(oForm.cmdEMMDbConnect.Enabled)

        NewDatabase(sDBPath, "Movies.mdb")
        ' AnswerDialogs sets the dialog's SelectedPath to sDBPath and closes it, as a user
        ' choosing that folder would.
        AnswerDialogs(AddressOf oForm.cmdEMMDBPath.PerformClick, sDBPath)

        Assert.Equal(sDBPath, oForm.txtEMMDBPath.Text)
        Assert.Equal({"Movies.mdb"}, oForm.cmbEMMDB.Items.Cast(Of String))
        Assert.True(oForm.cmdEMMDbConnect.Enabled)
    End Sub

    <Fact>
    Public Sub ShareFolderIsChosenAndShown()
        Dim sShare As String = NewFolder()
        ' Start shows the share as the .ini gives it. Picking a folder then replaces both the box
        ' and the module's value.
        WriteIni("[Popcorn]", "NMTShare=\\PCH-A100\share")
        Dim oForm As frmMain = ShowForm()
        Assert.Equal("\\PCH-A100\share", oForm.txtPCShare.Text)

        AnswerDialogs(AddressOf oForm.cmdShare.PerformClick, sShare)

        Assert.Equal(sShare, oForm.txtPCShare.Text)
        Assert.Equal(sShare, ApplicLib.sGloNMTShare)
    End Sub

    <Fact>
    Public Sub ThumbSizeIsKeptOnLeavingTheBox()
        ' Selecting the other box moves focus away, and DoEvents lets the leave handling run
        ' before the check. 150S is a Short, to match the type of iCfgFThumbSize.
        WriteIni("[General]", "FilterThumbSize=100")
        Dim oForm As frmMain = ShowForm()
        oForm.txtFThumbSize.Select()
        oForm.txtFThumbSize.Value = 150
        oForm.txtDThumbSize.Select()
        Application.DoEvents()
        Assert.Equal(150S, ApplicLib.iCfgFThumbSize)
    End Sub

    <Fact>
    Public Sub ExitWritesTheSettingsBack()
        Dim sDBPath As String = NewFolder()
        NewDatabase(sDBPath, "Movies.mdb")
        ' A comment line and an unrelated section come first so the later check can see them kept.
        ' DetailThumbSize is absent, so the 200 read back is what Exit writes when the .ini gave
        ' none.
        WriteIni("; kept", "[Other]", "Keep=1", "[EMM]", "DBPath=" & sDBPath, "[General]", "LastEMMDB=", "LastTemplate=Default", "FilterThumbSize=100")
        IO.Directory.CreateDirectory(IO.Path.Combine(sAppPath, "Templates", "Other"))
        Dim oForm As frmMain = Nothing
        ' Application.Run blocks until the form closes, so the choices and Exit happen in a timer
        ' tick inside its message loop. The tick stops the timer first so it fires only once.
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    oTimer.Stop()
                                    oForm = Global.PopCornMoviePortal.My.MyProject.Forms.frmMain
                                    oForm.cmbEMMDB.SelectedIndex = 0
                                    oForm.cmbTemplates.SelectedIndex = oForm.cmbTemplates.FindStringExact("Other")
                                    ApplicLib.iCfgFThumbSize = 140
                                    oForm.cmdExit.PerformClick()
                                End Sub
        oTimer.Start()
        ' Clearing the default instance means the form Run shows is a new one that reads the .ini
        ' just written.
        Global.PopCornMoviePortal.My.MyProject.Forms.frmMain = Nothing

        ' As the program starts: the application class hands the form to the framework, and Exit
        ' ends it.
        Try
            Global.PopCornMoviePortal.My.MyProject.Application.Run({})
        Finally
            IO.Directory.Delete(IO.Path.Combine(sAppPath, "Templates", "Other"))
        End Try

        Assert.True(oForm.IsDisposed)
        ' A fresh IniFile rereads the file on every call, so these asserts see what Exit wrote to
        ' disk.
        Dim oIni As New IniFile(ApplicLib.oGloCfgIni.FileName)
        Assert.Equal("Movies.mdb", oIni.GetString("General", "LastEMMDB", ""))
        Assert.Equal("Other", oIni.GetString("General", "LastTemplate", ""))
        Assert.Equal(140, oIni.GetInteger("General", "FilterThumbSize", 0))
        Assert.Equal(200, oIni.GetInteger("General", "DetailThumbSize", 0))
        ' NMTLink1 and DBPath were only read, so they must come back exactly as WriteIni gave
        ' them.
        Assert.Equal("file:///nmt/Movies", oIni.GetString("Popcorn", "NMTLink1", ""))
        Assert.Equal(sDBPath, oIni.GetString("EMM", "DBPath", ""))
        Dim sLines() As String = IO.File.ReadAllLines(ApplicLib.oGloCfgIni.FileName)
        ' WriteString only replaces lines or adds them, so the leading comment and the [Other]
        ' section stay first.
        Assert.Equal({"; kept", "[Other]", "Keep=1"}, sLines.Take(3))
    End Sub

    <Fact>
    Public Sub IniFileRules()
        Dim sFile As String = IO.Path.Combine(NewFolder(), "t.ini")
        ' Section A ends in a blank line. Because FindKey's section end falls after the last
        ' non-empty line, a key added to A lands before that blank.
        IO.File.WriteAllLines(sFile, {"[A]", "Key=1", "Empty=", "", "[B]", "Key=2"})
        Dim oIni As New IniFile(sFile)

        ' A missing key or section gives the default; an empty value gives ""; names ignore case.
        Assert.Equal("d", oIni.GetString("A", "Missing", "d"))
        Assert.Equal("d", oIni.GetString("C", "Key", "d"))
        Assert.Equal("", oIni.GetString("A", "Empty", "d"))
        ' A lower-case section and an upper-case key still match, since both names compare
        ' ordinally, ignoring case.
        Assert.Equal(2, oIni.GetInteger("b", "KEY", 0))
        Assert.Equal(7, oIni.GetInteger("B", "Missing", 7))

        ' Writing replaces the value, adds the key at the end of its section, or adds the section.
        oIni.WriteString("B", "Key", "3")
        ' New=x goes after Empty= and before the blank line. C has no section yet, so "[C]" and
        ' its key are appended at the end of the file.
        oIni.WriteString("A", "New", "x")
        oIni.WriteInteger("C", "Num", 5)
        Assert.Equal({"[A]", "Key=1", "Empty=", "New=x", "", "[B]", "Key=3", "[C]", "Num=5"}, IO.File.ReadAllLines(sFile))
    End Sub

End Class
