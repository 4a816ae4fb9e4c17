' Exports a movie database (an Access .mdb opened through Jet OLE DB) to a folder of static HTML
' pages built from a chosen template folder. Load reads the INI file into shared ApplicLib globals
' and fills the template and database lists. Picking a database builds the connection string that
' the Test and Sync buttons open. Sync rebuilds the Export folder and copies the template. It then
' writes filter pages, an index, one page per movie and optionally one per actor, each from an
' array of tag/value pairs passed to GenerateHtmlPage with a template file. Settings edited on the
' form go back into the same globals, and CfgWrite saves them when Exit is pressed.
Option Strict Off
Option Explicit On
Imports PopCornMoviePortal.ApplicLib
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Settings are read first because the template and database lists below depend on the paths
    ''' and last selections that CfgRead puts into the globals. Under On Error Resume Next a failing
    ''' step is skipped and loading carries on.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iLastIndex As Short
        Dim sSource As String
        On Error Resume Next

        lblVer.Text = "Ver: " + System.Windows.Forms.Application.ProductVersion

        ' Without the INI file the program stops at End before any setting is read, so later code
        ' can assume oGloCfgIni points at an existing file.
        If Not System.IO.File.Exists(oGloCfgIni.FileName) Then
            MsgBox("No " & oGloCfgIni.FileName & " configuration file found in the Application directory.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "PopCornMoviePortal")
            End
        End If

        'Read configuration file settings
        CfgRead()

        ' The Templates and Export folders are fixed beside the executable and are not read from
        ' the configuration.
        sGloAPPTemplatesPath = My.Application.Info.DirectoryPath & "\Templates"
        sGloAPPExportPath = My.Application.Info.DirectoryPath & "\Export"

        cmbTemplates.Items.Clear()
        'populate the combobox
        If sGloAPPTemplatesPath <> "" And System.IO.Directory.Exists(sGloAPPTemplatesPath) Then
            ' Each subdirectory of Templates is one template. Only its last path segment is
            ' listed, and Sync joins that name back onto sGloAPPTemplatesPath to find the files.
            For Each sSource In System.IO.Directory.GetDirectories(sGloAPPTemplatesPath)
                cmbTemplates.Items.Add(GetFileNamefromPath(sSource))
            Next sSource
        End If

        If cmbTemplates.Items.Count > 0 Then
            ' Restores the template from the last run. CfgRead defaults it to "(none)", which
            ' normally matches no folder, so the first template is chosen instead.
            iLastIndex = cmbTemplates.FindStringExact(sGloAPPLastTemplate)
            If iLastIndex <> -1 Then
                cmbTemplates.SelectedIndex = iLastIndex
            Else
                cmbTemplates.SelectedIndex = 0
            End If
        Else
            cmbTemplates.SelectedIndex = -1
        End If

        'Initialize EMM combobox
        InitEMMDBCombo()

        'Parameters
        txtFThumbSize.Value = iCfgFThumbSize
        txtDThumbSize.Value = iCfgDThumbSize

    End Sub

	''' <summary>
	''' Rebuilds the whole export in a fixed order: folders and template copy, thumbnails, six
	''' filter bars, filter pages, index.htm, movie pages, then actor pages. The index needs the
	''' TODAY filter page to exist, and the pages need the thumbs, movies and actors folders created
	''' beforehand.
	''' </summary>
	Private Sub cmdSync_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSync.Click
		Dim sHtml As String
        Dim iTotal As Short
		' Eleven shared pairs: slots 0–5 hold the filter bars, 6 the thumbnail grid, 7 the page
		' count, 8 the page title, 9 the overall total and 10 the creation date. Slots 0–5, 9 and
		' 10 are filled once and reused by every filter page; only 6–8 change per page.
		Dim dTagF(10) As dHtmlTag

        Dim dTag() As ApplicLib.dHtmlTag
        Dim iTot As Integer
        Dim oReader As OleDb.OleDbDataReader
        Dim sSQL As String

        ' Next free slot in dTag while one movie or actor page is being filled.
        Dim iTag As Short

        ' An error while the folders are rebuilt or the database is opened stops the sync at L0.
        On Error GoTo L0

        ' ListBox1 collects error messages from the database selection handler and from Sync.
        ListBox1.Items.Clear()
        ' The list is shown so that messages added by the L0 handlers here and in the database
        ' selection handler are visible.
        ListBox1.Visible = True
        Me.Cursor = Cursors.WaitCursor

        'Check EMM DB
        If cmbEMMDB.Text = "" Then
            ' Each early exit resets the cursor, which would otherwise stay on the wait cursor set
            ' just above.
            MsgBox("No eXtreme Movie Manager Database selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "PopCornMoviePortal")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Check template
        If cmbTemplates.Text = "" Then
            MsgBox("No Html Teplate selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "PopCornMoviePortal")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Format EMM temp table path
        sGloEMMCoverPath = sGloEMMDBPath & "\" & Microsoft.VisualBasic.Left(cmbEMMDB.Text, InStr(cmbEMMDB.Text, ".") - 1) & "_cover"
        sGloEMMPhotoPath = sGloEMMDBPath & "\" & Microsoft.VisualBasic.Left(cmbEMMDB.Text, InStr(cmbEMMDB.Text, ".") - 1) & "_photos"

        'Initialize EXPORT path
        If System.IO.Directory.Exists(sGloAPPExportPath) Then
            ' Deleting the old Export tree first stops pages from a previous run, such as those of
            ' a movie since removed, from surviving. Anything else stored under Export is lost
            ' too.
            System.IO.Directory.Delete(sGloAPPExportPath, True)
        End If
        System.IO.Directory.CreateDirectory(sGloAPPExportPath)

        'Create 'MediaPortal' sub-directory
        System.IO.Directory.CreateDirectory(sGloAPPExportPath & "\MediaPortal")

        'Copy template into 'MediaPortal' sub-directory
        copyDirectory(sGloAPPTemplatesPath & "\" & cmbTemplates.Text, "*.*", sGloAPPExportPath & "\MediaPortal")

        'Add other sub-directories in 'MediaPortal'
        System.IO.Directory.CreateDirectory(sGloAPPExportPath & "\MediaPortal\thumbs")
        System.IO.Directory.CreateDirectory(sGloAPPExportPath & "\MediaPortal\photos")
        System.IO.Directory.CreateDirectory(sGloAPPExportPath & "\MediaPortal\movies")
        ' The root .css files are copied into movies and actors so that pages written there find
        ' their stylesheets next to them.
        copyDirectory(sGloAPPExportPath & "\MediaPortal", "*.css", sGloAPPExportPath & "\MediaPortal\movies")
        System.IO.Directory.CreateDirectory(sGloAPPExportPath & "\MediaPortal\actors")
        copyDirectory(sGloAPPExportPath & "\MediaPortal", "*.css", sGloAPPExportPath & "\MediaPortal\actors")

        'Open EMM DB
        oGloConn.ConnectionString = sGloDBConnStr
        ' From the next line on, errors no longer go to L0. A failing query, file write or image
        ' load skips only that statement, and Sync still reaches "All Done!". L0 covers only
        ' folder setup and opening the connection.
        oGloConn.Open()
        oGloCmd.Connection = oGloConn
        On Error Resume Next

        'Create thumbnails
        CreateAllThumbs(txtFThumbSize.Value, txtDThumbSize.Value)


        '****************************
        ' CREATE FILTER PAGES
        '****************************

        'Alpha
        sHtml = "Title: <a href=""Filter_ALPHA_ALL.htm"">All</a> - "
        ' Groups titles by upper-cased first letter, so "alien" and "Alien" both fall under "A".
        ' Each letter links to Filter_ALPHA_<letter>.htm, which the alpha page loop below writes
        ' using the same query.
        oGloCmd.CommandText = "SELECT UCASE(LEFT(Title,1)),COUNT(*) FROM Movies GROUP BY UCASE(LEFT(Title,1)) ORDER BY UCASE(LEFT(Title,1))"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            sHtml = sHtml & "<a href=""Filter_ALPHA_" & oReader.Item(0) & ".htm"">" & oReader.Item(0) & "</a> - "
        Loop
        oReader.Close()
        dTagF(0).sTag = "_ALPHA_FILTER_"
        dTagF(0).sHtml = sHtml

        'Genre
        sHtml = "Genre: "
        ' Empty and null genres are left out of the bar, so they get no link.
        oGloCmd.CommandText = "SELECT UCASE(Genre), COUNT(*) FROM Movies WHERE Genre<>'' AND Genre IS NOT NULL GROUP BY UCASE(Genre) ORDER BY UCASE(Genre)"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            sHtml = sHtml & "<a href=""Filter_GENRE_" & oReader.Item(0) & ".htm"">" & oReader.Item(0) & "</a> - "
        Loop
        oReader.Close()
        dTagF(1).sTag = "_GENRE_FILTER_"
        dTagF(1).sHtml = sHtml

        'Year
        sHtml = "Year: "
        oGloCmd.CommandText = "SELECT Year, COUNT(*) FROM Movies GROUP BY Year ORDER BY Year"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            ' The year is read by column name, and the link target Filter_YEAR_<year>.htm matches
            ' the file names written by the year page loop.
            sHtml = sHtml & "<a href=""Filter_YEAR_" & oReader.Item("Year") & ".htm"">" & oReader.Item("Year") & "</a> - "
        Loop
        oReader.Close()
        dTagF(2).sTag = "_YEAR_FILTER_"
        dTagF(2).sHtml = sHtml

        'Rating
        sHtml = "Rating: <a href=""Filter_RATING_POOR.htm"">POOR(0 - 5)</a> - <a href=""Filter_RATING_AVERAGE.htm"">AVER(5 - 6.5)</a> - <a href=""Filter_RATING_GOOD.htm"">GOOD(6.6 - 8)</a> - <a href=""Filter_RATING_MASTERPIECE.htm"">MASTERPIECE(8.1 - 10)</a>"
        dTagF(3).sTag = "_RATING_FILTER_"
        dTagF(3).sHtml = sHtml

        'Added
        sHtml = "Last Added: " & " <a href=""Filter_ADDED_TODAY.htm"">TODAY</a> - <a href=""Filter_ADDED_WEEK.htm"">WEEK</a> - <a href=""Filter_ADDED_MONTH.htm"">MONTH</a> - <a href=""Filter_ADDED_YEAR.htm"">YEAR</a>"
        dTagF(4).sTag = "_ADDED_FILTER_"
        dTagF(4).sHtml = sHtml

        'Format (media)
        sHtml = "Media: "
        oGloCmd.CommandText = "SELECT UCASE(Codec), COUNT(*) FROM Movies WHERE Codec<>'' AND Codec IS NOT NULL GROUP BY UCASE(Codec) ORDER BY UCASE(Codec)"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            ' The link uses only the first 7 characters of the codec, the same cut used when the
            ' format pages are saved. For example, "MPEG4VIDEO" links to
            ' Filter_FORMAT_MPEG4VI.htm. Codecs that share their first 7 characters point to one
            ' file, and the page written last fills it.
            sHtml = sHtml & "<a href=""" & "Filter_FORMAT_" & Microsoft.VisualBasic.Left(oReader.Item(0), 7) & ".htm"">" & oReader.Item(0) & "</a> - "
        Loop
        oReader.Close()
        dTagF(5).sTag = "_FORMAT_FILTER_"
        dTagF(5).sHtml = sHtml


        'Create All
        sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies ORDER BY Title "
        ' iTotal comes back through CreateHtmlThumbCode's ByRef parameter as the number of movies
        ' in the grid.
        sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        ' For the All page the count and the total are the same. Later pages change only
        ' _FILTER_NUM_, so _FILTER_TOTAL_ keeps the size of the whole collection.
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "All Movies"
        dTagF(9).sTag = "_FILTER_TOTAL_"
        dTagF(9).sHtml = iTotal
        dTagF(10).sTag = "_FILTER_CREATE_"
        ' The date is formatted once here and stays in slot 10 for every later filter page.
        dTagF(10).sHtml = VB6.Format(Now, "dd-mmm-yyyy")
        ' The All page is saved as Filter_ALPHA_ALL.htm, the target of the "All" link at the start
        ' of the alpha bar.
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ALPHA_ALL.htm")


        'Create alpha filters
		oGloCmd.CommandText = "SELECT UCASE(LEFT(Title,1)),COUNT(*) FROM Movies GROUP BY UCASE(LEFT(Title,1)) ORDER BY UCASE(LEFT(Title,1))"
		oReader = oGloCmd.ExecuteReader
		Do While oReader.Read()
            ' Doubling single quotes keeps the letter inside the SQL string literal. A title
            ' starting with ' gives LIKE '''%'.
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Title LIKE '" & Replace(oReader.Item(0) & "", "'", "''") & "%' ORDER BY Year DESC"
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
            dTagF(6).sTag = "_THUMB_GRID_"
            dTagF(6).sHtml = sHtml
            dTagF(7).sTag = "_FILTER_NUM_"
            dTagF(7).sHtml = iTotal
            dTagF(8).sTag = "_FILTER_TITLE_"
            dTagF(8).sHtml = "Movies starting with: " & oReader.Item(0)
            ' The page title and the file name both use the letter exactly as the group query
            ' returned it, so they match the links in the alpha bar.
            GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ALPHA_" & oReader.Item(0) & ".htm")
        Loop
        oReader.Close()

        'Create genre filters
        oGloCmd.CommandText = "SELECT UCASE(Genre), COUNT(*) FROM Movies GROUP BY UCASE(Genre) ORDER BY UCASE(Genre)"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read()
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Genre= '" & Replace(oReader.Item(0) & "", "'", "''") & "' ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
            dTagF(6).sTag = "_THUMB_GRID_"
            dTagF(6).sHtml = sHtml
            dTagF(7).sTag = "_FILTER_NUM_"
            dTagF(7).sHtml = iTotal
            dTagF(8).sTag = "_FILTER_TITLE_"
            dTagF(8).sHtml = oReader.Item(0) & " Movies"
            GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_GENRE_" & oReader.Item(0) & ".htm")
        Loop
        oReader.Close()

        'Create rating filters
        sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Rating<=5 AND Rating<>0 ORDER BY Year DESC "
        sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Poor Movies (IMDB Rating: 0.0 - 4.9)"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_RATING_POOR.htm")

        sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Rating>5 AND Rating <=6.5 ORDER BY Year DESC "
        sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Average Movies (IMDB Rating: 5.0 - 6.5)"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_RATING_AVERAGE.htm")

        sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Rating>6.5 AND Rating <=8 ORDER BY Year DESC "
        sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Good Movies (IMDB Rating: 6.6 - 8.0)"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_RATING_GOOD.htm")

        sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Rating>8 ORDER BY Year DESC "
        sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Masterpiece! (IMDB Rating: 8.1 - 10.0)"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_RATING_MASTERPIECE.htm")

        'Create year filters
        oGloCmd.CommandText = "SELECT Year, COUNT(*) FROM Movies WHERE Year IS NOT NULL GROUP BY Year ORDER BY Year"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Year=" & oReader.Item(0) & " ORDER BY Title "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
            dTagF(6).sTag = "_THUMB_GRID_"
            dTagF(6).sHtml = sHtml
            dTagF(7).sTag = "_FILTER_NUM_"
            dTagF(7).sHtml = iTotal
            dTagF(8).sTag = "_FILTER_TITLE_"
            dTagF(8).sHtml = "Movies released on: " & oReader.Item(0)
            GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_YEAR_" & oReader.Item(0) & ".htm")
        Loop
        oReader.Close()

        'Create added filters
        oGloCmd.CommandText = "SELECT DateInsert FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Day, -1, Now), "yyyymmdd") & " ORDER BY UCASE(DateInsert) DESC"
        oReader = oGloCmd.ExecuteReader
        ' With no row the page is still written, with an empty grid and a count of 0. This file
        ' must exist because index.htm is generated from it.
        If oReader.Read Then
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Day, -1, Now), "yyyymmdd") & " ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        Else
            sHtml = ""
            iTotal = 0
        End If
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Today added Movies"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ADDED_TODAY.htm")

        ' The probe reader stays open while the page is built. It is closed here, before oGloCmd
        ' gets the next probe.
        oReader.Close()
		' WeekOfYear with -1 steps back seven days. The month and year probes below step back one
		' calendar month and one year the same way.
		oGloCmd.CommandText = "SELECT DateInsert FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.WeekOfYear, -1, Now), "yyyymmdd") & " ORDER BY UCASE(DateInsert) DESC"
		oReader = oGloCmd.ExecuteReader
        If oReader.Read Then
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.WeekOfYear, -1, Now), "yyyymmdd") & " ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        Else
            sHtml = ""
            iTotal = 0
        End If
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Movies added this Week"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ADDED_WEEK.htm")

		oReader.Close()
		oGloCmd.CommandText = "SELECT DateInsert FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Month, -1, Now), "yyyymmdd") & " ORDER BY UCASE(DateInsert) DESC"
		oReader = oGloCmd.ExecuteReader
        If oReader.Read Then
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Month, -1, Now), "yyyymmdd") & " ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        Else
            sHtml = ""
            iTotal = 0
        End If
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Movies added this Month"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ADDED_MONTH.htm")

		oReader.Close()
		oGloCmd.CommandText = "SELECT DateInsert FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Year, -1, Now), "yyyymmdd") & " ORDER BY UCASE(DateInsert) DESC"
		oReader = oGloCmd.ExecuteReader
        If oReader.Read Then
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE DateInsert>=" & VB6.Format(DateAdd(DateInterval.Year, -1, Now), "yyyymmdd") & " ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
        Else
            sHtml = ""
            iTotal = 0
        End If
        dTagF(6).sTag = "_THUMB_GRID_"
        dTagF(6).sHtml = sHtml
        dTagF(7).sTag = "_FILTER_NUM_"
        dTagF(7).sHtml = iTotal
        dTagF(8).sTag = "_FILTER_TITLE_"
        dTagF(8).sHtml = "Movies added this Year"
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_ADDED_YEAR.htm")

        'Create format filters
        oReader.Close()
        ' One page per codec group, saved under the same 7-character cut that the format bar links
        ' to.
        oGloCmd.CommandText = "SELECT UCASE(Codec), COUNT(*) FROM Movies GROUP BY UCASE(Codec) ORDER BY UCASE(Codec)"
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read()
            sSQL = "SELECT MovieID,Title,Genre,Cover FROM Movies WHERE Codec= '" & Replace(oReader.Item(0) & "", "'", "''") & "' ORDER BY Year DESC "
            sHtml = CreateHtmlThumbCode(sSQL, iTotal)
            dTagF(6).sTag = "_THUMB_GRID_"
            dTagF(6).sHtml = sHtml
            dTagF(7).sTag = "_FILTER_NUM_"
            dTagF(7).sHtml = iTotal
            dTagF(8).sTag = "_FILTER_TITLE_"
            dTagF(8).sHtml = oReader.Item(0) & " format Movies"
            GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Filter.htm", dTagF, sGloAPPExportPath & "\MediaPortal\Filter_FORMAT_" & Microsoft.VisualBasic.Left(oReader.Item(0), 7) & ".htm")
        Loop
        oReader.Close()

        'Create Index.html
        ReDim dTagF(1)
        dTagF(0).sTag = "href="""
        dTagF(0).sHtml = "href=""MediaPortal/"
        dTagF(1).sTag = "src="""
        dTagF(1).sHtml = "src=""MediaPortal/"
        ' index.htm is a copy of the TODAY page saved in the Export root, one level above
        ' MediaPortal. The two pairs turn href=" and src=" into href="MediaPortal/ and
        ' src="MediaPortal/, so movies/Detail_5.htm becomes MediaPortal/movies/Detail_5.htm.
        GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\Filter_ADDED_TODAY.htm", dTagF, sGloAPPExportPath & "\index.htm")

		'****************************
		' CREATE MOVIE DETAIL PAGES
		'****************************
		ReDim dTag(29)

		'Initialize progress bar
        iTot = GetDBValue(oGloConn, "SELECT COUNT(*) FROM Movies")
        pOBar.Minimum = 0
        pOBar.Maximum = iTot
        pOBar.Value = 0
        lblOper.Text = "Creating Movie detail page"

        oGloCmd.CommandText = "SELECT * FROM Movies ORDER BY Title "
        oReader = oGloCmd.ExecuteReader
        Do While oReader.Read
            ' iTag restarts at 0 for every row, so each movie overwrites the same slots. Any new
            ' tag must keep the last index at or below 29.
            iTag = 0

            'Movie ID
            dTag(iTag).sTag = "_MOVIE_ID_"
            dTag(iTag).sHtml = oReader.Item("MovieID")
            iTag = iTag + 1

            'Added Date
            dTag(iTag).sTag = "_MOVIE_ADDED_"
            dTag(iTag).sHtml = oReader.Item("DateInsert")
            iTag = iTag + 1

            'Movie Thumb
            dTag(iTag).sTag = "_MOVIE_THUMB_"
            ' Detail pages use the "d" thumbnail and grids use "f". The ID is padded to ten
            ' digits, so MovieID 42 gives ../thumbs/0000000042d.jpg. The ../ is there because
            ' detail pages sit in the movies subfolder.
            dTag(iTag).sHtml = "../thumbs/" & VB6.Format(oReader.Item("MovieID"), "0000000000") & "d.jpg"
            iTag = iTag + 1

            'Movie Title
            dTag(iTag).sTag = "_MOVIE_TITLE_"
            dTag(iTag).sHtml = pNull(oReader.Item("Title"))
            iTag = iTag + 1

            'Year
            dTag(iTag).sTag = "_MOVIE_YEAR_"
            dTag(iTag).sHtml = pNull(oReader.Item("Year"))
            iTag = iTag + 1

            'Tagline
            dTag(iTag).sTag = "_MOVIE_TAGLINE_"
            dTag(iTag).sHtml = pNull(oReader.Item("Tagline"))
            iTag = iTag + 1

            'Plot
            dTag(iTag).sTag = "_MOVIE_PLOT_"
            dTag(iTag).sHtml = pNull(oReader.Item("Plot"))
            iTag = iTag + 1

            'Director
            dTag(iTag).sTag = "_MOVIE_DIRECTOR_"
            dTag(iTag).sHtml = pNull(oReader.Item("Director"))
            iTag = iTag + 1

            'Genre
            dTag(iTag).sTag = "_MOVIE_GENRE_"
            ' Genre and subgenre share one tag. For example, Drama with subgenre Crime gives
            ' "Drama  (Crime)".
            dTag(iTag).sHtml = pNull(oReader.Item("Genre")) & "  (" & pNull(oReader.Item("Subgenre")) & ")"
            iTag = iTag + 1

            'Rating
            dTag(iTag).sTag = "_MOVIE_RATING_"
            dTag(iTag).sHtml = pNull(oReader.Item("Rating"))
            iTag = iTag + 1

            'Length and filesize
            dTag(iTag).sTag = "_MOVIE_LENGTH_"
            ' Length and file size are joined into one tag. FileSize goes through pNull and then
            ' Val, so text that does not start with a number becomes 0.
            dTag(iTag).sHtml = ParseLenght(oReader.Item("Length")) & ParseFileSize(Val(pNull(oReader.Item("FileSize"))))
            iTag = iTag + 1

            'Studio
            dTag(iTag).sTag = "_MOVIE_STUDIO_"
            dTag(iTag).sHtml = ParseStudio(oReader.Item("Studio"))
            iTag = iTag + 1

            'Video Info
            dTag(iTag).sTag = "_MOVIE_VINFO_"
            dTag(iTag).sHtml = ParseVInfo(oReader.Item("Media"), oReader.Item("Codec"), oReader.Item("Resolution"), oReader.Item("FPS"), oReader.Item("Bitrate"))
            iTag = iTag + 1

            'Audio Info
            dTag(iTag).sTag = "_MOVIE_AINFO_"
            ' Channels and AudioBitrate are turned into numbers with Val, and the bitrate is
            ' turned back into a string for ParseAInfo.
            dTag(iTag).sHtml = ParseAInfo(oReader.Item("AudioCodec"), Val(pNull(oReader.Item("Channels"))), CStr(Val(pNull(oReader.Item("AudioBitrate")))))
            iTag = iTag + 1

            'Actor main 1
            dTag(iTag).sTag = "_MOVIE_ACTORD1_"
            ' The first three actors are taken by position 1–3 from the Actors field, once for
            ' their names and again, below, for their photos.
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 1, "NAME")
            iTag = iTag + 1

            'Actor main 2
            dTag(iTag).sTag = "_MOVIE_ACTORD2_"
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 2, "NAME")
            iTag = iTag + 1

            'Actor main 3
            dTag(iTag).sTag = "_MOVIE_ACTORD3_"
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 3, "NAME")
            iTag = iTag + 1

            'Actor photo 1
            dTag(iTag).sTag = "_MOVIE_ACTORP1_"
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 1, "PHOTO")
            iTag = iTag + 1

            'Actor photo 2
            dTag(iTag).sTag = "_MOVIE_ACTORP2_"
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 2, "PHOTO")
            iTag = iTag + 1

            'Actor photo 3
            dTag(iTag).sTag = "_MOVIE_ACTORP3_"
            dTag(iTag).sHtml = String2Actor(oReader.Item("Actors"), 3, "PHOTO")
            iTag = iTag + 1

            'File link1
            dTag(iTag).sTag = "_MOVIE_LINK1_"
            ' Four file slots, each with a link and a link type. The title is passed along with
            ' each file value.
            dTag(iTag).sHtml = ParseLink(oReader.Item("MovieFile1"), oReader.Item("Title"))
            iTag = iTag + 1

            'File link2
            dTag(iTag).sTag = "_MOVIE_LINK2_"
            dTag(iTag).sHtml = ParseLink(oReader.Item("MovieFile2"), oReader.Item("Title"))
            iTag = iTag + 1

            'File link3
            dTag(iTag).sTag = "_MOVIE_LINK3_"
            dTag(iTag).sHtml = ParseLink(oReader.Item("MovieFile3"), oReader.Item("Title"))
            iTag = iTag + 1

            'File link4
            dTag(iTag).sTag = "_MOVIE_LINK4_"
            dTag(iTag).sHtml = ParseLink(oReader.Item("MovieFile4"), oReader.Item("Title"))
            iTag = iTag + 1

            'File link type 1
            dTag(iTag).sTag = "_MOVIE_LINKTYPE1_"
            dTag(iTag).sHtml = ParseLinkType(oReader.Item("MovieFile1"))
            iTag = iTag + 1

            'File link type 2
            dTag(iTag).sTag = "_MOVIE_LINKTYPE2_"
            dTag(iTag).sHtml = ParseLinkType(oReader.Item("MovieFile2"))
            iTag = iTag + 1

            'File link type 3
            dTag(iTag).sTag = "_MOVIE_LINKTYPE3_"
            dTag(iTag).sHtml = ParseLinkType(oReader.Item("MovieFile3"))
            iTag = iTag + 1

            'File link type 4
            dTag(iTag).sTag = "_MOVIE_LINKTYPE4_"
            dTag(iTag).sHtml = ParseLinkType(oReader.Item("MovieFile4"))
            iTag = iTag + 1

            'Create movie details page
            GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Detail.htm", dTag, sGloAPPExportPath & "\MediaPortal\movies\Detail_" & oReader.Item("MovieID") & ".htm")

            lblMovie.Text = oReader.Item("Title")
            ' The preview shows the filter-size "f" thumbnail when one was created, and otherwise
            ' clears the picture.
            If System.IO.File.Exists(sGloAPPExportPath & "\MediaPortal\thumbs\" & VB6.Format(oReader.Item("MovieID"), "0000000000") & "f.jpg") Then
                picCover.Image = System.Drawing.Bitmap.FromFile((sGloAPPExportPath & "\MediaPortal\thumbs\" & VB6.Format(oReader.Item("MovieID"), "0000000000") & "f.jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
            Else
                picCover.Image = Nothing
            End If

            pOBar.Value += 1
            ' Refresh repaints the label, picture and progress bar on each pass, since the loop
            ' otherwise keeps the form from redrawing.
            Me.Refresh()
        Loop
			oReader.Close()

        ' Clears the preview and the bar so the actor pass, if any, starts from zero.
        lblMovie.Text = ""
        picCover.Image = Nothing
        pOBar.Value = 0

        '****************************
        ' CREATE ACTOR DETAIL PAGES
        '****************************
        If chkActors.Checked Then
            ' Eleven slots, of which each actor fills seven (0–6).
            ReDim dTag(10)

            'Initialize progress bar
            iTot = GetDBValue(oGloConn, "SELECT COUNT(*) FROM Actors")
            pOBar.Minimum = 0
            pOBar.Maximum = iTot
            pOBar.Value = 0
            lblOper.Text = "Creating Actor detail page"

            oGloCmd.CommandText = "SELECT * FROM Actors ORDER BY Name"
            oReader = oGloCmd.ExecuteReader
            Do While oReader.Read

                iTag = 0

                'Actor ID
                dTag(iTag).sTag = "_ACTOR_ID_"
                dTag(iTag).sHtml = oReader.Item("ActorID")
                iTag = iTag + 1

                'Actor NAME
                dTag(iTag).sTag = "_ACTOR_NAME_"
                dTag(iTag).sHtml = oReader.Item("Name")
                iTag = iTag + 1

                'Actor Photo
                dTag(iTag).sTag = "_ACTOR_PHOTO_"
                ' Actor photos use the same ten-digit padding as thumbnails, with ../ because
                ' actor pages sit in the actors subfolder.
                dTag(iTag).sHtml = "../photos/" & VB6.Format(oReader.Item("ActorID"), "0000000000") & ".jpg"
                iTag = iTag + 1

                'Actor Birthdate
                dTag(iTag).sTag = "_ACTOR_BIRTH_"
                dTag(iTag).sHtml = pNull(oReader.Item("BirthDate"))
                iTag = iTag + 1

                'Actor Deathdate
                dTag(iTag).sTag = "_ACTOR_DEATH_"
                dTag(iTag).sHtml = pNull(oReader.Item("DeathDate"))
                iTag = iTag + 1

                'Actor Filmography
                dTag(iTag).sTag = "_ACTOR_FILM_"
                dTag(iTag).sHtml = pNull(oReader.Item("Filmography"))
                iTag = iTag + 1

                'Actor Filmography thumbs
                dTag(iTag).sTag = "_ACTOR_MOVIETH_"
                ' This tag is always set to an empty string.
                dTag(iTag).sHtml = ""
                iTag = iTag + 1

                'Create actor details page
                GenerateHtmlPage(sGloAPPExportPath & "\MediaPortal\_Actor.htm", dTag, sGloAPPExportPath & "\MediaPortal\actors\Actor_" & oReader.Item("ActorID") & ".htm")

                lblMovie.Text = oReader.Item("Name")
                If System.IO.File.Exists(sGloAPPExportPath & "\MediaPortal\photos\" & VB6.Format(oReader.Item("ActorID"), "0000000000") & ".jpg") Then
                    picCover.Image = System.Drawing.Bitmap.FromFile((sGloAPPExportPath & "\MediaPortal\photos\" & VB6.Format(oReader.Item("ActorID"), "0000000000") & ".jpg").Replace("\"c, IO.Path.DirectorySeparatorChar))
                Else
                    picCover.Image = Nothing
                End If

                pOBar.Value += 1
                Me.Refresh()
                ' DoEvents lets the form handle pending messages between actors, while the movie
                ' loop only repaints.
                System.Windows.Forms.Application.DoEvents()
            Loop
            oReader.Close()
        End If

        'Terminate
        MsgBox("All Done!")
        lblMovie.Text = ""
        picCover.Image = Nothing

        ' Records today as the last run. The Test button counts movies modified after this value,
        ' and CfgWrite saves it on Exit. Errors after the connection opened are skipped, so it is
        ' recorded even if some pages failed.
        sGloAPPLastRun = VB6.Format(Today, "yyyymmdd")
        oGloConn.Close()
        Me.Cursor = Cursors.Default
        Exit Sub

' Reached only from failures before the connection step finished. The error text goes into the
' list and the cursor is restored, so another Sync can be started.
L0:
        ListBox1.Items.Add("Error!" & vbCrLf & Err.Description)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs sSQL on the shared connection through its own command, so oGloCmd and the reader the
    ''' caller may still have open keep their query. It returns the anchors joined into one string
    ''' and puts the row count in iRetNum. No rows gives "" and 0. The query must return MovieID and
    ''' Title.
    ''' </summary>
    Private Function CreateHtmlThumbCode(ByRef sSQL As String, ByRef iRetNum As Short) As String
        On Error Resume Next
        Dim oCmd As New OleDb.OleDbCommand
        Dim oReader As OleDb.OleDbDataReader
        Dim sReturn As String
        Dim iTotal As Short

        iTotal = 0
        sReturn = ""
        oCmd.Connection = ApplicLib.oGloConn
        oCmd.CommandText = sSQL
        oReader = oCmd.ExecuteReader
        Do While oReader.Read
            iTotal = iTotal + 1
            ' For MovieID 42 titled The "Big" One, this adds an anchor to movies/Detail_42.htm
            ' with title The &quot;Big&quot; One around thumbs/0000000042f.jpg. The quotes are
            ' escaped so they cannot close the title attribute.
            sReturn = sReturn & "<a id=""thumbimage"" href=""movies/Detail_" & oReader.Item("MovieID") & ".htm"" title=""" & Replace(oReader.Item("Title") & "", """", "&quot;") & """> " & "<img src=""thumbs/" & VB6.Format(oReader.Item("MovieID"), "0000000000") & "f.jpg"">" & " </a>"
        Loop
        oReader.Close()
        iRetNum = iTotal
        CreateHtmlThumbCode = sReturn
    End Function

    ''' <summary>
    ''' Settings are saved only through this button. Closing the window another way does not run
    ''' this handler.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        On Error Resume Next
        CfgWrite()
        Me.Close()
    End Sub

    Private Sub cmdEMMDBPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMMDBPath.Click
        On Error Resume Next

        ' The dialog opens at the current database folder when it still exists, otherwise with no
        ' preset.
        oFolderDlg.RootFolder = System.Environment.SpecialFolder.Desktop

        If sGloEMMDBPath <> "" And System.IO.Directory.Exists(sGloEMMDBPath) Then
            oFolderDlg.SelectedPath = sGloEMMDBPath
        Else
            oFolderDlg.SelectedPath = ""
        End If
        oFolderDlg.Description = "Select the Database direcory of the Extreme Movie Manager"
        ' The dialog's result is not checked, so Cancel leaves SelectedPath at the preset and the
        ' code continues as if that folder had been chosen.
        oFolderDlg.ShowDialog()

        'if path is not modified then exit
        If oFolderDlg.SelectedPath = "" Then Exit Sub

        sGloEMMDBPath = oFolderDlg.SelectedPath
        txtEMMDBPath.Text = sGloEMMDBPath

        ' Rebuilding the list after a new folder makes the old database choice and connection
        ' string give way to one from the new folder.
        InitEMMDBCombo()

    End Sub
    ''' <summary>
    ''' Resets the database part of the form and disables Test. Any selection made below raises
    ''' cmbEMMDB_SelectedValueChanged, which builds the connection string and enables Test again.
    ''' </summary>
    Private Sub InitEMMDBCombo()
        Dim sSource As String
        On Error Resume Next

        'Initialize form components
        txtEMMDBPath.Text = sGloEMMDBPath
        txtPCShare.Text = sGloNMTShare
        cmbEMMDB.Items.Clear()
        cmdEMMDbConnect.Enabled = False
        lblEMMInfo.Text = "No valid EMM database selected!"

        'Enumerate EMM databases
        If sGloEMMDBPath <> "" And System.IO.Directory.Exists(sGloEMMDBPath) Then
            ' Every .mdb file in the folder is listed by file name only. The selection handler
            ' joins the name back onto sGloEMMDBPath.
            For Each sSource In System.IO.Directory.GetFileSystemEntries(sGloEMMDBPath, "*.mdb")
                cmbEMMDB.Items.Add(GetFileNamefromPath(sSource))
            Next sSource
        End If

        'Load previous selection
        If cmbEMMDB.Items.Count > 0 Then
            ' An empty saved name leaves nothing selected. A saved name that is not in the list,
            ' such as CfgRead's default "(none)", selects the first database.
            If sGloAPPLastEMMDB <> "" Then
                Dim iLastIndex As Integer
                iLastIndex = cmbEMMDB.FindStringExact(sGloAPPLastEMMDB)
                If iLastIndex <> -1 Then
                    cmbEMMDB.SelectedIndex = iLastIndex
                Else
                    cmbEMMDB.SelectedIndex = 0
                End If
            Else
                cmbEMMDB.SelectedIndex = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the globals back to the INI file in the same sections and keys that CfgRead reads, so
    ''' the next start restores this state.
    ''' </summary>
    Public Sub CfgWrite()
        Dim iPos As Short
        On Error Resume Next

        oGloCfgIni.WriteString("EMM", "DBPath", sGloEMMDBPath)
        oGloCfgIni.WriteString("Popcorn", "NMTShare", sGloNMTShare)
        oGloCfgIni.WriteString("General", "LastEMMDB", sGloAPPLastEMMDB)
        oGloCfgIni.WriteString("General", "LastTemplate", sGloAPPLastTemplate)
        oGloCfgIni.WriteString("General", "LastRunDate", sGloAPPLastRun)
        oGloCfgIni.WriteInteger("General", "FilterThumbSize", iCfgFThumbSize)
        oGloCfgIni.WriteInteger("General", "DetailThumbSize", iCfgDThumbSize)
        ' Link keys are numbered from 1, and + binds tighter than &, so iPos 0 writes "Name1",
        ' "EMMPath1" and so on.
        For iPos = 0 To UBound(sGloLink)
            oGloCfgIni.WriteString("Popcorn", "Name" & iPos + 1, sGloLink(iPos).sName)
            oGloCfgIni.WriteString("Popcorn", "EMMPath" & iPos + 1, sGloLink(iPos).sEMMPath)
            oGloCfgIni.WriteString("Popcorn", "NMTLink" & iPos + 1, sGloLink(iPos).sNMTLink)
            oGloCfgIni.WriteString("Popcorn", "LinkType" & iPos + 1, sGloLink(iPos).sLinkType)
        Next iPos
    End Sub

    ''' <summary>
    ''' Loads the globals with a default for every missing key. The defaults include "(none)" for
    ''' the last database and template and 20010101 for the last run.
    ''' </summary>
    Public Sub CfgRead()
        Dim bMore As Boolean
        Dim iPos As Short
        On Error Resume Next

        sGloEMMDBPath = oGloCfgIni.GetString("EMM", "DBPath", "")
        sGloNMTShare = oGloCfgIni.GetString("Popcorn", "NMTShare", "\\PCH-A100\share")
        sGloAPPLastRun = oGloCfgIni.GetString("General", "LastRunDate", "20010101")
        sGloAPPLastEMMDB = oGloCfgIni.GetString("General", "LastEMMDB", "(none)")
        sGloAPPLastTemplate = oGloCfgIni.GetString("General", "LastTemplate", "(none)")
        iCfgFThumbSize = oGloCfgIni.GetInteger("General", "FilterThumbSize", 100)
        iCfgDThumbSize = oGloCfgIni.GetInteger("General", "DetailThumbSize", 200)
        ' Sizes below 50 (filter) and 100 (detail) are raised to those values, so a missing or
        ' zero entry never reaches the thumbnail step.
        If iCfgFThumbSize < 50 Then iCfgFThumbSize = 50
        If iCfgDThumbSize < 100 Then iCfgDThumbSize = 100

        iPos = 0
        ' Reads numbered link groups until the first group whose four keys are all empty. With
        ' groups 1 and 2 present and 3 missing, sGloLink ends with entries 0 and 1. A gap stops
        ' the reading, so any higher numbers are ignored.
        Do
            bMore = False
            Dim sEMMPathKey As String = oGloCfgIni.GetString("Popcorn", "EMMPath" & iPos + 1, "")
            Dim sNMTLinkKey As String = oGloCfgIni.GetString("Popcorn", "NMTLink" & iPos + 1, "")
            Dim sLinkTypeKey As String = oGloCfgIni.GetString("Popcorn", "LinkType" & iPos + 1, "")
            Dim sNameKey As String = oGloCfgIni.GetString("Popcorn", "Name" & iPos + 1, "")
            ' The joined string is empty only when all four keys are empty. A group with just one
            ' key set still counts.
            If sEMMPathKey & sNMTLinkKey & sLinkTypeKey & sNameKey <> "" Then
                ' ReDim Preserve grows the array by one each pass while keeping the entries
                ' already read.
                ReDim Preserve sGloLink(iPos)
                sGloLink(iPos).sEMMPath = sEMMPathKey
                sGloLink(iPos).sNMTLink = sNMTLinkKey
                sGloLink(iPos).sLinkType = sLinkTypeKey
                sGloLink(iPos).sName = sNameKey
                bMore = True
                iPos = iPos + 1
            End If

        Loop Until Not bMore
    End Sub
    Private Sub cmdShare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShare.Click
        On Error Resume Next

        oFolderDlg.RootFolder = System.Environment.SpecialFolder.Desktop

        ' Same preset and cancel behaviour as the database folder dialog, but for the share path,
        ' which is kept only in sGloNMTShare and the text box.
        If sGloNMTShare <> "" And System.IO.Directory.Exists(sGloNMTShare) Then
            oFolderDlg.SelectedPath = sGloNMTShare
        Else
            oFolderDlg.SelectedPath = ""
        End If
        oFolderDlg.Description = "Select the the network path of the PopCorn"
        oFolderDlg.ShowDialog()

        'if path is not modified then exit
        If oFolderDlg.SelectedPath = "" Then Exit Sub

        sGloNMTShare = oFolderDlg.SelectedPath
        txtPCShare.Text = sGloNMTShare
    End Sub

    Private Sub cmbEMMDB_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEMMDB.SelectedValueChanged
        ' Errors in this handler jump to L0 and are listed in ListBox1.
        On Error GoTo L0

        ' Index -1 means nothing is selected, so Test stays disabled and no connection string is
        ' built.
        If cmbEMMDB.SelectedIndex = -1 Then
            lblEMMInfo.Text = "No valid EMM database selected!"
            cmdEMMDbConnect.Enabled = False
            Exit Sub
        End If

        lblEMMInfo.Text = "Database selected:" & cmbEMMDB.Text & " (press 'Test' to check)"

        ' The file name is joined onto the database folder. Movies.mdb in folder X gives Data
        ' Source=X\Movies.mdb, opened through the Jet 4.0 OLE DB provider with an empty user and
        ' password.
        sGloDBConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sGloEMMDBPath & "\" & cmbEMMDB.Text & ";User ID=;Password=;"
        cmdEMMDbConnect.Enabled = True

        ' Remembered so that InitEMMDBCombo can reselect this database and CfgWrite can save it.
        sGloAPPLastEMMDB = cmbEMMDB.Text
        Exit Sub

L0:
        ListBox1.Items.Add("Error!" & vbCrLf & Err.Description)
    End Sub

    Private Sub cmbTemplates_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTemplates.SelectedValueChanged
        On Error Resume Next

        ' Only remembered for the next start. Sync reads cmbTemplates.Text directly.
        sGloAPPLastTemplate = cmbTemplates.Text
    End Sub

    ''' <summary>
    ''' Opens the database once to show the total movie count and how many were modified since the
    ''' last run, then closes it. It enables Sync afterwards.
    ''' </summary>
    Private Sub cmdEMMDbConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMMDbConnect.Click
        On Error Resume Next

        lblEMMInfo.Text = "Testing database: " & cmbEMMDB.SelectedItem.ToString & " ..."

        oGloConn.ConnectionString = sGloDBConnStr
        oGloConn.Open()
        iGloAPPTotMovies = GetDBValue(oGloConn, "SELECT COUNT(*) FROM Movies")
        ' The last-run value is placed unquoted, so the default 20010101 is compared as a number
        ' with the Modified column.
        iGloAPPNewMovies = GetDBValue(oGloConn, "SELECT COUNT(*) FROM Movies WHERE Modified > " & sGloAPPLastRun & "")
        oGloConn.Close()

        lblEMMInfo.Text = iGloAPPTotMovies & " total movies (" & iGloAPPNewMovies & " new since last run:" & sGloAPPLastRun & "). Ready to 'Sync' !"
        cmdSync.Enabled = True

    End Sub

    Private Sub txtFThumbSize_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFThumbSize.Leave
        On Error Resume Next
        ' Copies the spinner value into the global that CfgWrite saves. It runs only when focus
        ' leaves the control.
        iCfgFThumbSize = txtFThumbSize.Value
    End Sub

    Private Sub txtDThumbSize_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDThumbSize.Leave
        On Error Resume Next
        iCfgDThumbSize = txtDThumbSize.Value
    End Sub

End Class
