' Stand-in for the Scripting runtime's FileSystemObject (a COM library, not to be had here), on System.IO.
Namespace Scripting

    Public Enum SpecialFolderConst
        WindowsFolder = 0
        SystemFolder = 1
    End Enum

    Public Class Folder
        Public Sub New(path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String

        ''' <summary>Path is the Folder's default property, so a Folder reads as its path.</summary>
        Public Shared Widening Operator CType(ByVal folder As Folder) As String
            Return folder.Path
        End Operator
    End Class

    Public Class FileSystemObject

        Public Function FileExists(fileSpec As String) As Boolean
            Return IO.File.Exists(fileSpec)
        End Function

        Public Function FolderExists(folderSpec As String) As Boolean
            Return IO.Directory.Exists(folderSpec)
        End Function

        Public Function CreateFolder(path As String) As Folder
            If IO.Directory.Exists(path) Then Throw New IO.IOException("Folder exists: " & path)
            IO.Directory.CreateDirectory(path)
            Return New Folder(path)
        End Function

        Public Sub CopyFile(source As String, destination As String, Optional overWriteFiles As Boolean = True)
            ' Unlike the Scripting runtime's CopyFile, this stub takes no wildcards in source, and
            ' a destination ending in a path separator is not taken as a folder.
            IO.File.Copy(source, destination, overWriteFiles)
        End Sub

        Public Function GetSpecialFolder(folder As SpecialFolderConst) As Folder
            Select Case folder
                Case SpecialFolderConst.WindowsFolder
                    Return New Folder(Environment.GetFolderPath(Environment.SpecialFolder.Windows))
                Case SpecialFolderConst.SystemFolder
                    Return New Folder(Environment.SystemDirectory)
                Case Else
                    Return New Folder(IO.Path.GetTempPath())
            End Select
        End Function
    End Class
End Namespace
