''' <summary>
''' A 400 × 300 picture: it lies at 40..440 × 40..340 on the canvas, and the frame where the circles
''' stand runs at y 15 (top), x 465 (right), y 365 (bottom) and x 15 (left).
''' </summary>
Public Class CalloutTests
    <Fact>
    Public Sub ACalloutIsAddedAndNumberedClockwise()
        Using form = OpenPicture()
            AddCallout(form, 100, 250, 50, 250, "左")
            AddCallout(form, 300, 300, 300, 360, "下")
            AddCallout(form, 300, 200, 400, 200, "右")
            AddCallout(form, 100, 100, 100, 50, "上")

            ' By FramePosition (frame 450 × 350, offset 15): top (100, 15) gives 85; right (465,
            ' 200) gives 450 + 185 = 635; bottom (300, 365) gives 900 + 350 − 285 = 965; left (15,
            ' 250) gives 1600 − 235 = 1365. Hence the order 上, 右, 下, 左.
            Dim items = Callouts(form).OrderBy(Function(item) item.number).ToList()
            Assert.Equal({"上", "右", "下", "左"}, items.Select(Function(item) item.caption))
            Assert.Equal({1, 2, 3, 4}, items.Select(Function(item) item.number))
            Assert.Equal({New Point(100, 15), New Point(465, 200), New Point(300, 365), New Point(15, 250)}, items.Select(Function(item) New Point(item.polyX2, item.polyY2)))
        End Using
    End Sub

    <Fact>
    Public Sub ADragOfMoreThan20PixelsMakesARange()
        Using form = OpenPicture()
            ' The drag from (100, 200) to (200, 210) moves 100 across and 10 down, so it makes a
            ' horizontal range kept at y 200. Its circle is expected on the bottom frame at x 150,
            ' halfway along the range.
            AddCallout(form, 100, 200, 100, 380, "横", dragX:=200, dragY:=210)
            ' The drag from (300, 100) to (305, 250) moves 150 down and 5 across, so it makes a
            ' vertical range at x 300. Its circle is expected on the right frame at y 175, halfway
            ' along the range.
            AddCallout(form, 300, 100, 420, 120, "縦", dragX:=305, dragY:=250)

            Dim horizontal = Callouts(form).Single(Function(item) item.caption = "横")
            Assert.Equal(Form1.RangeTypeEnum.Horizontal, horizontal.rangeType)
            Assert.Equal({100, 200, 200, 200}, {horizontal.rangeX1, horizontal.rangeY1, horizontal.rangeX2, horizontal.rangeY2})
            Assert.Equal(New Point(150, 365), New Point(horizontal.polyX2, horizontal.polyY2))

            Dim vertical = Callouts(form).Single(Function(item) item.caption = "縦")
            Assert.Equal(Form1.RangeTypeEnum.Vertical, vertical.rangeType)
            Assert.Equal({300, 100, 300, 250}, {vertical.rangeX1, vertical.rangeY1, vertical.rangeX2, vertical.rangeY2})
            Assert.Equal(New Point(465, 175), New Point(vertical.polyX2, vertical.polyY2))
        End Using
    End Sub

    <Fact>
    Public Sub RefusedCalloutsAddNothing()
        Using form = OpenPicture()
            ' x 20 lies left of the picture's 40..440, so the press is refused with a status
            ' message.
            Mouse(form, "Down", 20, 100)
            Assert.Equal("無効な操作：画像の内側を始点にしなければなりません。", Status(form))

            AddCallout(form, 100, 100, 100, 50, "")
            Assert.Empty(Callouts(form))

            ' Still waiting for the end point after the empty caption.
            AnswerNextDialog(Sub(dialog)
                                 dialog.Controls.OfType(Of TextBox)().First().Text = "一"
                                 dialog.AcceptButton.PerformClick()
                             End Sub)
            Mouse(form, "Down", 100, 50)
            Assert.Single(Callouts(form))

            ' This is a press and release with no drag, then a move to y 40. That is the picture's
            ' top edge rather than outside it, so the end point is flagged and a click there adds
            ' nothing.
            Mouse(form, "Down", 110, 100)
            Mouse(form, "Up", 110, 100)
            Mouse(form, "Move", 115, 40, MouseButtons.None)
            Assert.Equal("注意：この終点位置は無効となります。終点位置を変更してください。", Status(form))
            Mouse(form, "Down", 115, 40)
            Assert.Single(Callouts(form))
            Mouse(form, "Down", 115, 40, MouseButtons.Right)

            ' Eight more callouts at x 140..420, all ending above the picture, bring the count to
            ' nine. A tenth press is refused, and the numbers 1..9 stay unique.
            For index = 2 To 9
                AddCallout(form, 60 + index * 40, 100, 60 + index * 40, 50, "説明" & index)
            Next
            Assert.Equal(9, Callouts(form).Count)
            Mouse(form, "Down", 200, 200)
            Assert.Equal("無効な操作：これ以上追加できません。", Status(form))
            Assert.Equal(Enumerable.Range(1, 9), Callouts(form).Select(Function(item) item.number).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub ACalloutIsEditedAndDeletedFromItsMenu()
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            AddCallout(form, 300, 200, 400, 200, "二")

            ' The press at (102, 18) is next to callout 1's circle at (100, 15). It opens that
            ' callout's menu, titled with its circled number and caption.
            Mouse(form, "Down", 102, 18)
            Assert.Equal("①  一", form.ToolStripMenuItemObjectEditTitle.Text)
            ' Setting the menu's text box is expected to change the caption at once, with no
            ' confirm step.
            form.ToolStripMenuItemObjectEditCaption.TextBox.Text = "最初"
            Assert.Equal("最初", Callouts(form).Single(Function(item) item.number = 1).caption)

            form.ToolStripMenuItemObjectEditDelete.PerformClick()
            form.ContextMenuObjectEdit.Close()
            Dim rest = Callouts(form).Single()
            Assert.Equal("二", rest.caption)
            Assert.Equal(1, rest.number)
        End Using
    End Sub

    <Fact>
    Public Sub TheCaptionColumnsAreDraggedWithinTheirLimits()
        Using form = OpenPicture()
            ' Canvas width 480: column 0 starts at 96 and stays within 48..288, column 1 starts
            ' at 288 and stays within 192..432. The strip to grab lies 15 to 5 px left of each.
            Assert.Equal({96, 288}, RenderInfoItem.BasicInfo.CaptionColumnLeft)

            ' Column 0's strip is 81..91, so x 85 grabs it; the move of −75 would give 21, which
            ' is held at 48.
            Mouse(form, "Down", 85, 400)
            Mouse(form, "Move", 10, 400)
            Mouse(form, "Up", 10, 400)
            Assert.Equal(48, RenderInfoItem.BasicInfo.CaptionColumnLeft(0))

            ' Column 1's strip is 273..283; moving 182 right would give 470, which is held at 432.
            Mouse(form, "Down", 280, 500)
            Mouse(form, "Move", 462, 500)
            Mouse(form, "Up", 462, 500)
            Assert.Equal(432, RenderInfoItem.BasicInfo.CaptionColumnLeft(1))

            ' The strip follows its column.
            Mouse(form, "Down", 40, 400)
            ' Column 0, now at 48, has its strip at 33..43, so the press at 40 grabs it, and
            ' moving 110 right gives 158.
            Mouse(form, "Move", 150, 400)
            Mouse(form, "Up", 150, 400)
            Assert.Equal({158, 432}, RenderInfoItem.BasicInfo.CaptionColumnLeft)
        End Using
    End Sub

    <Fact>
    Public Sub EditsAreUndoneAndRedone()
        Using form = OpenPicture()
            ' Five undoable edits follow: two adds, a caption change, a delete and a column drag
            ' from 96 to 136.
            AddCallout(form, 100, 100, 100, 50, "一")
            AddCallout(form, 300, 200, 400, 200, "二")
            Mouse(form, "Down", 102, 18)
            form.ToolStripMenuItemObjectEditCaption.TextBox.Text = "最初"
            form.ToolStripMenuItemObjectEditDelete.PerformClick()
            form.ContextMenuObjectEdit.Close()
            Mouse(form, "Down", 85, 400)
            Mouse(form, "Move", 125, 400)
            Mouse(form, "Up", 125, 400)
            Assert.Equal(136, RenderInfoItem.BasicInfo.CaptionColumnLeft(0))

            Dim captions = Function() String.Join(",", Callouts(form).OrderBy(Function(item) item.number).Select(Function(item) item.caption))
            ' The button and Ctrl+Z undo alike, newest first: the drag, the delete, the caption,
            ' then both adds.
            form.ButtonUndo.PerformClick()
            Assert.Equal(96, RenderInfoItem.BasicInfo.CaptionColumnLeft(0))
            Key(form, Keys.Control Or Keys.Z)
            Assert.Equal("最初,二", captions())
            Key(form, Keys.Control Or Keys.Z)
            Assert.Equal("一,二", captions())
            Key(form, Keys.Control Or Keys.Z)
            Key(form, Keys.Control Or Keys.Z)
            Assert.Empty(Callouts(form))
            Assert.False(form.ButtonUndo.Enabled)
            ' With nothing left to undo, Ctrl+Z is refused with a status message.
            Key(form, Keys.Control Or Keys.Z)
            Assert.Equal("無効な操作：元に戻せません。これ以上 元に戻すためのデータがありません。", Status(form))

            ' Redo replays the same five steps, oldest first: three steps bring back 最初,二, and two
            ' more restore the delete and the drag.
            form.ButtonRedo.PerformClick()
            Key(form, Keys.Control Or Keys.Y)
            Key(form, Keys.Control Or Keys.Y)
            Assert.Equal("最初,二", captions())
            Key(form, Keys.Control Or Keys.Y)
            Key(form, Keys.Control Or Keys.Y)
            Assert.Equal("二", captions())
            Assert.Equal(136, RenderInfoItem.BasicInfo.CaptionColumnLeft(0))
            Assert.False(form.ButtonRedo.Enabled)

            ' A new edit after an undo ends what could be redone.
            Key(form, Keys.Control Or Keys.Z)
            Assert.True(form.ButtonRedo.Enabled)
            AddCallout(form, 100, 100, 100, 50, "三")
            Assert.False(form.ButtonRedo.Enabled)
        End Using
    End Sub
End Class
