Imports System.Runtime.Serialization
''' <summary>
''' One callout: its number, caption, range line and leader. Items order clockwise by where their
''' numbered circle stands on the frame around the picture.
''' </summary>
<DataContract()>
Public Class RenderInfoItem
    Implements IComparable(Of RenderInfoItem)

    ''' <summary>
    ''' The picture settings, one set for the whole program.
    ''' </summary>
    Public NotInheritable Class BasicInfo
        Public Shared ImageSourcePath As String = ""
        Public Shared ImageWidth As Integer
        Public Shared ImageHeight As Integer
        Public Shared ImageMargin As Integer
        Public Shared CaptionColumnLeft As Integer() = {0, 0}
    End Class

    <DataMember()>
    Public number As Integer
    <DataMember()>
    Public caption As String
    <DataMember()>
    Public captionSizeR As Integer
    <DataMember()>
    Public rangeType As Form1.RangeTypeEnum
    <DataMember()>
    Public rangeX1, rangeY1, rangeX2, rangeY2 As Integer
    <DataMember()>
    Public polyX1, polyY1, polyX2, polyY2 As Integer

    ''' <summary>
    ''' The signed distance in pixels from other's numbered circle to this one, along the frame.
    ''' </summary>
    Public Function CompareTo(other As RenderInfoItem) As Integer Implements IComparable(Of RenderInfoItem).CompareTo
        Return FramePosition() - other.FramePosition()
    End Function

    ''' <summary>
    ''' How far the circle lies along the frame where 自動折れ線 puts it (y 15 at the top, x
    ''' ImageWidth + 65 at the right, y ImageHeight + 65 at the bottom, x 15 at the left), clockwise
    ''' from the frame's top-left corner.
    ''' </summary>
    Private Function FramePosition() As Integer
        Dim frameWidth = BasicInfo.ImageWidth + 50
        Dim frameHeight = BasicInfo.ImageHeight + 50
        Dim x = polyX2 - 15
        Dim y = polyY2 - 15

        If y <= 0 Then Return x
        If x >= frameWidth Then Return frameWidth + y
        If y >= frameHeight Then Return frameWidth * 2 + frameHeight - x
        Return (frameWidth + frameHeight) * 2 - y
    End Function
End Class
