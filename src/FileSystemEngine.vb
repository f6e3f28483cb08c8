' Wraps System.IO and Visual Basic runtime calls into path-string helpers for existence checks,
' attribute tests, folder listing and file-name splitting. Most helpers return an empty string or
' False on empty input rather than calling into the library.
Option Compare Text
Option Explicit On 
Imports System.IO
Public Class FileSystemEngine
    ''' <summary>
    ''' Set only by StopProcessing; nothing in this class sets it back to False.
    ''' </summary>
    Public IsStopProcessing As Boolean = False
    Public Event ProcessingMessage(MsgStr As String)
    Public Event ProcessingStopped()


    Public Sub StopProcessing()
        IsStopProcessing = True
    End Sub
    ''' <summary>
    ''' Masks the Directory bit, so a folder that is also Hidden or ReadOnly still tests True;
    ''' File.GetAttributes throws if the path does not exist.
    ''' </summary>
    Public Function IsFolder(TestPath As String)
        Dim FileAttr As FileAttributes
        FileAttr = File.GetAttributes(TestPath)
        Return (FileAttr And FileAttributes.Directory) = FileAttributes.Directory
    End Function
    ''' <summary>
    ''' An empty path and a missing file both give "", so callers cannot tell them apart.
    ''' </summary>
    Public Function LastModifiedDateStr(ByVal FileFullPath As String) As String
        If FileFullPath = "" Then Return ""
        If FileExists(FileFullPath) Then
            Return (FileDateTime(FileFullPath).ToString())
        Else
            Return ""
        End If
    End Function
    Public Function Get_AllFullFileNamesInFolder(FullPathFolderName As String) As String()
        Dim AllFilesArr() As String
        AllFilesArr = System.IO.Directory.GetFiles(FullPathFolderName)
        Return AllFilesArr
    End Function
    Public Function Get_OnlyFileName_From_FullFileName(ByVal FullFileName As String) As String
        If FullFileName = "" Then Return ""
        Dim oFileInfo As System.IO.FileInfo
        ' FileInfo splits the path without touching the disk, so "C:\a\b.txt" gives "b.txt".
        oFileInfo = New System.IO.FileInfo(FullFileName)
        Return oFileInfo.Name
    End Function
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        If FileFullPath = "" Then Return False
        Dim fi As New System.IO.FileInfo(FileFullPath)
        Return fi.Exists
    End Function
    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        If FolderPath = "" Then Return False
        Dim fi As New System.IO.DirectoryInfo(FolderPath)
        Return fi.Exists
    End Function
    Public Function Get_FileExtension_From_FullFileName(ByVal FullFileName As String) As String
        ' The extension keeps its dot and only the last one counts, so "C:\a\b.tar.gz" gives
        ' ".gz".
        Return Path.GetExtension(Get_OnlyFileName_From_FullFileName(FullFileName))
    End Function
    Public Function Get_FilenameWithoutExtension_From_ShortFileName(ByVal ShortFileName As String) As String
        If ShortFileName = "" Then Return ""
        Return Path.GetFileNameWithoutExtension(ShortFileName)
    End Function
End Class
