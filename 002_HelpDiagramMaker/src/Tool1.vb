''' <summary>
''' Makes every caption larger or smaller. Render draws a caption at 13 + 2 × captionSizeR pt.
''' </summary>
Public Class Tool1
    ' Below this the font size would be 0 or less.
    Private Const CaptionSizeRMin = -6

    Public refRenderInfo As List(Of RenderInfoItem)
    Public undoPushFunc As Action
    Public undoPopFunc As Action
    Public renderFunc As Action

    Private Sub ButtonLarger_Click(sender As Object, e As EventArgs) Handles ButtonLarger.Click
        ChangeCaptionSize(1)
    End Sub

    Private Sub ButtonSmaller_Click(sender As Object, e As EventArgs) Handles ButtonSmaller.Click
        ChangeCaptionSize(-1)
    End Sub

    Private Sub ChangeCaptionSize(stepValue As Integer)
        If refRenderInfo.Exists(Function(oneInfo) oneInfo.captionSizeR + stepValue < CaptionSizeRMin) Then Exit Sub

        undoPushFunc()
        For Each oneInfo In refRenderInfo
            oneInfo.captionSizeR += stepValue
        Next
        renderFunc()
        ButtonUndo.Enabled = True
    End Sub

    Private Sub ButtonUndo_Click(sender As Object, e As EventArgs) Handles ButtonUndo.Click
        ' Undo hands the editor a restored list in place of the one held here, so the dialog
        ' closes rather than go on changing a list that is no longer shown.
        undoPopFunc()
        Close()
    End Sub
End Class
