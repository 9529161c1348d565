' Stand-in for the run-time's My.Computer.FileSystem, not part of the installer itself.
' Under Mono "\" is part of a file name: each member the installer calls turns "\" into
' IO.Path.DirectorySeparatorChar in the paths it is given and hands on to Microsoft.VisualBasic's
' FileSystem; GetFiles and GetDirectories turn the separator back into "\" in what they return,
' below the folder as the caller gave it.
' On .NET both turns change nothing.

Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly oFileSystem As New SeparatorFileSystem

        ''' <summary>
        ''' Only these members exist here, and each text read or write must be given an encoding;
        ''' the real My.Computer.FileSystem also has overloads such as ReadAllText with just a file
        ''' name and DeleteFile with UI options.
        ''' </summary>
        Public Shadows ReadOnly Property FileSystem() As SeparatorFileSystem
            Get
                Return oFileSystem
            End Get
        End Property

    End Class

    Friend Class SeparatorFileSystem

        Private Shared Function ToSystem(ByVal sPath As String) As String
            Return sPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Private Shared Function ToInstaller(ByVal sDirectory As String, ByVal asPaths As Collections.ObjectModel.ReadOnlyCollection(Of String)) As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Return New Collections.ObjectModel.ReadOnlyCollection(Of String)(asPaths.Select(Function(s) ToInstaller(sDirectory, s)).ToList())
        End Function

        ''' <summary>A path found below sDirectory begins with sDirectory as it was given, as on Windows.</summary>
        Private Shared Function ToInstaller(ByVal sDirectory As String, ByVal sPath As String) As String
            ' Unlike the real GetFiles and GetDirectories, which return paths with the system's
            ' own separator, these give "\" in the part below the folder, so under Mono the
            ' results differ from the real ones.
            Dim sPrefix As String = If(sPath.StartsWith(ToSystem(sDirectory), StringComparison.Ordinal), sDirectory, "")
            Return sPrefix & sPath.Substring(sPrefix.Length).Replace(IO.Path.DirectorySeparatorChar, "\"c)
        End Function

        Public Function FileExists(ByVal sFile As String) As Boolean
            Return FileIO.FileSystem.FileExists(ToSystem(sFile))
        End Function

        Public Function DirectoryExists(ByVal sDirectory As String) As Boolean
            Return FileIO.FileSystem.DirectoryExists(ToSystem(sDirectory))
        End Function

        Public Function GetFiles(ByVal sDirectory As String) As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Return ToInstaller(sDirectory, FileIO.FileSystem.GetFiles(ToSystem(sDirectory)))
        End Function

        Public Function GetFiles(ByVal sDirectory As String, ByVal eSearch As FileIO.SearchOption, ByVal ParamArray asWildcards() As String) As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Return ToInstaller(sDirectory, FileIO.FileSystem.GetFiles(ToSystem(sDirectory), eSearch, asWildcards))
        End Function

        Public Function GetDirectories(ByVal sDirectory As String) As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Return ToInstaller(sDirectory, FileIO.FileSystem.GetDirectories(ToSystem(sDirectory)))
        End Function

        Public Function GetDirectories(ByVal sDirectory As String, ByVal eSearch As FileIO.SearchOption, ByVal ParamArray asWildcards() As String) As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Return ToInstaller(sDirectory, FileIO.FileSystem.GetDirectories(ToSystem(sDirectory), eSearch, asWildcards))
        End Function

        Public Sub CopyFile(ByVal sSource As String, ByVal sDestination As String, ByVal bOverwrite As Boolean)
            FileIO.FileSystem.CopyFile(ToSystem(sSource), ToSystem(sDestination), bOverwrite)
        End Sub

        Public Sub CopyDirectory(ByVal sSource As String, ByVal sDestination As String, ByVal bOverwrite As Boolean)
            FileIO.FileSystem.CopyDirectory(ToSystem(sSource), ToSystem(sDestination), bOverwrite)
        End Sub

        Public Sub CreateDirectory(ByVal sDirectory As String)
            FileIO.FileSystem.CreateDirectory(ToSystem(sDirectory))
        End Sub

        Public Sub DeleteFile(ByVal sFile As String)
            FileIO.FileSystem.DeleteFile(ToSystem(sFile))
        End Sub

        Public Sub DeleteDirectory(ByVal sDirectory As String, ByVal eOption As FileIO.DeleteDirectoryOption)
            FileIO.FileSystem.DeleteDirectory(ToSystem(sDirectory), eOption)
        End Sub

        Public Sub MoveFile(ByVal sSource As String, ByVal sDestination As String, ByVal bOverwrite As Boolean)
            FileIO.FileSystem.MoveFile(ToSystem(sSource), ToSystem(sDestination), bOverwrite)
        End Sub

        Public Sub MoveDirectory(ByVal sSource As String, ByVal sDestination As String, ByVal bOverwrite As Boolean)
            FileIO.FileSystem.MoveDirectory(ToSystem(sSource), ToSystem(sDestination), bOverwrite)
        End Sub

        Public Sub RenameFile(ByVal sFile As String, ByVal sNewName As String)
            FileIO.FileSystem.RenameFile(ToSystem(sFile), sNewName)
        End Sub

        Public Function OpenTextFileReader(ByVal sFile As String, ByVal oEncoding As Text.Encoding) As IO.StreamReader
            Return FileIO.FileSystem.OpenTextFileReader(ToSystem(sFile), oEncoding)
        End Function

        Public Function ReadAllText(ByVal sFile As String, ByVal oEncoding As Text.Encoding) As String
            Return FileIO.FileSystem.ReadAllText(ToSystem(sFile), oEncoding)
        End Function

        Public Sub WriteAllText(ByVal sFile As String, ByVal sText As String, ByVal bAppend As Boolean, ByVal oEncoding As Text.Encoding)
            FileIO.FileSystem.WriteAllText(ToSystem(sFile), sText, bAppend, oEncoding)
        End Sub

    End Class

End Namespace
