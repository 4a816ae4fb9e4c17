''' <summary>
''' The settings file: "[Section]" lines, each followed by its "Key=Value" lines. Section and key
''' names compare without case. Writing replaces the key's value, or adds the key (and its section
''' when missing), and keeps every other line.
''' </summary>
Public Class IniFile
    Private ReadOnly sFileName As String

    Public Sub New(ByVal sPath As String)
        sFileName = sPath
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return sFileName
        End Get
    End Property

    ''' <summary>
    ''' A missing key gives sDefault; a key with an empty value gives "".
    ''' </summary>
    Public Function GetString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Dim oLines As List(Of String) = ReadLines()
        Dim iLine As Integer = FindKey(oLines, sSection, sKey, Nothing)
        If iLine = -1 Then Return sDefault
        Return oLines(iLine).Substring(oLines(iLine).IndexOf("="c) + 1).Trim()
    End Function

    Public Function GetInteger(ByVal sSection As String, ByVal sKey As String, ByVal iDefault As Integer) As Integer
        Return CInt(Val(GetString(sSection, sKey, CStr(iDefault))))
    End Function

    Public Sub WriteString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim oLines As List(Of String) = ReadLines()
        Dim iSectionEnd As Integer
        Dim iLine As Integer = FindKey(oLines, sSection, sKey, iSectionEnd)
        If iLine <> -1 Then
            oLines(iLine) = sKey & "=" & sValue
        ElseIf iSectionEnd <> -1 Then
            oLines.Insert(iSectionEnd, sKey & "=" & sValue)
        Else
            oLines.Add("[" & sSection & "]")
            oLines.Add(sKey & "=" & sValue)
        End If
        IO.File.WriteAllLines(sFileName, oLines)
    End Sub

    Public Sub WriteInteger(ByVal sSection As String, ByVal sKey As String, ByVal iValue As Integer)
        WriteString(sSection, sKey, CStr(iValue))
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(sFileName) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(sFileName))
    End Function

    ''' <summary>
    ''' Returns the line of the key within the section, or -1. iSectionEnd is the line after the
    ''' section's last non-empty line, or -1 when there is no such section.
    ''' </summary>
    Private Function FindKey(ByVal oLines As List(Of String), ByVal sSection As String, ByVal sKey As String, ByRef iSectionEnd As Integer) As Integer
        Dim bInSection As Boolean = False
        Dim sLine As String
        Dim iPos As Integer
        iSectionEnd = -1
        For i As Integer = 0 To oLines.Count - 1
            sLine = oLines(i).Trim()
            If sLine.StartsWith("[") Then
                bInSection = String.Equals(sLine.Trim("["c, "]"c), sSection, StringComparison.OrdinalIgnoreCase)
                If bInSection Then iSectionEnd = i + 1
            ElseIf bInSection And sLine <> "" Then
                iSectionEnd = i + 1
                iPos = sLine.IndexOf("="c)
                If iPos > 0 AndAlso String.Equals(sLine.Substring(0, iPos).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            End If
        Next i
        Return -1
    End Function
End Class
