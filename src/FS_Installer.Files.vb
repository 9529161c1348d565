' Finds the flight simulator's scenery.cfg, adds or removes its [Area.NNN] entries, and provides
' the file and folder helpers used for that and the rest of the installer. FindSceneryLibrary
' chooses the cfg path from whichever simulator radio button is checked. SceneryLibrary reads that
' file with ReadTextFile_Line, parses its lines with GetStringValue and GetNumericValue, and
' writes changes back with WriteTextFile, either appending a new entry or rewriting the whole
' file. Most helpers report failures in a MsgBox and return False, 0 or -1 instead of throwing.
Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For FS9 the path is built from sPath_FS9 without checking that the file exists. For FSX,
    ''' candidate folders are tried in turn and the first one holding Microsoft\FSX\scenery.cfg
    ''' wins. "" means no simulator is usable or no candidate matched.
    ''' </summary>
    Private Function FindSceneryLibrary() As String
        Dim iLoc As Integer, i As Integer
        Dim sEnd As String = ""
        If rbFS9.Checked And sPath_FS9 <> "" Then
            sEnd = sPath_FS9 & "\scenery.cfg"
        ElseIf rbFSX.Checked And sPath_FSX <> "" Then
            ' Pass i = 0 keeps iLoc = 0, so this fixed folder is tried first without any trimming.
            sEnd = "C:\ProgramData\"
            i = 0 : iLoc = 0
            Do
                If i >= 1 Then
                    Select Case i
                        ' Passes 1 to 3 replace sEnd with a new base path; after the third fails,
                        ' Case Else gives up.
                        Case 1 : sEnd = Windows.Forms.Application.UserAppDataPath.ToUpper
                        Case 2 : sEnd = Windows.Forms.Application.CommonAppDataPath
                        Case 3 : sEnd = Windows.Forms.Application.LocalUserAppDataPath.ToUpper
                        Case Else : Return ""
                    End Select
                    ' Cut the path just after the marker, e.g. "C:\USERS\U\APPDATA\ROAMING\A\B"
                    ' becomes "C:\USERS\U\APPDATA\ROAMING\", and the cfg suffix is added below.
                    iLoc = sEnd.LastIndexOf("\Roaming\", StringComparison.InvariantCultureIgnoreCase)         'Windows 7, Vista
                    If iLoc >= 0 Then
                        ' The added space keeps Substring within range when the marker ends the
                        ' string, and Trim removes it again.
                        sEnd = (sEnd & " ").Substring(0, iLoc + 9).Trim
                    Else
                        iLoc = sEnd.LastIndexOf("\AppData\", StringComparison.InvariantCultureIgnoreCase)
                        If iLoc >= 0 Then
                            sEnd = (sEnd & " ").Substring(0, iLoc + 9).Trim
                        Else
                            iLoc = sEnd.LastIndexOf("\APPLICATION DATA\", StringComparison.InvariantCultureIgnoreCase)
                            ' "\APPLICATION DATA\" is 18 characters, so the cut again keeps its
                            ' trailing backslash.
                            If iLoc >= 0 Then sEnd = (sEnd & " ").Substring(0, iLoc + 18).Trim
                        End If
                    End If
                End If
                ' iLoc < 0 means no marker was found, so this candidate is skipped without a file
                ' check.
                If iLoc >= 0 Then
                    sEnd &= "Microsoft\FSX\scenery.cfg"
                    If My.Computer.FileSystem.FileExists(sEnd) Then Exit Do
                End If
                i += 1
            Loop
        End If
        Return sEnd
    End Function

    ''' <summary>
    ''' Scans every line once. It records the highest Area number and, only when creating, the
    ''' highest Layer. It also notes which Area section holds the current line, so a matching Local
    ''' line can clear its whole section. Creation appends to the file, while deletion rewrites the
    ''' file.
    ''' </summary>
    Private Function SceneryLibrary(ByVal sLocal As String, ByVal bCreate As Boolean, ByVal sName As String, ByVal bDelete As Boolean, ByVal bEnable As Boolean) As Integer
        'return 0 if entry doesn't exist, 1 if entry exists or create/delete succeeded, -1 on error
        Const sArea As String = "[Area."
        Dim iLastArea As Integer, iLastLayer As Integer, iStart As Integer, iEnd As Integer
        Dim iLastStart As Integer, sLine As String, sTemp As String, sPath As String, sFolder As String, sScenery() As String = Nothing
        Dim i As Integer
        sPath = FindSceneryLibrary()
        If sPath <> "" And sLocal <> "" Then
            If ReadTextFile_Line(sPath, sScenery) Then
                ' sFolder lets relative Local values be compared as full paths and be stored again
                ' as relative ones.
                If rbFS9.Checked Then sFolder = sPath_FS9 Else sFolder = sPath_FSX
                iLastArea = 0 : iLastLayer = 0 : iStart = -1 : i = 0 : iLastStart = -1
                Do While i < sScenery.Length
                    sLine = sScenery(i).Trim
                    If sLine.TrimStart.StartsWith(sArea, StringComparison.OrdinalIgnoreCase) Then
                        ' Val stops at "]", so "[Area.012]" gives 12.
                        iStart = i : iLastArea = Math.Max(iLastArea, CInt(Val(sLine.Substring(sArea.Length))))
                    ElseIf sLine.TrimStart.StartsWith("Local", StringComparison.OrdinalIgnoreCase) Then
                        sTemp = GetStringValue(sLine, False)
                        ' Folder match against the entry as written or with the simulator folder
                        ' in front, so relative and absolute Local values both match. With
                        ' bDelete, every entry in sLocal or below it is removed, not just an exact
                        ' one; a folder whose name only begins with sLocal's name is not.
                        If (sTemp & "\").StartsWith(sLocal & "\", StringComparison.OrdinalIgnoreCase) OrElse (sFolder & "\" & sTemp & "\").StartsWith(sLocal & "\", StringComparison.OrdinalIgnoreCase) Then
                            ' Deletion blanks the lines from the section's header up to the next
                            ' [Area or the end of the file. The array keeps its length for now, so
                            ' the indexes stay valid.
                            If bDelete And iStart >= 0 Then
                                iEnd = iStart + 1
                                ' This outer loop runs at most once. It only guards that the line
                                ' after the header is not another header.
                                Do While iEnd < sScenery.Length AndAlso Not sScenery(iEnd).TrimStart.StartsWith(sArea, StringComparison.OrdinalIgnoreCase)
                                    ' iLastStart is the line after the first cleared header, and
                                    ' compaction below starts there.
                                    If iLastStart = -1 Then iLastStart = iEnd
                                    iEnd = iStart
                                    Do
                                        sScenery(iEnd) = ""
                                        iEnd += 1
                                        If iEnd >= sScenery.Length Then Exit Do
                                    Loop Until sScenery(iEnd).TrimStart.StartsWith(sArea, StringComparison.OrdinalIgnoreCase)
                                    Exit Do
                                Loop
                                ' Resume at the next header, because the outer i += 1 lands on
                                ' iEnd.
                                i = iEnd - 1
                            ElseIf sLocal.Equals(sTemp, StringComparison.OrdinalIgnoreCase) OrElse sLocal.Equals(sFolder & "\" & sTemp, StringComparison.OrdinalIgnoreCase) Then
                                If bCreate = False Then Return 1
                            End If
                        End If
                    ElseIf bCreate AndAlso sLine.TrimStart.StartsWith("Layer", StringComparison.OrdinalIgnoreCase) Then
                        ' Layer values are read with Val, so text that is not numeric counts as 0.
                        iLastLayer = Math.Max(iLastLayer, CInt(GetNumericValue(sLine, False)))
                    End If
                    i += 1
                Loop
                If bCreate Then
                    ' Drop the simulator folder and its separator so the entry is stored relative.
                    ' This StartsWith is case-sensitive, unlike the matching above.
                    If sLocal.StartsWith(sFolder) Then sLocal = sLocal.Substring(sFolder.Length + 1).TrimEnd
                    ' With a highest Area of 12 and a highest Layer of 40, this appends
                    ' "[Area.013]" with "Layer=41". The leading CRLF separates it from the last
                    ' line of the file.
                    sTemp = vbCrLf & sArea & Format(iLastArea + 1, "#000") & "]" & vbCrLf & "Title=" & sName & vbCrLf & _
                    "Local=" & sLocal & vbCrLf & "Active=" & IIf(bEnable, "TRUE", "FALSE") & vbCrLf & "Required=FALSE" & vbCrLf & "Layer=" & (iLastLayer + 1) & vbCrLf
                    If WriteTextFile(sPath, sTemp, True) Then Return 1 Else Return -1
                ElseIf bDelete And iLastStart >= 0 Then
                    iEnd = iLastStart
                    ' Compact in place: a blank line is kept only when the line before it is not
                    ' blank, so each cleared section collapses into a single blank line. Lines
                    ' before iLastStart are left untouched.
                    For i = iLastStart To sScenery.Length - 1
                        ' iLastStart is at least 1 here, so sScenery(i - 1) is always in range.
                        ' Since iEnd never passes i, that line still holds its original value.
                        If i = 0 Or sScenery(i).Trim <> "" Or sScenery(i - 1).Trim <> "" Then
                            sScenery(iEnd) = sScenery(i) : iEnd += 1
                        End If
                    Next
                    ' iEnd is the count of kept lines. The old file is deleted and rewritten whole
                    ' instead of appended to.
                    ReDim Preserve sScenery(iEnd - 1)
                    DeleteFile(sPath)
                    If WriteTextFile(sPath, Join(sScenery, vbCrLf), False) Then Return 1 Else Return -1
                Else
                    Return 0
                End If
            Else
                Return -1
            End If
        End If
        Return -1
    End Function
#Region "File access"
    ''' <summary>
    ''' Returns the trimmed text after the first "=". With bQuoted, only the text between a leading
    ''' quote and the next quote is returned. No "=", no leading quote, or no closing quote all give
    ''' "".
    ''' </summary>
    Friend Function GetStringValue(ByVal sLine As String, ByVal bQuoted As Boolean) As String
        Dim iStart As Integer, iEnd As Integer
        iStart = sLine.IndexOf("=")
        If iStart >= 0 Then
            sLine = sLine.Substring(iStart + 1).Trim
            iStart = 0
            If bQuoted Then
                If sLine.StartsWith("""") Then iStart = 1 : iEnd = sLine.Substring(1).IndexOf("""") + 1
            Else
                iEnd = sLine.Length
            End If
        End If
        ' Example: "Local = Addon\X" gives "Addon\X", and with bQuoted, "Title= "My Area" x" gives
        ' "My Area".
        If iStart >= 0 And iEnd > iStart Then Return sLine.Substring(iStart, iEnd - iStart).Trim Else Return ""
    End Function

    Friend Function GetNumericValue(ByRef sLine As String, ByVal bQuoted As Boolean) As Double
        ' Val reads the leading number and gives 0 when there is none, so "Layer=12" gives 12.
        Return Val(GetStringValue(sLine, bQuoted))              'convert to number
    End Function

    ''' <summary>
    ''' "C:\a\b.cfg" gives "b.cfg" and "C:b" gives "b". With no "\" or ":", the whole string comes
    ''' back.
    ''' </summary>
    Friend Function GetLastPathElement(ByRef sPath As String) As String
        Dim iStart As Integer = sPath.LastIndexOf("\")
        If iStart < 0 Then iStart = sPath.IndexOf(":")
        Return sPath.Substring(iStart + 1)
    End Function

    Friend Function ReadTextFile_Line(ByVal sPath As String, ByRef sFile As String()) As Boolean
        'if file exists, read it into an array of lines
        If My.Computer.FileSystem.FileExists(sPath) Then
            Try
                ' Lines are split on CRLF only, and a trailing CRLF leaves an empty last element.
                ' On a missing file or an error the function returns False and sFile is unchanged.
                sFile = Split(My.Computer.FileSystem.ReadAllText(sPath, System.Text.Encoding.ASCII), vbCrLf)
                Return True
            Catch ex As Exception : MsgBox("Unable to read " & sPath & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If
    End Function

    ''' <summary>
    ''' bAppend = True adds text to the end of the file, and False replaces the whole file. Both use
    ''' ASCII, as the reader does.
    ''' </summary>
    Friend Function WriteTextFile(ByVal sPath As String, ByRef sFile As String, ByRef bAppend As Boolean) As Boolean
        Try : My.Computer.FileSystem.WriteAllText(sPath, sFile, bAppend, System.Text.Encoding.ASCII) : Return True
        Catch ex As Exception : MsgBox("Unable to write " & sPath & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' bMsg only controls the message. The result is False for a missing file and for an access
    ''' error alike.
    ''' </summary>
    Friend Function FileExists(ByRef sPath As String, ByVal bMsg As Boolean) As Boolean
        Try
            If Not My.Computer.FileSystem.FileExists(sPath) Then
                If bMsg Then MsgBox("Can't find file """ & sPath & """")
                Return False
            Else : Return True
            End If
        Catch ex As Exception
            If bMsg Then MsgBox("Unable to access file." & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    Friend Function FolderExists(ByRef sFolder As String, ByVal bMsg As Boolean) As Boolean
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sFolder) Then
                If bMsg Then MsgBox("Can't find folder """ & sFolder & """")
                Return False
            Else : Return True
            End If
        Catch ex As Exception
            If bMsg Then MsgBox("Unable to access folder." & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An existing file of the same name in sFolder_Dest is overwritten. An exception shows its
    ''' message even when bMsg is False.
    ''' </summary>
    Friend Function CopyFile(ByVal sFile_Source As String, ByVal sFolder_Dest As String, ByVal bMsg As Boolean) As Integer
        'return 0 if file not found, 1 if success, -1 if error
        Try
            If FileExists(sFile_Source, False) Then
                My.Computer.FileSystem.CopyFile(sFile_Source, sFolder_Dest & "\" & GetLastPathElement(sFile_Source), True)
                Return 1
            Else
                ' Return 0 runs only with bMsg, but the function's default result is also 0, so a
                ' missing file gives 0 either way.
                If bMsg Then MsgBox("File """ & sFile_Source & """ not found.") : Return 0
            End If
        Catch ex As Exception : MsgBox("Unable to copy files """ & sFile_Source & """." & vbCrLf & vbCrLf & ex.Message) : Return -1
        End Try
    End Function

    ''' <summary>
    ''' Copies only the top-level files that match the mask, overwriting any with the same name. If
    ''' one copy fails, the files already copied stay in place and the result is False.
    ''' </summary>
    Friend Function CopyFiles(ByRef sFolder_Source As String, ByVal sFolder_Dest As String, ByVal sWildcards As String, ByVal bPB As Boolean) As Boolean
        Dim Success As Boolean = False, sFile_Source As String
        If My.Computer.FileSystem.DirectoryExists(sFolder_Source) Then
            If sWildcards = "" Then sWildcards = "*.*"
            Try
                For Each sFile_Source In My.Computer.FileSystem.GetFiles(sFolder_Source, FileIO.SearchOption.SearchTopLevelOnly, sWildcards)
                    My.Computer.FileSystem.CopyFile(sFile_Source, sFolder_Dest & "\" & GetLastPathElement(sFile_Source), True)
                Next
                ' The progress bar moves by one for each call, not for each file.
                If bPB Then ProgressBar.IncProgressBar(1)
                Success = True
            Catch ex As Exception : MsgBox("Unable to copy files." & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If
        Return Success
    End Function

    Private Sub MoveFile(ByVal sPath As String, ByVal sFolder_Dest As String)
        If My.Computer.FileSystem.FileExists(sPath) Then
            ' Prefixing "\" shifts LastIndexOf by one, so Substring starts just after the last
            ' backslash. This yields the bare file name even when sPath has no backslash.
            My.Computer.FileSystem.MoveFile(sPath, sFolder_Dest & "\" & sPath.Substring(("\" & sPath).LastIndexOf("\")), True)
        End If
    End Sub

    Private Sub MoveFiles(ByVal sFolder_Source As String, ByVal sFolder_Dest As String, ByVal sMask As String)
        Dim sPath As String
        If My.Computer.FileSystem.DirectoryExists(sFolder_Source) Then
            If sMask = "" Then sMask = "*.*"
            For Each sPath In My.Computer.FileSystem.GetFiles(sFolder_Source, FileIO.SearchOption.SearchTopLevelOnly, sMask)
                MoveFile(sPath, sFolder_Dest)
            Next
        End If
    End Sub

    ''' <summary>
    ''' CopyDirectory with overwrite merges into an existing sFolder_Dest. Copy errors are shown
    ''' even when bMsg is False.
    ''' </summary>
    Friend Function CopyFolder(ByRef sFolder_Source As String, ByVal sFolder_Dest As String, ByVal bMsg As Boolean) As Boolean
        Dim Success As Boolean = False
        Try
            If FolderExists(sFolder_Source, False) Then
                My.Computer.FileSystem.CopyDirectory(sFolder_Source, sFolder_Dest, True) : Success = True
            Else
                If bMsg Then MsgBox("Folder """ & sFolder_Source & """ not found.")
            End If
        Catch ex As Exception
            MsgBox("Unable to copy folder """ & sFolder_Source & """." & vbCrLf & vbCrLf & ex.Message)
        End Try
        Return Success
    End Function

    Friend Sub CopyFolders(ByVal sFolder_Source As String, ByVal sFolder_Dest As String, ByVal sMask As String, ByVal bPB As Boolean)
        Dim sFolder As String
        If FolderExists(sFolder_Source, False) Then
            If sMask = "" Then sMask = "*"
            For Each sFolder In My.Computer.FileSystem.GetDirectories(sFolder_Source, FileIO.SearchOption.SearchTopLevelOnly, sMask)
                ' Each subfolder is copied to a folder of the same name under sFolder_Dest. A
                ' failure is reported by CopyFolder and the loop goes on to the next folder.
                CopyFolder(sFolder, sFolder_Dest & "\" & GetLastPathElement(sFolder), False)
                If bPB Then ProgressBar.IncProgressBar(1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves the contents of sFolder_Source, both subfolders and top-level files, into sFolder_Dest
    ''' with overwrite. The source folder itself stays behind.
    ''' </summary>
    Friend Sub MoveFolder(ByRef sFolder_Source As String, ByVal sFolder_Dest As String)
        Dim sPath As String
        If FolderExists(sFolder_Source, False) Then
            For Each sPath In My.Computer.FileSystem.GetDirectories(sFolder_Source, FileIO.SearchOption.SearchTopLevelOnly)
                My.Computer.FileSystem.MoveDirectory(sPath, sFolder_Dest & "\" & GetLastPathElement(sPath), True)
            Next
            For Each sPath In My.Computer.FileSystem.GetFiles(sFolder_Source, FileIO.SearchOption.SearchTopLevelOnly)
                MoveFile(sPath, sFolder_Dest)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any existing file named sName_New is deleted first, so the rename can't collide. RenameFile
    ''' takes only the new name, not a path.
    ''' </summary>
    Private Sub RenameFile(ByVal sFolder As String, ByVal sName_Old As String, ByRef sName_New As String)
        If FileExists(sFolder & "\" & sName_Old, False) Then
            DeleteFile(sFolder & "\" & sName_New)
            My.Computer.FileSystem.RenameFile(sFolder & "\" & sName_Old, sName_New)
        End If
    End Sub

    Private Sub DeleteFile(ByVal sPath As String)
        If My.Computer.FileSystem.FileExists(sPath) Then My.Computer.FileSystem.DeleteFile(sPath)
    End Sub

    Private Sub DeleteFiles(ByVal sFolder As String, ByVal sMask As String)
        Dim sPath As String
        If My.Computer.FileSystem.DirectoryExists(sFolder) Then
            If sMask = "" Then sMask = "*.*"
            For Each sPath In My.Computer.FileSystem.GetFiles(sFolder, FileIO.SearchOption.SearchTopLevelOnly, sMask)
                My.Computer.FileSystem.DeleteFile(sPath)
            Next
        End If
    End Sub

    Private Sub DeleteCorrespondingFiles(ByVal sFolder_Delete As String, ByVal sFolder_Check As String, ByVal sMask As String)
        'delete files in sFolder_Delete that have the same name as files found in sFolder_Check
        Dim sPath As String
        If My.Computer.FileSystem.DirectoryExists(sFolder_Check) Then
            If sMask = "" Then sMask = "*.*"
            For Each sPath In My.Computer.FileSystem.GetFiles(sFolder_Check, FileIO.SearchOption.SearchAllSubDirectories, sMask)
                ' The substring keeps the leading "\", so sFolder_Delete must not end with one.
                ' Matches found in subfolders of sFolder_Check delete the same name at the top of
                ' sFolder_Delete.
                DeleteFile(sFolder_Delete & sPath.Substring(sPath.LastIndexOf("\")))
            Next
        End If
    End Sub

    ''' <summary>
    ''' An absent folder also counts as success. Only an exception gives False.
    ''' </summary>
    Friend Function DeleteFolder(ByVal sFolder As String, ByVal bMsg As Boolean) As Boolean
        Dim Success As Boolean = False
        Try
            If FolderExists(sFolder, False) Then
                My.Computer.FileSystem.DeleteDirectory(sFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            Success = True
        Catch ex As Exception
            If bMsg Then MsgBox("Unable to delete folder """ & sFolder & """." & vbCrLf & vbCrLf & ex.Message)
        End Try
        Return Success
    End Function

    Private Sub DisableFile(ByVal sPath As String)
        'Rename file to *.xxx
        If My.Computer.FileSystem.FileExists(sPath) Then
            ' Any older .xxx copy is removed first. RenameFile takes only the new name, so it is
            ' cut from after the last "\".
            DeleteFile(sPath & ".xxx") : My.Computer.FileSystem.RenameFile(sPath, sPath.Substring(sPath.LastIndexOf("\") + 1) & ".xxx")
        End If
    End Sub

    ''' <summary>
    ''' Restores the .xxx file only if the original name is free, so it never overwrites a file of
    ''' that name.
    ''' </summary>
    Private Sub ReEnableFile(ByVal sPath As String)
        'Undo changes by DisableFile()
        If Not My.Computer.FileSystem.FileExists(sPath) And My.Computer.FileSystem.FileExists(sPath & ".xxx") Then
            My.Computer.FileSystem.RenameFile(sPath & ".xxx", sPath.Substring(sPath.LastIndexOf("\") + 1))
        End If
    End Sub

    ''' <summary>
    ''' Only files are counted, across all subfolders, so a tree of empty folders counts as empty. A
    ''' missing folder counts as empty, and an access error gives False with or without the message.
    ''' </summary>
    Private Function FolderEmpty(ByVal sFolder As String, ByVal bMsg As Boolean) As Boolean
        If FolderExists(sFolder, False) Then
            Try
                Return My.Computer.FileSystem.GetFiles(sFolder, FileIO.SearchOption.SearchAllSubDirectories).Count = 0
            Catch ex As Exception : If bMsg Then MsgBox("Unable to access folder." & vbCrLf & vbCrLf & ex.Message) : Return False
            End Try
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Overwrites any earlier .bak. An empty or missing sPath still returns True.
    ''' </summary>
    Friend Function BackupFile(ByRef sPath As String) As Boolean
        'If sPath exists, copy it to *.bak
        Try
            If sPath <> "" Then
                If My.Computer.FileSystem.FileExists(sPath) Then
                    My.Computer.FileSystem.CopyFile(sPath, sPath & ".bak", True)
                End If
            End If
            Return True
        Catch ex As Exception : MsgBox("Unable to write " & sPath & vbCrLf & vbCrLf & ex.Message) : Return False
        End Try
    End Function


    ''' <summary>
    ''' "C:\a\b.cfg" gives "C:\a", and a path with no "\" or ":" gives "".
    ''' </summary>
    Friend Function GetFileFolder(ByRef sPath As String) As String
        Dim iLoc As Integer = sPath.LastIndexOf("\")
        If iLoc < 0 Then iLoc = sPath.IndexOf(":")
        If iLoc >= 0 Then Return sPath.Substring(0, iLoc) Else Return ""
    End Function
#End Region
End Class
