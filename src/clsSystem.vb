Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Information about this program and the system: version information, folders, the encoding in
''' which the keys are stored, and opening a file or URL with the system's handler.
''' </summary>
Public Class clsSystem

    Public Enum GMFI
        gmfiFileDescription
        gmfiPath
        gmfiVerMajor
        gmfiVerMinor
        gmfiVerBuild
        gmfiLegalCopyright
    End Enum

    Public Enum GSF
        MyDocuments
    End Enum

    Public Enum CPCM
        ENCODE
        DECODE
    End Enum

    Public Enum SHEX
        shexWSNormal
    End Enum

    ''' <summary>
    ''' 実行ファイルのバージョン情報とフォルダを返す
    ''' </summary>
    Public Function GetMyFileInfo(ByVal Mode As GMFI) As String
        Dim strPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(strPath)

        Select Case Mode
            Case GMFI.gmfiFileDescription
                Return info.FileDescription
            Case GMFI.gmfiPath
                Return Path.GetDirectoryName(strPath)
            Case GMFI.gmfiVerMajor
                Return info.FileMajorPart.ToString
            Case GMFI.gmfiVerMinor
                Return info.FileMinorPart.ToString
            Case GMFI.gmfiVerBuild
                Return info.FileBuildPart.ToString
            Case GMFI.gmfiLegalCopyright
                Return info.LegalCopyright
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' CutSeparator True returns the folder without its trailing separator.
    ''' </summary>
    Public Function GetTempPath(ByVal CutSeparator As Boolean) As String
        Return CutPath(Path.GetTempPath(), CutSeparator)
    End Function

    Public Function GetSpecialFolder(ByVal Folder As GSF, ByVal CutSeparator As Boolean) As String
        Return CutPath(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), CutSeparator)
    End Function

    Private Function CutPath(ByVal FolderPath As String, ByVal CutSeparator As Boolean) As String
        If CutSeparator Then Return FolderPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Return FolderPath
    End Function

    ''' <summary>
    ''' The keys are stored protected for the current user, as Base64 text. DECODE gives back what
    ''' ENCODE took, and "" for text it cannot decode.
    ''' </summary>
    Public Function ConvPassword2(ByVal Text As String, ByVal Mode As CPCM) As String
        Try
            If Mode = CPCM.ENCODE Then
                Return Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Text), Nothing, DataProtectionScope.CurrentUser))
            End If
            Return System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(Text), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens FileName with the system's handler: the shell on Windows, xdg-open (with FileName and
    ''' Parameters as its arguments) on Unix. Returns 0, or -1 when it cannot be opened.
    ''' </summary>
    Public Function ShellEx(ByVal FileName As String, ByVal Parameters As String, ByVal ShowMode As SHEX, ByVal Wait As Boolean, ByVal TimeOut As Integer) As Integer
        Dim info As New ProcessStartInfo(FileName, Parameters) With {.UseShellExecute = True}
        If Environment.OSVersion.Platform = PlatformID.Unix Then info = New ProcessStartInfo("xdg-open", Trim("""" & FileName & """ " & Parameters)) With {.UseShellExecute = False}
        Try
            Using proc As Process = Process.Start(info)
                If Wait And proc IsNot Nothing Then
                    If TimeOut > 0 Then proc.WaitForExit(TimeOut) Else proc.WaitForExit()
                End If
            End Using
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
