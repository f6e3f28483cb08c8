''' <summary>
''' Reads the program's text files, whole or as rows of fields, and saves a text as it is or inside
''' a .zip or .7z archive.
''' </summary>
Public Class ArchiveUtility
    Public ReadOnly FileOpenDialogFilter As String = "Log files (*.txt;*.csv;*.log)|*.txt;*.csv;*.log|All files (*.*)|*.*"
    ''' <summary>The extensions that Frm_Tools.Save_GridAsFile handles; .xlsx is written in Monthly mode.</summary>
    Public ReadOnly FileSaveDialogFilter As String = "Text, tab separated (*.txt)|*.txt|CSV, comma separated (*.csv)|*.csv|Zip archive (*.zip)|*.zip|7z archive (*.7z)|*.7z|Excel workbook (*.xlsx)|*.xlsx"

    ''' <summary>While True, ReadAllText_From_File also reads a file that another program holds open for writing.</summary>
    Private IsReadWhileWritten As Boolean = False

    ''' <summary>Returns the whole text of the file, or Nothing when it cannot be read.</summary>
    Public Function ReadAllText_From_File(ByVal FileName As String, ByVal IsShowProgressWindow As Boolean) As String
        Try
            Using Reader As New IO.StreamReader(New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, If(IsReadWhileWritten, IO.FileShare.ReadWrite, IO.FileShare.Read)))
                Return Reader.ReadToEnd
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the log's rows split into trimmed fields, or Nothing when it cannot be read. With
    ''' IsReadWhileWritten, a log that a data logger still holds open for writing is read as well.
    ''' </summary>
    Public Function Get_LogFile_String2DAarry_From_File_Parallel(ByVal FileName As String, ByVal IsShowProgressWindow As Boolean, ByVal IsReadWhileWritten As Boolean) As String()()
        Me.IsReadWhileWritten = IsReadWhileWritten
        Try
            Return MyText.Get_String2DAarry_From_File_Parallel(FileName, IsShowProgressWindow)
        Finally
            Me.IsReadWhileWritten = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the text to the file; a .zip or .7z file gets an archive holding the text as one
    ''' entry named after the file. Returns "" on success, else the error text.
    ''' </summary>
    Public Function SaveStringToFile(ByVal Text As String, ByVal FileName As String, ByVal IsShowProgressWindow As Boolean) As String
        Dim EntryName As String = IO.Path.GetFileNameWithoutExtension(FileName) & ".txt"
        Try
            Select Case IO.Path.GetExtension(FileName).ToLower
                Case ".zip"
                    Using Archive As New ZipArchive(New IO.FileStream(FileName, IO.FileMode.Create), ZipArchiveMode.Create)
                        Using Writer As New IO.StreamWriter(Archive.CreateEntry(EntryName).Open)
                            Writer.Write(Text)
                        End Using
                    End Using
                Case ".7z"
                    ' No .NET library here writes 7z: the text goes to a temporary file that the 7zz
                    ' archiver packs into a new archive.
                    Dim TempFolder As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)
                    IO.Directory.CreateDirectory(TempFolder)
                    Try
                        IO.File.WriteAllText(IO.Path.Combine(TempFolder, EntryName), Text)
                        IO.File.Delete(FileName)
                        Dim Info As New ProcessStartInfo("7zz", "a -t7z -bso0 -bsp0 """ & IO.Path.GetFullPath(FileName) & """ """ & EntryName & """") With {.WorkingDirectory = TempFolder, .UseShellExecute = False, .RedirectStandardError = True}
                        Using Packer As Process = Process.Start(Info)
                            Dim ErrorText As String = Packer.StandardError.ReadToEnd
                            Packer.WaitForExit()
                            If Packer.ExitCode <> 0 Then Return "7zz failed: " & ErrorText
                        End Using
                    Finally
                        IO.Directory.Delete(TempFolder, True)
                    End Try
                Case Else
                    IO.File.WriteAllText(FileName, Text)
            End Select
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
