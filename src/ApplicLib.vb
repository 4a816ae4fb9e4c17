' Shared helpers for exporting a movie database as HTML pages. The routines build cover thumbnails
' and actor photos in the export folder, turn database fields into HTML snippets, map stored file
' paths to playback links and fill template files by replacing tags. Module-level globals hold the
' shared connection, configuration, paths and the link table. oGloConn must be open before
' CreateAllThumbs, String2Actor or GetDBValue run, and sGloLink must be filled before ParseLink or
' ParseLinkType. Each routine uses On Error Resume Next, so a failing statement is skipped rather
' than raised, and callers then get default or partial results.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility

Module ApplicLib
    ''' <summary>
    ''' Shared connection used by the database helpers below; GetDBValue does nothing unless its
    ''' State is Open.
    ''' </summary>
    Public oGloConn As New OleDbConnection
    Public oGloCmd As New OleDbCommand
    ''' <summary>
    ''' Configuration file object, located in the executable's own directory.
    ''' </summary>
    Public oGloCfgIni As New IniFile(My.Application.Info.DirectoryPath & "\PopCornMoviePortal.ini")

    Public iCfgFThumbSize As Short
    Public iCfgDThumbSize As Short
    Public sGloAPPTemplatesPath As String
    Public sGloAPPExportPath As String
    Public iGloAPPTotMovies As Integer
    Public iGloAPPNewMovies As Integer
    Public sGloAPPLastRun As String
    Public sGloAPPLastEMMDB As String
    Public sGloAPPLastTemplate As String
    Public iGloToday As Integer

    Public sGloEMMDBPath As String
    Public sGloEMMCoverPath As String
    Public sGloEMMPhotoPath As String

    ''' <summary>
    ''' Path mapping table, scanned in index order by ParseLink and ParseLinkType; the first entry
    ''' whose sEMMPath prefixes a file path wins, so order matters when prefixes overlap.
    ''' </summary>
    Public sGloLink() As dLink
    ''' <summary>
    ''' sEMMPath is matched case-insensitively as a path prefix, sNMTLink replaces it in links,
    ''' sLinkType (HD, USB or SHARE) picks an icon and sName is shown next to that icon.
    ''' </summary>
    Public Structure dLink
        Dim sName As String
        Dim sEMMPath As String
        Dim sNMTLink As String
        Dim sLinkType As String
    End Structure

    Public sGloNMTShare As String
    Public sGloDBConnStr As String

    ''' <summary>
    ''' For each movie in title order, writes two thumbnails named by the MovieID padded to ten
    ''' digits, with suffix f (filter width) or d (detail width); MovieID 42 gives 0000000042f.jpg
    ''' and 0000000042d.jpg. Existing files are kept, so reruns only process new movies.
    ''' </summary>
    Public Sub CreateAllThumbs(ByVal iFilterThumbSize As Integer, ByVal iDetailThumbSize As Integer)
        On Error Resume Next

        Dim lRows As Integer
        Dim sCover As String
        Dim sNewCover As String
        Dim oCmd As New OleDbCommand

        With frmMain
            .lblOper.Text = "Generating Cover ThumNails:"
            .lblMovie.Text = ""
            .picCover.Image = Nothing
            .pOBar.Value = 0
            .Refresh()
            ' The bar's maximum is the full movie count, but it only advances when an f thumbnail
            ' is newly made, so on reruns it stays below the maximum.
            lRows = GetDBValue(oGloConn, "SELECT COUNT(*) FROM Movies")
            .pOBar.Maximum = lRows

            oCmd.Connection = oGloConn
            oCmd.CommandText = "SELECT MovieID,Title,Genre,Cover FROM Movies ORDER BY Title"
            Dim oMovies As OleDbDataReader = oCmd.ExecuteReader
            While oMovies.Read
                ' A blank cover name or a cover file that isn't on disk both fall back to
                ' nocover.jpg from the export images folder.
                If oMovies("Cover") <> "" Then
                    sCover = sGloEMMCoverPath & "\" & oMovies("Cover")
                    If Not System.IO.File.Exists(sCover) Then
                        sCover = sGloAPPExportPath & "\MediaPortal\images\nocover.jpg"
                    End If
                Else
                    sCover = sGloAPPExportPath & "\MediaPortal\images\nocover.jpg"
                End If
                sNewCover = sGloAPPExportPath & "\MediaPortal\thumbs\" & VB6.Format(oMovies("MovieID"), "0000000000") & "f.jpg"
                If Not System.IO.File.Exists(sNewCover) Then
                    ' The full-size copy is written first, so if CreateThumb fails the thumbnail
                    ' name still holds an image, and later runs skip it because the file exists.
                    System.IO.File.Copy(sCover, sNewCover, True)
                    ' Height 0 makes CreateThumb derive the height from the cover's aspect ratio.
                    CreateThumb(sCover, iFilterThumbSize, 0, sNewCover)
                    .lblMovie.Text = oMovies("Title")
                    .picCover.Image = Image.FromFile(sNewCover.Replace("\"c, IO.Path.DirectorySeparatorChar))
                    .Refresh()
                    .pOBar.Value += 1
                End If

                sNewCover = sGloAPPExportPath & "\MediaPortal\thumbs\" & VB6.Format(oMovies("MovieID"), "0000000000") & "d.jpg"
                If Not System.IO.File.Exists(sNewCover) Then
                    System.IO.File.Copy(sCover, sNewCover, True)
                    CreateThumb(sCover, iDetailThumbSize, 0, sNewCover)
                End If
                ' Keeps the form responsive and repainting during the long loop.
                Application.DoEvents()
            End While
            oMovies.Close()

            .lblOper.Text = "Done:"
            .picCover.Image = Nothing
            .pOBar.Value = 0
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Resizes one image and saves it. If exactly one of width or height is 0 and the other is
    ''' positive, the missing side comes from the aspect ratio: a 400x600 image with width 100 and
    ''' height 0 gives ratio 1.5 and height 150. In every other case, including both sides given,
    ''' the original size is kept.
    ''' </summary>
    Public Function CreateThumb(ByVal sInImage As String, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal sOutImage As String) As Boolean
        On Error Resume Next
        Dim oImg As Image
        Dim oNewImg As Image
        Dim oGrap As Graphics

        Dim lAspectRatio As Single
        Dim allEncoders As System.Drawing.Imaging.ImageCodecInfo()
        Dim ep As System.Drawing.Imaging.EncoderParameters

        oImg = Image.FromFile(sInImage.Replace("\"c, IO.Path.DirectorySeparatorChar))

        If iWidth = 0 And iHeight > 0 Then
            lAspectRatio = oImg.Width / oImg.Height
            iWidth = CInt(iHeight * lAspectRatio)
        ElseIf iHeight = 0 And iWidth > 0 Then
            lAspectRatio = oImg.Height / oImg.Width
            iHeight = CInt(iWidth * lAspectRatio)
        Else
            iWidth = oImg.Width
            iHeight = oImg.Height
        End If

        ' Build our GDI+ objects.
        oNewImg = New Bitmap(iWidth, iHeight)
        oGrap = Graphics.FromImage(oNewImg)
        ' High-quality interpolation and smoothing settings for the downscale.
        oGrap.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        oGrap.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
        oGrap.PixelOffsetMode = Drawing.Drawing2D.PixelOffsetMode.HighQuality
        oGrap.CompositingQuality = Drawing.Drawing2D.CompositingQuality.HighQuality

        ' Redraws the image.
        oGrap.DrawImage(oImg, 0, 0, iWidth, iHeight)
        allEncoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        ep = New System.Drawing.Imaging.EncoderParameters(1)
        ' Single encoder parameter asking for maximum quality (100).
        ep.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 100L)

        ' The encoder is chosen by its position in the installed encoder list, not by format.
        oNewImg.Save(sOutImage.Replace("\"c, IO.Path.DirectorySeparatorChar), allEncoders(1), ep)
        ' Disposing the source image releases its file so it can be read or copied again.
        oGrap.Dispose()
        oNewImg.Dispose()
        oImg.Dispose()
    End Function

    Public Function GetFileNamefromPath(ByVal sFpath As String) As String
        On Error Resume Next
        Dim sParts() As String
        ' Both backslash and the platform separator split the path.
        sParts = sFpath.Split("\"c, IO.Path.DirectorySeparatorChar)
        ' A path without any separator returns "", e.g. "C:\a\b.avi" gives "b.avi" but "b.avi" gives "".
        If sParts.GetUpperBound(0) > 0 Then
            GetFileNamefromPath = sParts(sParts.GetUpperBound(0))
        Else
            GetFileNamefromPath = ""
        End If
    End Function

    ''' <summary>
    ''' Returns data for one actor from a §-separated list whose entries look like name|movie|webid.
    ''' iRetActor is 1-based, and the scan starts at position 1, so the list is expected to begin
    ''' with a §. sRetData selects NAME, ID or PHOTO; any other value returns "".
    ''' </summary>
    Public Function String2Actor(ByRef sActors As String, ByRef iRetActor As Short, ByRef sRetData As String) As String
        On Error Resume Next
        Dim i As Short
        Dim iStartActor As Short
        Dim iEndActor As Short
        Dim sFullActor As String
        Dim sActorName As String
        Dim sActorMovie As String
        Dim sActorWebID As String
        Dim sActorPhoto As String
        Dim iActorID As Integer

        Dim sSQL As String
        Dim oCmd As OleDb.OleDbCommand
        Dim oRes As OleDb.OleDbDataReader
        Dim sPhoto As String
        Dim sNewPhoto As String

        String2Actor = ""

        ' Lists shorter than 10 characters return "".
        If Len(sActors) < 10 Then
            Exit Function
        End If

        iStartActor = 1
        For i = 1 To iRetActor - 1
            ' Each pass jumps to the next §, so after iRetActor-1 passes iStartActor sits on the
            ' separator before the wanted entry.
            iStartActor = InStr(iStartActor + 1, sActors, "§")
        Next i

        iEndActor = InStr(iStartActor + 1, sActors, "§")
        If iEndActor <> 0 Then
            sFullActor = Mid(sActors, iStartActor + 1, iEndActor - iStartActor - 1)
        Else
            sFullActor = Mid(sActors, iStartActor + 1)
        End If

        ' Entries shorter than 19 characters return "".
        If Len(sFullActor) < 19 Then
            Exit Function
        End If
        sActorName = ""
        sActorMovie = ""
        sActorWebID = ""
        sActorPhoto = ""

        ' With no | the whole entry is the name; with one | the rest is the movie; with two, the
        ' text after the second | is the web ID.
        iStartActor = InStr(sFullActor, "|")
        If iStartActor <> 0 Then
            sActorName = Left(sFullActor, iStartActor - 1)
            iEndActor = InStr(iStartActor + 1, sFullActor, "|")
            If iEndActor <> 0 Then
                sActorMovie = Mid(sFullActor, iStartActor + 1, iEndActor - iStartActor - 1)
                sActorWebID = Mid(sFullActor, iEndActor + 1)
            Else
                sActorMovie = Mid(sFullActor, iStartActor + 1)
            End If
        Else
            sActorName = sFullActor
        End If

        sNewPhoto = ""
        ' The database is only queried for PHOTO or ID and when a web ID exists; otherwise ID
        ' returns "0" and PHOTO returns "".
        If sActorWebID <> "" And (UCase(sRetData) = "PHOTO" Or UCase(sRetData) = "ID") Then
            'cerca Photo da exportare
            If Right(sActorWebID, 1) = "#" Then
                sActorWebID = Left(sActorWebID, Len(sActorWebID) - 1)
            End If
            sSQL = "SELECT ActorID,Cover FROM Actors WHERE Web_ID=?"
            oCmd = New OleDbCommand(sSQL, oGloConn)
            ' OleDb parameters bind by position to the ? placeholder; the name is only a label.
            oCmd.Parameters.AddWithValue("@Web_ID", sActorWebID)
            oRes = oCmd.ExecuteReader()
            ' Default photo path, kept when no row matches, the Cover field is blank, or no photo
            ' file can be produced.
            sActorPhoto = "../images/nophoto.jpg"
            If oRes.Read Then
                iActorID = oRes("ActorID")
                sPhoto = oRes("Cover")
                If sPhoto <> "" Then
                    'verifica cover
                    sNewPhoto = sGloEMMPhotoPath & "\" & sPhoto
                    ' The photo is copied once into the export photos folder under the ActorID
                    ' padded to ten digits; later calls reuse that copy.
                    sPhoto = sGloAPPExportPath & "\MediaPortal\photos\" & VB6.Format(oRes("ActorID"), "0000000000") & ".jpg"
                    If Not System.IO.File.Exists(sPhoto) Then
                        If System.IO.File.Exists(sNewPhoto) Then
                            System.IO.File.Copy(sNewPhoto, sPhoto, True)
                        End If
                    End If
                    If System.IO.File.Exists(sPhoto) Then
                        ' Relative path, so the pages must sit in a folder next to photos.
                        sActorPhoto = "../photos/" & VB6.Format(oRes("ActorID"), "0000000000") & ".jpg"
                    End If
                End If
            End If
            oRes.Close()

        End If

        Select Case UCase(sRetData)
            Case "NAME"
                If sActorMovie <> "" Then
                    ' The name, with the movie on a second line in parentheses.
                    String2Actor = sActorName & "<br>(" & sActorMovie & ")"
                Else
                    String2Actor = sActorName
                End If
            Case "ID"
                String2Actor = iActorID.ToString
            Case "PHOTO"
                String2Actor = sActorPhoto
        End Select
    End Function

    ''' <summary>
    ''' Turns a database null into "" and any other value into its string form.
    ''' </summary>
    Public Function pNull(ByRef vField As Object) As String
        On Error Resume Next
        If Not IsDBNull(vField) Then
            pNull = CStr(vField)
        Else
            pNull = ""
        End If
    End Function

    ''' <summary>
    ''' Returns the first column of the first row as an Integer; a closed connection, no rows or a
    ''' failed query leaves the result at 0.
    ''' </summary>
    Public Function GetDBValue(ByVal oDBConn As OleDbConnection, ByVal sSQL As String) As Integer
        On Error Resume Next
        Dim oComm As New OleDbCommand
        If oDBConn.State = ConnectionState.Open Then
            oComm.Connection = oDBConn
            oComm.CommandText = sSQL
            Dim oQuery As OleDbDataReader = oComm.ExecuteReader()

            ' Call Read before accessing data.
            If oQuery.Read = True Then
                GetDBValue = CInt(oQuery.Item(0))
            End If
            ' Call Close when done reading.
            oQuery.Close()
            oQuery.Dispose()
            oComm.Dispose()
        End If
    End Function

    ''' <summary>
    ''' Formats an eight-digit yyyymmdd number as dd-mon-yyyy using the abbreviations below; any
    ''' other length is returned as plain digits, and an unknown month code keeps its two digits.
    ''' </summary>
    Public Function Num2Date(ByRef lnum As Integer) As String
        On Error Resume Next
        Dim sMonth As String
        Dim sDate As String
        sDate = CStr(lnum)
        If Len(sDate) = 8 Then
            sMonth = Mid(sDate, 5, 2)
            Select Case sMonth
                Case "01"
                    sMonth = "gen"
                Case "02"
                    sMonth = "feb"
                Case "03"
                    sMonth = "mar"
                Case "04"
                    sMonth = "apr"
                Case "05"
                    sMonth = "may"
                Case "06"
                    sMonth = "jun"
                Case "07"
                    sMonth = "jul"
                Case "08"
                    sMonth = "aug"
                Case "09"
                    sMonth = "sep"
                Case "10"
                    sMonth = "oct"
                Case "11"
                    sMonth = "nov"
                Case "12"
                    sMonth = "dic"
            End Select
            sDate = Right(sDate, 2) & "-" & sMonth & "-" & Left(sDate, 4)
        End If
        Return sDate
    End Function

    ''' <summary>
    ''' Takes a size in Mb: 1500 gives " - 1.5 Gb", 700 gives " - 700 Mb", 0 gives "". The leading "
    ''' - " lets callers append it directly.
    ''' </summary>
    Public Function ParseFileSize(ByRef lFSize As Integer) As String
        On Error Resume Next
        ParseFileSize = ""
        If lFSize <> 0 Then
            If lFSize >= 1000 Then
                ParseFileSize = " - " & Math.Round(lFSize / 1000, 1) & " Gb"
            Else
                ParseFileSize = " - " & lFSize & " Mb"
            End If
        End If
    End Function

    ''' <summary>
    ''' Val reads a leading number of minutes: "135" gives "2 h 15 min", "45" gives "45 min", and
    ''' text that parses to 0 gives "".
    ''' </summary>
    Public Function ParseLenght(ByRef sLenght As String) As String
        On Error Resume Next
        Dim lLenght As Integer

        ParseLenght = ""
        lLenght = Val(sLenght)
        If lLenght <> 0 Then
            If lLenght >= 60 Then
                ParseLenght = Int(lLenght / 60) & " h " & lLenght - (Int(lLenght / 60) * 60) & " min"
            Else
                ParseLenght = lLenght & " min"
            End If
        End If

    End Function

    ''' <summary>
    ''' Starts with an icon or the media code for known video codes and nothing for others, then
    ''' appends the resolution. The bracket is added when either FPS or bitrate is present, so a
    ''' missing one leaves a gap, e.g. " (25 Fps - )".
    ''' </summary>
    Public Function ParseVInfo(ByRef sMedia As String, ByRef sCodec As String, ByRef sRes As String, ByRef sFPS As String, ByRef sBRate As String) As String
        On Error Resume Next
        ParseVInfo = ""
        Select Case UCase(sMedia)
            Case "DIV3", "DIVX", "DX50"
                ParseVInfo = "<img border=""0"" src=""../images/divx.jpg"" height=""33"">"
            Case "XVID"
                ParseVInfo = "<img border=""0"" src=""../images/xvid.jpg"" height=""33"">"
            Case "MP43", "MPEG-1V", "MPEG-2V"
                ParseVInfo = sMedia & " "
            Case "V_MPEG4/ISO/AVC"
                ParseVInfo = "<img border=""0"" src=""../images/hd.jpg"" height=""33"">"
            Case "ISO"
                ParseVInfo = sMedia & " "
        End Select

        ParseVInfo = ParseVInfo & sRes
        If sFPS <> "" Or sBRate <> "" Then
            ParseVInfo = ParseVInfo & " (" & sFPS & " Fps - " & sBRate & ")"
        End If
    End Function

    Public Function ParseAInfo(ByRef sCodec As String, ByRef iChans As Short, ByRef sBRate As String) As String
        On Error Resume Next
        ' Only the first six characters of the trimmed upper-cased codec are compared, so "MPEG-1
        ' Layer 3" matches "MPEG-1". AC3 and unknown codecs both show the codec text.
        Select Case Left(Trim(UCase(sCodec)), 6)
            Case "AC3"
                ParseAInfo = sCodec & " "
            Case "MPEG-1"
                ParseAInfo = "<img border=""0"" src=""../images/mp3.jpg"" width=""87"" height=""33"">"
            Case "DTS"
                ParseAInfo = "<img border=""0"" src=""../images/dts.jpg"" width=""87"" height=""33"">"
            Case Else
                ParseAInfo = sCodec & " "
        End Select

        ' The channel suffix is skipped only when the count is 0 and the bitrate is empty.
        If iChans <> 0 Or sBRate <> "" Then
            ParseAInfo = ParseAInfo & " (" & CStr(iChans) & " Chans - " & sBRate & ")"
        End If

    End Function

    Public Function ParseStudio(ByRef sStudio As String) As String
        On Error Resume Next
        ParseStudio = ""
        ' Studio names longer than 50 characters are cut to 50 and marked; shorter ones stay as they are.
        If Len(sStudio) > 50 Then
            ParseStudio = Left(sStudio, 50) & "...(cut)"
        Else
            ParseStudio = sStudio
        End If
    End Function

    ''' <summary>
    ''' Builds a play link by swapping the first matching sEMMPath prefix for its sNMTLink. With
    ''' prefix D:\Movies, link /share/Movies and file D:\Movies\A\b.avi, the remainder \A\b.avi
    ''' becomes /A/b.avi, giving href /share/Movies/A/b.avi and link text /A/b.avi.
    ''' </summary>
    Public Function ParseLink(ByVal sFile As String, ByRef sTitle As String) As String
        On Error Resume Next
        Dim i As Short
        Dim sVOD As String
        Dim bFound As Boolean
        Dim sTempFile As String
        ParseLink = ""
        If sFile <> "" Then
            ' .iso files get the zcd="2" attribute; other files get an empty vod attribute.
            If sFile.EndsWith(".iso", StringComparison.OrdinalIgnoreCase) Then
                sVOD = "zcd=""2"""
            Else
                sVOD = "vod="""""
            End If

            bFound = False
            sTempFile = ""
            For i = 0 To UBound(sGloLink)
                If sFile.StartsWith(sGloLink(i).sEMMPath, StringComparison.OrdinalIgnoreCase) Then
                    sFile = sFile.Remove(0, sGloLink(i).sEMMPath.Length)
                    sFile = sFile.Replace("\", "/")
                    sTempFile = sFile
                    ' Makes sure exactly one slash joins the link base and the remainder.
                    If sGloLink(i).sNMTLink.EndsWith("/") And sFile.StartsWith("/") Then
                        sFile = sFile.Remove(0, 1)
                    ElseIf Not sGloLink(i).sNMTLink.EndsWith("/") And Not sFile.StartsWith("/") Then
                        sFile = "/" & sFile
                    End If

                    sFile = sGloLink(i).sNMTLink & sFile
                    bFound = True
                    Exit For
                End If
            Next i

            If bFound Then
                ParseLink = "<a class=""link"" href=""" & sFile & """ " & sVOD & "><img border=""0"" src=""../images/play.png"">" & sTempFile & "</a>"
            Else
                ' Paths with no matching prefix are reported in the list box and returned in
                ' parentheses without a link.
                frmMain.ListBox1.Items.Add("Warning:The follwing EMM Path" & sFile & "has no equivalent NMT link defined in the .INI configuration file. Please correct")
                ParseLink = "(" & sFile & ")"
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns an icon plus the mapping's name for the first matching prefix; a link type other
    ''' than HD, USB or SHARE gives "" but still stops the search.
    ''' </summary>
    Public Function ParseLinkType(ByVal sFile As String) As String
        On Error Resume Next
        Dim i As Short
        ParseLinkType = ""
        If sFile <> "" Then
            For i = 0 To UBound(sGloLink)
                If sFile.StartsWith(sGloLink(i).sEMMPath, StringComparison.OrdinalIgnoreCase) Then
                    Select Case sGloLink(i).sLinkType.ToUpper
                        Case "HD"
                            ParseLinkType = " <img border=""0"" src=""../images/internalhd.png"">" & sGloLink(i).sName
                        Case "USB"
                            ParseLinkType = " <img border=""0"" src=""../images/usbhd.png"">" & sGloLink(i).sName
                        Case "SHARE"
                            ParseLinkType = " <img border=""0"" src=""../images/networkshare.png"">" & sGloLink(i).sName
                    End Select
                    Exit For
                End If
            Next i
        End If
    End Function

    ''' <summary>
    ''' A placeholder (sTag) and the HTML that replaces it in a template.
    ''' </summary>
    Public Structure dHtmlTag
        Dim sHtml As String
        Dim sTag As String
    End Structure

    ''' <summary>
    ''' Copies the template to the output line by line, replacing each occurrence of each non-empty
    ''' tag in array order, so a later tag can also match text inserted by an earlier one.
    ''' </summary>
    Public Sub GenerateHtmlPage(ByRef sInFile As String, ByRef tHtmlTags() As dHtmlTag, ByRef sOutFile As String)
        On Error Resume Next
        Dim i As Short
        Dim iInFile As Integer
        Dim iOutFile As Integer
        Dim sLine As String
        Dim iPos As Integer

        iInFile = FreeFile()
        FileOpen(iInFile, sInFile, OpenMode.Input)
        ' A template that can't be opened writes no page.
        If Err.Number <> 0 Then Exit Sub
        iOutFile = FreeFile()
        FileOpen(iOutFile, sOutFile, OpenMode.Output)

        While Not EOF(iInFile)
            sLine = LineInput(iInFile)
            For i = 0 To UBound(tHtmlTags)
                If tHtmlTags(i).sTag <> "" Then
                    ' The first match ignores case.
                    iPos = InStr(UCase(sLine), UCase(tHtmlTags(i).sTag))
                    While iPos <> 0
                        sLine = Left(sLine, iPos - 1) & tHtmlTags(i).sHtml & Mid(sLine, iPos + Len(tHtmlTags(i).sTag))
                        ' The search resumes after the inserted HTML, so a replacement that
                        ' contains its own tag does not loop.
                        iPos = InStr(iPos + Len(tHtmlTags(i).sHtml), sLine, tHtmlTags(i).sTag)
                    End While
                End If
            Next i
            PrintLine(iOutFile, sLine)
        End While

        FileClose(iOutFile)
        FileClose(iInFile)
    End Sub

    Public Sub copyDirectory(ByVal sSrc As String, ByVal sPattern As String, ByVal sDst As String)
        On Error Resume Next
        ' A trailing separator is added so file names can be appended directly.
        If sDst(sDst.Length - 1) <> IO.Path.DirectorySeparatorChar Then
            sDst += IO.Path.DirectorySeparatorChar
        End If

        If Not IO.Directory.Exists(sDst) Then
            IO.Directory.CreateDirectory(sDst)
        End If

        Dim s As String
        ' The pattern filters folders as well as files at every level, so subfolders whose names
        ' don't match are not copied; existing target files are overwritten.
        For Each s In IO.Directory.GetFileSystemEntries(sSrc, sPattern)
            If IO.Directory.Exists(s) Then
                copyDirectory(s, sPattern, sDst + IO.Path.GetFileName(s))
            Else
                IO.File.Copy(s, sDst + IO.Path.GetFileName(s), True)
            End If
        Next

    End Sub


End Module
