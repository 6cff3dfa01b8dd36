Imports System.Runtime.Serialization
''' <summary>
''' One work file in the recent-work history.
''' </summary>
<DataContract()>
Public Class HistoryItem
    <DataMember()>
    Public Property WorkFilePath As String
    <DataMember()>
    Public Property DateTicksModified As Long

    Public Sub New(workFilePath As String, modified As DateTime)
        Me.WorkFilePath = workFilePath
        Me.DateTicksModified = modified.Ticks
    End Sub
End Class
