' Provides a reusable right-click menu that copies rows of a ListView to the clipboard as
' tab-separated text. Show remembers the clicked ListView and opens the menu at the mouse
' position. Each menu item builds text from that remembered ListView, copies it, and then raises
' its matching event. The text builders are public, so callers can also use them without the menu.
Option Compare Text

Imports System.ComponentModel
Imports System.Text

Public Class ContextMenuListView
    Inherits Component
    Friend WithEvents ContMenu As ContextMenuStrip
    Friend WithEvents ContMenu_ListView_CopySelectedItems As ToolStripMenuItem
    Friend WithEvents ContMenu_ListView_CopyAll As ToolStripMenuItem

#Region "IContainer Support"

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As IContainer)
        ' The parameterless constructor builds the menu first; adding this component to the
        ' container lets the owning form dispose of it.
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' ContMenu is created inside components, so disposing components also disposes the
            ' menu.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

#Region "Component Designer generated code"

    ' required by the Component Designer 
    Private components As System.ComponentModel.IContainer

    ' NOTE: the Component designer needs the following method 
    ' it can be modified using the Component designer 
    ' do not modify it using the code editor 
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(ContextMenuListView))
        Me.ContMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContMenu_ListView_CopySelectedItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContMenu_ListView_CopyAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContMenu.SuspendLayout()
        ' 
        ' ContMenu
        ' 
        Me.ContMenu.ImageScalingSize = New Drawing.Size(20, 20)
        Me.ContMenu.Items.AddRange(New ToolStripItem() {Me.ContMenu_ListView_CopySelectedItems, Me.ContMenu_ListView_CopyAll})
        Me.ContMenu.Name = "ContMenu"
        Me.ContMenu.Size = New Drawing.Size(219, 56)
        ' 
        ' ContMenu_ListView_CopySelectedItems
        ' 
        Me.ContMenu_ListView_CopySelectedItems.Image = CType(resources.GetObject("ContMenu_ListView_CopySelectedItems.Image"), Drawing.Image)
        Me.ContMenu_ListView_CopySelectedItems.ImageTransparentColor = Drawing.Color.Magenta
        Me.ContMenu_ListView_CopySelectedItems.Name = "ContMenu_ListView_CopySelectedItems"
        Me.ContMenu_ListView_CopySelectedItems.Size = New Drawing.Size(218, 26)
        Me.ContMenu_ListView_CopySelectedItems.Text = "Copy selected items"
        ' 
        ' ContMenu_ListView_CopyAll
        ' 
        Me.ContMenu_ListView_CopyAll.Image = CType(resources.GetObject("ContMenu_ListView_CopyAll.Image"), Drawing.Image)
        Me.ContMenu_ListView_CopyAll.ImageTransparentColor = Drawing.Color.Magenta
        Me.ContMenu_ListView_CopyAll.Name = "ContMenu_ListView_CopyAll"
        Me.ContMenu_ListView_CopyAll.Size = New Drawing.Size(218, 26)
        Me.ContMenu_ListView_CopyAll.Text = "Copy all"
        Me.ContMenu.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Starting with an empty ListView lets the text builders run before Show is ever called; they
    ''' then return "".
    ''' </summary>
    Public CurrentListView As New ListView

    Public Event CopySelectedItems_Clicked(ByVal sender As ListView)
    Public Event CopyAll_Clicked(ByVal sender As ListView)

    Public Sub Show(ByVal SourceListView As ListView, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            ' The list is remembered even when it is empty and no menu appears.
            CurrentListView = SourceListView
            If CurrentListView.Items.Count = 0 Then Exit Sub
            ' No menu opens for a list with no rows, so the copy handlers only see a non-empty
            ' list.
            ContMenu.Show(Bas_MouseKeyboard.GetMousePosition())
        End If
    End Sub

    Private Sub ContMenu_ListView_CopyAll_Click(sender As Object, e As EventArgs) Handles ContMenu_ListView_CopyAll.Click
        Dim Str_Result As String = Get_AllListViewText()
        If Str_Result = "" Then
            MsgBox("No content to be copied!", vbOKOnly, "Copy")
            Exit Sub
        Else
            ' The clipboard is only set for non-empty text, and the event fires only after the
            ' text is copied.
            Clipboard.SetText(Str_Result)
            RaiseEvent CopyAll_Clicked(CurrentListView)
        End If
    End Sub

    Private Sub ContMenu_ListView_CopySelectedItems_Click(sender As Object, e As EventArgs) Handles ContMenu_ListView_CopySelectedItems.Click
        Dim Str_Result As String = Get_SelectedListViewText()

        If Str_Result = "" Then
            MsgBox("No content to be copied!", vbOKOnly, "Copy")
            Exit Sub
        Else
            Clipboard.SetText(Str_Result)
            RaiseEvent CopySelectedItems_Clicked(CurrentListView)
        End If
    End Sub

    Public Function Get_SelectedListViewText() As String
        Dim sb As StringBuilder = New StringBuilder()

        For i As Integer = 0 To CurrentListView.SelectedItems.Count - 1
            ' Only the first three subitems of each row are read, and each row must have at least
            ' that many. For example, the cells "a", "b" and "c" become "a" Tab "b" Tab "c"
            ' followed by a newline.
            For iSub As Integer = 0 To 2
                sb.Append(CurrentListView.SelectedItems(i).SubItems(iSub).Text)
                If iSub = 2 Then
                    sb.Append(vbNewLine)
                Else
                    sb.Append(vbTab)
                End If
            Next
        Next

        If sb.Length = 0 Then
            Return ""
        Else
            Return sb.ToString
        End If
    End Function
    Public Function Get_AllListViewText() As String
        Dim sb As StringBuilder = New StringBuilder()

        ' This uses the same row format as Get_SelectedListViewText, but it covers every row
        ' whether or not it is selected.
        For i As Integer = 0 To CurrentListView.Items.Count - 1
            For iSub As Integer = 0 To 2
                sb.Append(CurrentListView.Items(i).SubItems(iSub).Text)
                If iSub = 2 Then
                    sb.Append(vbNewLine)
                Else
                    sb.Append(vbTab)
                End If
            Next
        Next

        If sb.Length = 0 Then
            Return ""
        Else
            Return sb.ToString
        End If
    End Function

    Private Sub ContMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContMenu.Opening
    End Sub

End Class
