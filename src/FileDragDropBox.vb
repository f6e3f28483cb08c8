''' <summary>
''' A list of full file names. Files dropped on it from a file manager are added like those given
''' to Add; several can be selected for DeleteSelected.
''' </summary>
Public Class FileDragDropBox
    Inherits UserControl

    Private WithEvents ListBox_Files As New ListBox With {.Dock = DockStyle.Fill, .SelectionMode = SelectionMode.MultiExtended, .IntegralHeight = False, .HorizontalScrollbar = True, .AllowDrop = True}

    ''' <summary>Raised for each file as it is added, with its running number.</summary>
    Public Event FileAdding(FileCount As Integer)
    ''' <summary>Raised once after an add, with the number of files now in the list.</summary>
    Public Event FilesAdded(FileCount As Integer)

    Public Sub New()
        Controls.Add(ListBox_Files)
    End Sub

    Public Sub Add(FullPathFileNames() As String)
        ListBox_Files.BeginUpdate()
        For i = 0 To FullPathFileNames.Length - 1
            ListBox_Files.Items.Add(FullPathFileNames(i))
            RaiseEvent FileAdding(i + 1)
        Next
        ListBox_Files.EndUpdate()
        RaiseEvent FilesAdded(ListBox_Files.Items.Count)
    End Sub

    Public Sub Clear()
        ListBox_Files.Items.Clear()
    End Sub

    Public Sub DeleteSelected()
        ' From the last selected to the first, so the indexes still to remove stay valid.
        For Each Index In ListBox_Files.SelectedIndices.Cast(Of Integer).OrderByDescending(Function(i) i).ToArray
            ListBox_Files.Items.RemoveAt(Index)
        Next
    End Sub

    Public Function Get_FullPathFileNames() As String()
        Return ListBox_Files.Items.Cast(Of String).ToArray
    End Function

    Private Sub ListBox_Files_DragEnter(sender As Object, e As DragEventArgs) Handles ListBox_Files.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ListBox_Files_DragDrop(sender As Object, e As DragEventArgs) Handles ListBox_Files.DragDrop
        Add(CType(e.Data.GetData(DataFormats.FileDrop), String()))
    End Sub
End Class
