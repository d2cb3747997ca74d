Imports System.IO

''' <summary>
''' Folder and file helpers. None of them prompts or shows a message.
''' </summary>
Public Class clsFileSystem

    Public Enum FILEDELETEMODE
        NoMessage
    End Enum

    Public Enum FILEENCODETYPE
        UTF8
    End Enum

    Public Function CheckFolder(ByVal FolderPath As String) As Boolean
        Return Directory.Exists(FolderPath)
    End Function

    Public Function CreateFolder(ByVal FolderPath As String) As Boolean
        Try
            Directory.CreateDirectory(FolderPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CheckFile(ByVal FilePath As String) As Boolean
        Return File.Exists(FilePath)
    End Function

    Public Function DeleteFile(ByVal FilePath As String, ByVal Mode As FILEDELETEMODE) As Boolean
        Try
            File.Delete(FilePath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole text, or "" when the file is absent or unreadable.
    ''' </summary>
    Public Function TextFileReadAll(ByVal FilePath As String, ByVal EncodeType As FILEENCODETYPE) As String
        Try
            Return File.ReadAllText(FilePath, System.Text.Encoding.UTF8)
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
