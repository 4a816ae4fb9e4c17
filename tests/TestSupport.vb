' The form and the module hold shared state: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestSupport

    ''' <summary>
    ''' The folder of the program (the exe sits beside the tests): its .ini, Templates and Export.
    ''' </summary>
    Friend ReadOnly sAppPath As String = IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location)

    Friend Function NewFolder() As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "pcmp" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' Writes the program's .ini: the given lines, then a link mapping D:\Movies.
    ''' </summary>
    Friend Sub WriteIni(ByVal ParamArray sLines() As String)
        IO.File.WriteAllLines(ApplicLib.oGloCfgIni.FileName, sLines.Concat({"[Popcorn]", "Name1=Internal", "EMMPath1=D:\Movies", "NMTLink1=file:///nmt/Movies", "LinkType1=HD"}))
    End Sub

    ''' <summary>
    ''' Shows a new default instance of the form, as the program starts it: Load reads the .ini.
    ''' </summary>
    Friend Function ShowForm() As frmMain
        Global.PopCornMoviePortal.My.MyProject.Forms.frmMain = Nothing
        Global.PopCornMoviePortal.My.MyProject.Forms.frmMain.Show()
        Application.DoEvents()
        Return Global.PopCornMoviePortal.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>
    ''' Runs oAction and closes each modal dialog it opens, as a user would, after setting the
    ''' folder dialog's choice to sFolder. Returns the messages of the message boxes.
    ''' </summary>
    Friend Function AnswerDialogs(ByVal oAction As Action, Optional ByVal sFolder As String = Nothing) As List(Of String)
        Dim oMessages As New List(Of String)
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If oForm.Modal Then
                                            Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            If oText IsNot Nothing Then oMessages.Add(CStr(oText.GetValue(oForm)))
                                            If sFolder IsNot Nothing Then Global.PopCornMoviePortal.My.MyProject.Forms.frmMain.oFolderDlg.SelectedPath = sFolder
                                            oForm.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        oAction()
        oTimer.Dispose()
        Return oMessages
    End Function

    ''' <summary>
    ''' Makes a catalogue database with the layout of stubs/EMMDatabase.sql, without its sample rows.
    ''' </summary>
    Friend Function NewDatabase(ByVal sFolder As String, ByVal sName As String) As String
        Dim sFile As String = IO.Path.Combine(sFolder, sName)
        Execute(sFile, IO.File.ReadAllText(IO.Path.Combine(sAppPath, "EMMDatabase.sql")) & ";DELETE FROM Movies;DELETE FROM Actors;")
        Return sFile
    End Function

    ''' <summary>
    ''' Adds a row: oFields alternates column names and values.
    ''' </summary>
    Friend Sub AddRow(ByVal sFile As String, ByVal sTable As String, ByVal ParamArray oFields() As Object)
        Dim sNames As New List(Of String)
        For i As Integer = 0 To oFields.Length - 1 Step 2
            sNames.Add(CStr(oFields(i)))
        Next
        Execute(sFile, "INSERT INTO " & sTable & " (" & String.Join(",", sNames) & ") VALUES (" & String.Join(",", sNames.Select(Function(s) "?")) & ")",
                oFields.Where(Function(o, i) i Mod 2 = 1).ToArray)
    End Sub

    Private Sub Execute(ByVal sFile As String, ByVal sSQL As String, ByVal ParamArray oValues() As Object)
        Using oConn As New SqliteConnection("Data Source=" & sFile)
            oConn.Open()
            Using oCmd As New SqliteCommand(sSQL, oConn)
                For Each oValue As Object In oValues
                    oCmd.Parameters.Add(New SqliteParameter With {.Value = oValue})
                Next
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
