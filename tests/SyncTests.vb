''' <summary>
''' Sync through the form, its checks, and the rules that the export rests on.
''' </summary>
Public Class SyncTests

    ''' <summary>
    ''' The exports under test are read from the MediaPortal folder inside the program's Export
    ''' folder.
    ''' </summary>
    Private ReadOnly sPortal As String = IO.Path.Combine(sAppPath, "Export", "MediaPortal")

    ''' <summary>
    ''' Three movies: a cover file for the first only; two genres (one in another case) and
    ''' three years; a file under the mapped D:\Movies and one elsewhere; actors with and without a photo.
    ''' </summary>
    Private Sub NewCatalogue()
        ' Each call makes a new database folder and rewrites the .ini to point at it, so a test
        ' calling this twice gets a fresh catalogue.
        Dim sDBPath As String = NewFolder()
        Dim sDB As String = NewDatabase(sDBPath, "Movies.mdb")
        ' Today's date as a yyyyMMdd integer puts Alien in every Added filter, while the two rows
        ' dated 2020 fall in none.
        Dim iToday As Integer = CInt(Today.ToString("yyyyMMdd"))
        ' The Actors text is a §-separated list of Name|Role|web id entries. Its web ids match the
        ' Actors rows added below, which String2Actor's "ID" lookup uses.
        AddRow(sDB, "Movies", "MovieID", 1, "Title", "Alien", "Genre", "Horror", "Year", 1979, "Rating", 8.5, "DateInsert", iToday, "Cover", "alien.jpg",
               "Studio", "Brandywine", "Media", "XVID", "Codec", "XviD", "Length", "117", "MovieFile1", "D:\Movies\Alien\alien.avi",
               "Actors", "§Sigourney Weaver|Ripley|nm0000244#§Tom Skerritt|Dallas|nm0000652§")
        ' This file lies on E:\Other, outside the D:\Movies mapping that WriteIni adds, so the
        ' detail page and ListBox1 are expected to show the raw path.
        AddRow(sDB, "Movies", "MovieID", 2, "Title", "Blade Runner", "Genre", "Sci-Fi", "Year", 1982, "Rating", 6, "DateInsert", 20200101, "Codec", "H264", "MovieFile1", "E:\Other\blade.mkv")
        ' The lower-case title and genre check that case is ignored: "sci-fi" joins "Sci-Fi" on
        ' one genre page.
        AddRow(sDB, "Movies", "MovieID", 3, "Title", "arrival", "Genre", "sci-fi", "Year", 2016, "Rating", 3, "DateInsert", 20200101, "Codec", "H264")
        AddRow(sDB, "Actors", "ActorID", 1, "Name", "Sigourney Weaver", "Cover", "weaver.jpg", "Web_ID", "nm0000244")
        AddRow(sDB, "Actors", "ActorID", 2, "Name", "Tom Skerritt", "Web_ID", "nm0000652")
        ' Only movie 1's cover and actor 1's photo exist as real files, blank 400x600 JPEGs. Every
        ' other movie's thumbnails therefore start from the placeholder.
        For Each sFile As String In {"Movies_cover/alien.jpg", "Movies_photos/weaver.jpg"}
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(sDBPath, sFile)))
            Using oImage As New Bitmap(400, 600)
                oImage.Save(IO.Path.Combine(sDBPath, sFile), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        WriteIni("[EMM]", "DBPath=" & sDBPath, "[General]", "LastEMMDB=Movies.mdb", "LastTemplate=Default")
    End Sub

    Private Function Page(ByVal sName As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(sPortal, sName))
    End Function

    ''' <summary>
    ''' The movies a filter page lists, by MovieID.
    ''' </summary>
    Private Function Listed(ByVal sName As String) As String
        ' Detail links are matched in page order, so the joined ids also check the order of each
        ' listing.
        Return String.Join(",", Text.RegularExpressions.Regex.Matches(Page(sName), "movies/Detail_(\d+)\.htm").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value))
    End Function

    Private Function ImageWidth(ByVal sName As String) As Integer
        ' Using disposes the image, so Image.FromFile does not leave the thumbnail file locked.
        Using oImage As Image = Image.FromFile(IO.Path.Combine(sPortal, "thumbs", sName))
            Return oImage.Width
        End Using
    End Function

    <Fact>
    Public Sub SyncWritesTheExport()
        NewCatalogue()
        Dim oForm As frmMain = ShowForm()
        ' These sizes are what the thumbnail widths are checked against below: 80 for filter
        ' thumbs and 160 for detail thumbs.
        oForm.txtFThumbSize.Value = 80
        oForm.txtDThumbSize.Value = 160
        oForm.cmdEMMDbConnect.PerformClick()

        ' Sync ends with exactly one message box, which AnswerDialogs closes and returns.
        Assert.Equal({"All Done!"}, AnswerDialogs(AddressOf oForm.cmdSync.PerformClick))

        ' The title "arrival" counts under A along with "Alien". The A page orders them
        ' differently from the ALL page, so each page's order is asserted as it stands.
        Assert.Equal("1,3,2", Listed("Filter_ALPHA_ALL.htm"))
        Assert.Equal("3,1", Listed("Filter_ALPHA_A.htm"))
        Assert.Equal("3,2", Listed("Filter_GENRE_SCI-FI.htm"))
        ' Ratings 3, 6 and 8.5 land in POOR, AVERAGE and MASTERPIECE. GOOD is still written, but
        ' it lists nothing.
        Assert.Equal("3", Listed("Filter_RATING_POOR.htm"))
        Assert.Equal("2", Listed("Filter_RATING_AVERAGE.htm"))
        Assert.Equal("", Listed("Filter_RATING_GOOD.htm"))
        Assert.Equal("1", Listed("Filter_RATING_MASTERPIECE.htm"))
        Assert.Equal("2", Listed("Filter_YEAR_1982.htm"))
        ' Alien was added today, so it appears in every Added range from TODAY up to YEAR.
        For Each sAdded As String In {"TODAY", "WEEK", "MONTH", "YEAR"}
            Assert.Equal("1", Listed("Filter_ADDED_" & sAdded & ".htm"))
        Next
        Assert.Equal("1", Listed("Filter_FORMAT_XVID.htm"))
        Assert.Contains("<h1>All Movies (3 of 3)</h1>", Page("Filter_ALPHA_ALL.htm"))
        ' The Genre and Media link lists are upper-cased, merged across case and sorted, and each
        ' entry is followed by " - ".
        Assert.Contains("Genre: <a href=""Filter_GENRE_HORROR.htm"">HORROR</a> - <a href=""Filter_GENRE_SCI-FI.htm"">SCI-FI</a> - ", Page("Filter_ALPHA_ALL.htm"))
        Assert.Contains("Media: <a href=""Filter_FORMAT_H264.htm"">H264</a> - <a href=""Filter_FORMAT_XVID.htm"">XVID</a> - ", Page("Filter_ALPHA_ALL.htm"))
        Dim sIndex As String = IO.File.ReadAllText(IO.Path.Combine(sAppPath, "Export", "index.htm"))
        Assert.Contains("<a href=""MediaPortal/Filter_ALPHA_ALL.htm"">All</a>", sIndex)
        ' The index uses the filter thumbnail: the MovieID padded to ten digits, then "f".
        Assert.Contains("<img src=""MediaPortal/thumbs/0000000001f.jpg"">", sIndex)

        Dim sDetail As String = Page("movies/Detail_1.htm")
        Assert.Contains("<h1>Alien (1979)</h1>", sDetail)
        Assert.Contains("Studio: Brandywine", sDetail)
        ' Actor 1's photo is named by the ActorID padded to ten digits. Actor 2 has no Cover and
        ' gets nophoto.jpg.
        Assert.Contains("<img src=""../photos/0000000001.jpg""><br>Sigourney Weaver<br>(Ripley)", sDetail)
        Assert.Contains("<img src=""../images/nophoto.jpg""><br>Tom Skerritt<br>(Dallas)", sDetail)
        Assert.Contains("href=""file:///nmt/Movies/Alien/alien.avi"" vod="""">", sDetail)
        ' The mapping's Name1, "Internal", labels the link.
        Assert.Contains("<img border=""0"" src=""../images/internalhd.png"">Internal", sDetail)
        Assert.Contains("(E:\Other\blade.mkv)", Page("movies/Detail_2.htm"))
        ' The unmapped path is also reported in ListBox1.
        Assert.Contains(oForm.ListBox1.Items.Cast(Of String), Function(s) s.Contains("E:\Other\blade.mkv"))

        ' The cover and the placeholder alike are resized to the two boxes.
        Assert.Equal({80, 160, 80}, {ImageWidth("0000000001f.jpg"), ImageWidth("0000000001d.jpg"), ImageWidth("0000000002f.jpg")})
        ' A sync that succeeds records today as the last run, in the yyyyMMdd form that Test
        ' compares against.
        Assert.Equal(Today.ToString("yyyyMMdd"), ApplicLib.sGloAPPLastRun)
        ' Actor pages are written only when chkActors is checked, so this first sync leaves none.
        ' The second sync below turns the box on.
        Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(sPortal, "actors"), "*.htm"))

        oForm.chkActors.Checked = True
        AnswerDialogs(AddressOf oForm.cmdSync.PerformClick)

        ' Actor pages are named by ActorID. Actor 2 gets a page too, even without a photo.
        Dim sActor As String = Page("actors/Actor_1.htm")
        Assert.Contains("<h1>Sigourney Weaver (#1)</h1>", sActor)
        Assert.Contains("<img src=""../photos/0000000001.jpg"">", sActor)
        Assert.True(IO.File.Exists(IO.Path.Combine(sPortal, "actors", "Actor_2.htm")))
    End Sub

    <Fact>
    Public Sub SyncNeedsADatabaseAndATemplate()
        Dim sExport As String = IO.Path.Combine(sAppPath, "Export")
        ' Export is removed first, so the checks below can show that a refused Sync creates
        ' nothing.
        If IO.Directory.Exists(sExport) Then IO.Directory.Delete(sExport, True)
        ' The .ini names an empty folder, so no database is selected.
        WriteIni("[EMM]", "DBPath=" & NewFolder())
        Dim oForm As frmMain = ShowForm()
        Assert.Equal({"No eXtreme Movie Manager Database selected."}, AnswerDialogs(AddressOf oForm.cmdSync.PerformClick))
        Assert.False(IO.Directory.Exists(sExport))

        NewCatalogue()
        oForm = ShowForm()
        ' As Start leaves it when Templates holds no folder.
        oForm.cmbTemplates.SelectedIndex = -1
        ' The message is matched with its own spelling, "Teplate".
        Assert.Equal({"No Html Teplate selected."}, AnswerDialogs(AddressOf oForm.cmdSync.PerformClick))
        Assert.False(IO.Directory.Exists(sExport))

        ' A database that can't be opened stops the sync with its error, not "All Done!".
        oForm = ShowForm()
        ' The database is deleted after Start has listed and selected it, so Sync fails on opening
        ' it. OleDbConnection.Open throws FileNotFoundException for a missing file rather than
        ' making an empty one.
        IO.File.Delete(IO.Path.Combine(ApplicLib.sGloEMMDBPath, "Movies.mdb"))
        ' No message box appears at all, and the error goes to the top of ListBox1.
        Assert.Empty(AnswerDialogs(AddressOf oForm.cmdSync.PerformClick))
        Assert.StartsWith("Error!", CStr(oForm.ListBox1.Items(0)))
    End Sub

    <Fact>
    Public Sub ParseLinkMapsLocalPathsToPlayerLinks()
        ' The first mapping brings "/" on the link side. The second brings "\" on the path side
        ' while its link has none, so both cases of joining are covered.
        ApplicLib.sGloLink = {New ApplicLib.dLink With {.sEMMPath = "D:\Movies", .sNMTLink = "file:///nmt/Movies/"},
                              New ApplicLib.dLink With {.sEMMPath = "E:\", .sNMTLink = "file:///usb"}}
        ' ParseLink reports unmapped paths into the default form's ListBox1, so the list is
        ' emptied first.
        Dim oListBox As ListBox = Global.PopCornMoviePortal.My.MyProject.Forms.frmMain.ListBox1
        oListBox.Items.Clear()

        ' One "/" between the link and the rest, whichever side brings it or none; .iso gets zcd.
        Assert.Equal("<a class=""link"" href=""file:///nmt/Movies/A/b.avi"" vod=""""><img border=""0"" src=""../images/play.png"">/A/b.avi</a>", ApplicLib.ParseLink("D:\Movies\A\b.avi", "t"))
        ' An .iso file gets zcd="2" in place of vod.
        Assert.Contains("href=""file:///usb/c.iso"" zcd=""2"">", ApplicLib.ParseLink("E:\c.iso", "t"))
        Assert.Empty(oListBox.Items)

        ' An unmapped path is shown as it is, and listed as a warning.
        Assert.Equal("(F:\x.avi)", ApplicLib.ParseLink("F:\x.avi", "t"))
        Assert.Contains("F:\x.avi", CStr(oListBox.Items(0)))
        ' An empty path gives an empty string and adds no warning to check.
        Assert.Equal("", ApplicLib.ParseLink("", "t"))
    End Sub

    <Fact>
    Public Sub String2ActorReadsTheNthEntry()
        ' The list holds four entries: one with three fields, one with two, "Short|x" at under 19
        ' characters, and a bare name.
        Dim sActors As String = "§Sigourney Weaver|Ripley|nm0000244§Tom Skerritt|Dallas§Short|x§Harrison Ford Junior§"
        Assert.Equal("Sigourney Weaver<br>(Ripley)", ApplicLib.String2Actor(sActors, 1, "NAME"))
        Assert.Equal("Tom Skerritt<br>(Dallas)", ApplicLib.String2Actor(sActors, 2, "name"))
        Assert.Equal("Harrison Ford Junior", ApplicLib.String2Actor(sActors, 4, "NAME"))
        ' Entries under 19 characters, and lists under 10, give "".
        Assert.Equal("", ApplicLib.String2Actor(sActors, 3, "NAME"))
        ' This whole list is 8 characters, under ten, so even its first entry gives "".
        Assert.Equal("", ApplicLib.String2Actor("§Ann|Bo§", 1, "NAME"))

        ' "ID" looks the actor up by the web id.
        Dim sDB As String = NewDatabase(NewFolder(), "Movies.mdb")
        ' ActorID 7 is not the entry's position, so a returned "7" can only come from the web id
        ' lookup.
        AddRow(sDB, "Actors", "ActorID", 7, "Name", "Sigourney Weaver", "Web_ID", "nm0000244")
        ' String2Actor queries through the shared connection, which the test opens on this file
        ' and closes afterwards.
        ApplicLib.oGloConn.ConnectionString = "Data Source=" & sDB
        ApplicLib.oGloConn.Open()
        Assert.Equal("7", ApplicLib.String2Actor(sActors, 1, "ID"))
        ApplicLib.oGloConn.Close()
    End Sub

    <Fact>
    Public Sub GenerateHtmlPageReplacesEveryTagOnce()
        Dim sFolder As String = NewFolder()
        ' "_T_" appears twice on one line, to check that every occurrence on a line is replaced.
        IO.File.WriteAllLines(IO.Path.Combine(sFolder, "in.htm"), {"_T_ and _T_", "_U_"})
        ' An empty tag, as in the detail pages' spare slot, is skipped.
        Dim tTags() As ApplicLib.dHtmlTag = {New ApplicLib.dHtmlTag With {.sTag = "_T_", .sHtml = "[_T_]"}, New ApplicLib.dHtmlTag With {.sTag = "_U_", .sHtml = "u"}, New ApplicLib.dHtmlTag}

        ApplicLib.GenerateHtmlPage(IO.Path.Combine(sFolder, "in.htm"), tTags, IO.Path.Combine(sFolder, "out.htm"))

        ' The replacement "[_T_]" contains its own tag, yet each occurrence is replaced only once
        ' rather than rescanned.
        Assert.Equal({"[_T_] and [_T_]", "u"}, IO.File.ReadAllLines(IO.Path.Combine(sFolder, "out.htm")))

        ' A template that can't be opened, with an output that can't be written, and tags past
        ' the 32767th character of a line, end.
        Dim sLong As String = String.Concat(Enumerable.Repeat("_T_ ", 9000))
        ' 9000 copies of "_T_ " make a 36000-character line, so most of its tags lie past
        ' character 32767.
        IO.File.WriteAllText(IO.Path.Combine(sFolder, "long.htm"), sLong)
        ' Both calls run on a background thread. If either never returns, Join gives up after ten
        ' seconds and the test fails instead of hanging.
        Dim oThread As New Threading.Thread(Sub()
                                                ApplicLib.GenerateHtmlPage(IO.Path.Combine(sFolder, "missing.htm"), tTags, IO.Path.Combine(sFolder, "missing", "out.htm"))
                                                ApplicLib.GenerateHtmlPage(IO.Path.Combine(sFolder, "long.htm"), tTags, IO.Path.Combine(sFolder, "long.out"))
                                            End Sub) With {.IsBackground = True}
        oThread.Start()
        Assert.True(oThread.Join(10000))
        ' Every tag on the long line is replaced, including those past character 32767.
        Assert.Equal(sLong.Replace("_T_", "[_T_]"), IO.File.ReadAllLines(IO.Path.Combine(sFolder, "long.out"))(0))
    End Sub

    <Fact>
    Public Sub DetailFieldsAreFormatted()
        ' 135 minutes shows as 2 h 15 min. Under an hour shows minutes only, and text that is not
        ' a number gives "".
        Assert.Equal("2 h 15 min", ApplicLib.ParseLenght("135"))
        Assert.Equal("45 min", ApplicLib.ParseLenght("45"))
        Assert.Equal("", ApplicLib.ParseLenght("n/a"))

        ' Sizes are in Mb: 4700 shows as 4.7 Gb, 700 stays in Mb, and 0 gives "".
        Assert.Equal(" - 4.7 Gb", ApplicLib.ParseFileSize(4700))
        Assert.Equal(" - 700 Mb", ApplicLib.ParseFileSize(700))
        Assert.Equal("", ApplicLib.ParseFileSize(0))

        ' XviD gets an icon, MPEG-2V has none and shows its name, and WMV3 shows only the
        ' resolution.
        Assert.Equal("<img border=""0"" src=""../images/xvid.jpg"" height=""33"">640x272 (25 Fps - 1000)", ApplicLib.ParseVInfo("XviD", "", "640x272", "25", "1000"))
        Assert.Equal("MPEG-2V 720x576", ApplicLib.ParseVInfo("MPEG-2V", "", "720x576", "", ""))
        Assert.Equal("720x576", ApplicLib.ParseVInfo("WMV3", "", "720x576", "", ""))

        ' " mpeg-1 Audio", with its leading space and lower case, still gets the mp3 icon. Zero
        ' channels and an empty rate leave only "AC3 ".
        Assert.Equal("<img border=""0"" src=""../images/mp3.jpg"" width=""87"" height=""33""> (2 Chans - 128)", ApplicLib.ParseAInfo(" mpeg-1 Audio", 2, "128"))
        Assert.Equal("AC3 ", ApplicLib.ParseAInfo("AC3", 0, ""))

        Assert.Equal("Brandywine", ApplicLib.ParseStudio("Brandywine"))
        ' A name over 50 characters is cut: 51 x's become 50 followed by "...(cut)".
        Assert.Equal(New String("x"c, 50) & "...(cut)", ApplicLib.ParseStudio(New String("x"c, 51)))

        Assert.Equal("b.avi", ApplicLib.GetFileNamefromPath("C:\a\b.avi"))
        ' Both "\" and "/" separate folders, and a name with no folder gives "".
        Assert.Equal("b.mdb", ApplicLib.GetFileNamefromPath("/a/b.mdb"))
        Assert.Equal("", ApplicLib.GetFileNamefromPath("b.avi"))
    End Sub

End Class
