''' <summary>
''' Chooses the menu colour, starting from startColor, and hands it to colorChangeFunc.
''' </summary>
Public Class Tool2
    Public startColor As Color
    Public colorChangeFunc As Action(Of Color)

    ''' <summary>
    ''' FromArgb with three channels gives an opaque colour, so the preview, and therefore the
    ''' colour handed on, drops startColor's alpha.
    ''' </summary>
    Private Sub Tool2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TrackBarRed.Value = startColor.R
        TrackBarGreen.Value = startColor.G
        TrackBarBlue.Value = startColor.B
        PanelPreview.BackColor = Color.FromArgb(startColor.R, startColor.G, startColor.B)
    End Sub

    ''' <summary>
    ''' One handler serves all three bars, so the preview always shows the current red, green and
    ''' blue values.
    ''' </summary>
    Private Sub TrackBar_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarRed.ValueChanged, TrackBarGreen.ValueChanged, TrackBarBlue.ValueChanged
        PanelPreview.BackColor = Color.FromArgb(TrackBarRed.Value, TrackBarGreen.Value, TrackBarBlue.Value)
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        colorChangeFunc(PanelPreview.BackColor)
    End Sub
End Class
