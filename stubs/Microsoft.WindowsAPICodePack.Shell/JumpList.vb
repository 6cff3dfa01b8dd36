' Stand-in for the jump list of Microsoft.WindowsAPICodePack.Taskbar. No package of it is served
' here and the Windows taskbar is not on this machine, so Refresh only keeps what it was handed,
' where LastRefreshed can read it. Written from what HelpDiagramMaker's Form1 calls.

Public Class JumpList
    Private ReadOnly customCategories As New List(Of JumpListCustomCategory)

    ''' <summary>
    ''' The categories that the last Refresh of any jump list handed to the taskbar.
    ''' </summary>
    Public Shared Property LastRefreshed As New List(Of JumpListCustomCategory)

    Public Shared Function CreateJumpList() As JumpList
        Return New JumpList()
    End Function

    Public Sub AddCustomCategories(ParamArray categories As JumpListCustomCategory())
        customCategories.AddRange(categories)
    End Sub

    Public Sub Refresh()
        LastRefreshed = New List(Of JumpListCustomCategory)(customCategories)
    End Sub
End Class

Public Class JumpListCustomCategory
    Public ReadOnly Property Name As String
    Public ReadOnly Property JumpListItems As New List(Of JumpListLink)

    Public Sub New(categoryName As String)
        Name = categoryName
    End Sub

    Public Sub AddJumpListItems(ParamArray items As JumpListLink())
        JumpListItems.AddRange(items)
    End Sub
End Class

Public Class JumpListLink
    Public ReadOnly Property Path As String
    Public ReadOnly Property Title As String
    Public Property Arguments As String

    Public Sub New(pathValue As String, titleValue As String)
        Path = pathValue
        Title = titleValue
    End Sub
End Class
