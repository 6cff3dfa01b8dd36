''' <summary>
''' Drives the caption-size and menu-colour dialogs through the main window's buttons. Each dialog
''' is answered from AnswerNextDialog, because it is modal and the click does not return until it
''' closes. The tests check that resizing reaches every caption, stops at the smallest size and is
''' undone one press at a time. They also check that the chosen colour spreads to panels, buttons,
''' labels and separator lines.
''' </summary>
Public Class ToolTests
    <Fact>
    Public Sub TheCaptionSizeChangesEveryCaptionAndIsUndone()
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            AddCallout(form, 300, 200, 400, 200, "二")
            Dim sizes As Integer() = Nothing
            ' Two presses take both captions from 0 to 2. The tool's undo reverses only the last
            ' press, leaving 1, then closes the dialog, and a redo becomes possible.
            AnswerNextDialog(Sub(dialog)
                                 Dim tool = DirectCast(dialog, Tool1)
                                 tool.ButtonLarger.PerformClick()
                                 tool.ButtonLarger.PerformClick()
                                 sizes = Callouts(form).Select(Function(item) item.captionSizeR).ToArray()
                                 tool.ButtonUndo.PerformClick()
                             End Sub)
            form.ButtonAllCaptionSizeChange.PerformClick()

            Assert.Equal({2, 2}, sizes)
            Assert.Equal({1, 1}, Callouts(form).Select(Function(item) item.captionSizeR))
            Assert.True(form.ButtonRedo.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CaptionsDoNotShrinkPastTheSmallestFont()
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            AnswerNextDialog(Sub(dialog)
                                 Dim tool = DirectCast(dialog, Tool1)
                                 ' From 0, six presses reach −6, a 1 pt font; the last two are
                                 ' refused before undoPushFunc. The stack therefore holds six
                                 ' entries from presses plus one from before the dialog opened.
                                 For press = 1 To 8
                                     tool.ButtonSmaller.PerformClick()
                                 Next
                                 tool.ButtonClose.PerformClick()
                             End Sub)
            form.ButtonAllCaptionSizeChange.PerformClick()

            Assert.Equal(-6, Callouts(form).Single().captionSizeR)
            Assert.Equal(7, DirectCast(Field(form, "UndoJsonStack"), Stack(Of String)).Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheChosenMenuColourRecoloursTheMenu()
        Using form = StartForm()
            AnswerNextDialog(Sub(dialog)
                                 Dim tool = DirectCast(dialog, Tool2)
                                 tool.TrackBarRed.Value = 40
                                 tool.TrackBarGreen.Value = 80
                                 tool.TrackBarBlue.Value = 120
                                 tool.ButtonOk.PerformClick()
                             End Sub)
            form.ButtonMenuColorChange.PerformClick()

            ' The button is expected at each channel × 1.25 with alpha 100, and the border at ×
            ' 1.35 with alpha 160. So 40, 80, 120 become 50, 100, 150 and 54, 108, 162.
            Dim chosen = Color.FromArgb(40, 80, 120)
            Assert.Equal(chosen, form.Panel1.BackColor)
            Assert.Equal(chosen, form.Panel4.BackColor)
            Assert.Equal(Color.FromArgb(100, 50, 100, 150), form.ButtonLoadContent.BackColor)
            Assert.Equal(Color.FromArgb(160, 54, 108, 162), form.ButtonRedo.FlatAppearance.BorderColor)
            ' Labels darkened to 47 % are lightened by 127 when they come out this dark.
            Assert.Equal(Color.FromArgb(146, 165, 183), form.LabelGroup3.ForeColor)

            ' The separator lines of the 編集 group are drawn in their new colours.
            Using panel As New Bitmap(form.Panel3.Width, form.Panel3.Height)
                form.ShapeContainer1.DrawToBitmap(panel, New Rectangle(Point.Empty, panel.Size))
                ' The pixel at the line's mid-height confirms the line is painted in its
                ' BorderColor, which is about 58 % of each chosen channel.
                Dim y = (form.LineBar1.Y1 + form.LineBar1.Y2) \ 2
                Assert.Equal(form.LineBar1.BorderColor.ToArgb(), panel.GetPixel(form.LineBar1.X1, y).ToArgb())
                Assert.Equal(Color.FromArgb(23, 46, 70).ToArgb(), form.LineBar1.BorderColor.ToArgb())
            End Using
        End Using
    End Sub
End Class
