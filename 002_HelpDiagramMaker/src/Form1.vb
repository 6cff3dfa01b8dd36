' Builds help diagrams: the user drops an image, marks a point or a horizontal or vertical range
' on it, places a numbered circle at the canvas edge joined by a bent leader line, and gives it a
' caption listed below the image in two columns. The mouse handlers run a state machine in mode.
' They draw temporary overlays on top of RenderCache, while Render redraws the whole picture from
' RenderInfoCollection and refreshes that cache. Every edit first pushes a JSON snapshot of the
' collection onto UndoJsonStack. Work is saved as a .hdmwork file, and each save or load updates a
' history list that feeds the history menu and the taskbar jump list.
Imports System.IO
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D.LinearGradientMode
Imports System.Drawing.Imaging

Public Class Form1
    ''' <summary>
    ''' Offset of the source image on the canvas in both axes. The canvas is 80 pixels larger than
    ''' the image each way, and clicks count as inside from 30 up to image size plus 50, a 10-pixel
    ''' gray frame around the image.
    ''' </summary>
    Private Const ImageMargin = 40
    ''' <summary>
    ''' Extra height below the image reserved on the edit canvas for the caption list.
    ''' </summary>
    Private Const ImageBottomDescriptionSpace = 190

    ''' <summary>
    ''' Transitions: MouseDown moves 0 to 1 or to 11/12. MouseMove toggles between 1 and 2 by drag
    ''' distance. MouseUp moves 1/2 to 3 or back to 0, and 11/12 to 0. A left click that adds an
    ''' item, or any right click, returns to 0.
    ''' </summary>
    Private mode As Integer = 0                '0:通常  1,2:範囲線のクリックまたはドラッグ中  3:自動折れ線の終点指定中  11,12:キャプション位置の移動中
    Public Enum RangeTypeEnum
        Point = 0
        Horizontal = 1
        Vertical = 2
    End Enum
    ''' <summary>
    ''' Type of the mark in progress. It stays Point until the drag passes 20 pixels, and it is
    ''' copied into the new item when that item is created.
    ''' </summary>
    Private rangeType As RangeTypeEnum
    ''' <summary>
    ''' For Horizontal, rangeY2 always equals rangeY1, and for Vertical, rangeX2 equals rangeX1.
    ''' 自動範囲線 throws when both axes differ.
    ''' </summary>
    Private rangeX1, rangeY1, rangeX2, rangeY2 As Integer   '範囲線
    ''' <summary>
    ''' In modes 11 and 12, polyX1 instead holds the grab offset between the mouse and the dragged
    ''' column's left edge.
    ''' </summary>
    Private polyX1, polyY1, polyX2, polyY2 As Integer       '折れ線の起点、終点
    ''' <summary>
    ''' Two hit rectangles, one per caption column. Set全キャプション位置編集Hit rebuilds them, and it must run
    ''' again after any change to CaptionColumnLeft or the image size. LoadImage builds them before
    ''' it enables PictureBox1.
    ''' </summary>
    Private columnTabHit As Rectangle()

    ''' <summary>
    ''' Each item's number is reassigned by 自動リナンバリング after every add, delete, undo or load.
    ''' MouseDown stops adding at 9 items because a tenth would be numbered "10", which 自動丸付き文字
    ''' rejects as more than one byte.
    ''' </summary>
    Private RenderInfoCollection As New List(Of RenderInfoItem)        '詳細情報コレクション（リストとして扱う）
    ''' <summary>
    ''' Clean copy of the last edit render. Mouse-move previews start each frame by drawing it, and
    ''' during PNG export it briefly holds the export bitmap instead.
    ''' </summary>
    Private RenderCache As Image = Nothing
    Private HistoryCollection As New List(Of HistoryItem)              '履歴

    ''' <summary>
    ''' Each entry is a whole-collection JSON snapshot written by WorkSerializationData. The 100
    ''' passed to the constructor is only the starting capacity.
    ''' </summary>
    Private UndoJsonStack As New Stack(Of String)(100)
    Private RedoJsonStack As New Stack(Of String)(100)

    ''' <summary>
    ''' Empty means no work file has been chosen yet. Saving and loading then fall back to
    ''' 自動作業ファイルパス beside the image.
    ''' </summary>
    Private workSaveJsonPath As String = ""
    ''' <summary>
    ''' CurrentUserApplicationData includes company, product and version folders. Climbing three
    ''' parents reaches the user's roaming application data root, so the history file stays the same
    ''' across versions.
    ''' </summary>
    Private historySaveJsonPath As String = Path.Combine(New DirectoryInfo(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData).Parent.Parent.Parent.FullName, "Talnotra.net", "ヘルプ図の作成", "hdm.json")

    ''' <summary>
    ''' One delegate shared by every history menu item, so LoadWork receives the clicked item as
    ''' sender and reads its Tag.
    ''' </summary>
    Private loadWorkEvent As New EventHandler(AddressOf LoadWork)

    ''' <summary>
    ''' Loads saved history before handling the command line. A jump-list launch arrives as a single
    ''' argument of the form /OpenWork=path, which RefreshJumpList writes.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ImageResource.ApplicationIcon

        LabelVersion.Text = "Version " + My.Application.Info.Version.ToString
        SetMenuColor(Panel3.BackColor)

        ToolStripStatusLabelMain.Text = "画像を指定するか、作業経過を読み込んでください。"
        LoadHistory()

        If My.Application.CommandLineArgs.Count = 1 Then
            Dim filePath = My.Application.CommandLineArgs(0).Trim(" "c)
            ' The pattern needs at least one character after the equals sign. Mid from character
            ' 11 skips the 10 characters of "/OpenWork=", so "/OpenWork=C:\a.hdmwork" yields
            ' "C:\a.hdmwork".
            If (filePath Like "/OpenWork=?*") Then
                workSaveJsonPath = Mid(filePath, 11)
                LoadWork(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dropped path is stored straight into BasicInfo so that DragDrop can load it, and
    ''' DragLeave clears it. Any failure, such as data that is not a file list, leaves the effect at
    ''' None. The lowercase name must match *.[jp][pn]g, for example .png or .jpg.
    ''' </summary>
    Private Sub Label5_DragEnter(sender As Object, e As DragEventArgs) Handles Label5.DragEnter
        e.Effect = DragDropEffects.None
        Try
            Dim files = e.Data.GetData(DataFormats.FileDrop)
            RenderInfoItem.BasicInfo.ImageSourcePath = files(0).ToString()
            If (RenderInfoItem.BasicInfo.ImageSourcePath.ToLower Like "*.[jp][pn]g") Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Label5_DragLeave(sender As Object, e As EventArgs) Handles Label5.DragLeave
        RenderInfoItem.BasicInfo.ImageSourcePath = ""
    End Sub

    Private Sub Label5_DragDrop(sender As Object, e As DragEventArgs) Handles Label5.DragDrop
        If (e.Effect = DragDropEffects.Copy) Then
            LoadImage()
        End If
    End Sub

    ''' <summary>
    ''' Reads only the image size here; the file is reopened by every Render. Caption defaults and
    ''' hit rectangles are set before the first Render. The canvas is the image plus 80 wide and
    ''' plus 80 + 190 tall, so an 800x600 image gets an 880x870 canvas.
    ''' </summary>
    Private Sub LoadImage()
        RenderInfoItem.BasicInfo.ImageMargin = ImageMargin

        Using tempImage As New Bitmap(RenderInfoItem.BasicInfo.ImageSourcePath)
            RenderInfoItem.BasicInfo.ImageWidth = tempImage.Width
            RenderInfoItem.BasicInfo.ImageHeight = tempImage.Height
        End Using

        デフォルト全キャプション位置x()
        Set全キャプション位置編集Hit()

        Me.Top = 0

        Dim isWidthAdjust = False
        Dim adjustWidth = RenderInfoItem.BasicInfo.ImageWidth + 80
        If (adjustWidth < Me.MinimumSize.Width) Then
            adjustWidth = Me.MinimumSize.Width
            isWidthAdjust = True
        End If
        ' Client width is the canvas width unless the form's minimum width is larger. Height adds
        ' the top panel and the image margin to the canvas height.
        Me.ClientSize = New Size(adjustWidth, PanelParent.Height + RenderInfoItem.BasicInfo.ImageHeight + 80 + ImageBottomDescriptionSpace + ImageMargin)
        If isWidthAdjust Then
            Me.Width = adjustWidth
        End If

        Label5.Visible = False
        PictureBox1.Enabled = True

        ButtonSaveContent.Enabled = True
        ButtonOutputPngImage.Enabled = True
        ButtonAllCaptionSizeChange.Enabled = True
        ButtonUndo.Visible = True

        ' A fresh canvas per image. The clone taken next is the cache that the first Render
        ' disposes and replaces.
        PictureBox1.Image = New Bitmap(RenderInfoItem.BasicInfo.ImageWidth + 80, RenderInfoItem.BasicInfo.ImageHeight + 80 + ImageBottomDescriptionSpace)

        RenderCache = DirectCast(PictureBox1.Image.Clone(), Image)

        自動リナンバリング()
        Render()

        Me.Text = Path.GetFileNameWithoutExtension(RenderInfoItem.BasicInfo.ImageSourcePath) & " - ヘルプ図の作成"

        mode = 0
        ToolStripStatusLabelMain.Text = "イメージをクリックして、説明の位置を指定します。また、ドラッグすると水平または垂直範囲を指定できます。"
    End Sub

    ''' <summary>
    ''' In mode 0, any mouse button within 15 pixels on both axes of an existing marker opens its
    ''' edit menu. This is checked before the left-button logic, so clicking a marker never starts a
    ''' new mark.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If (mode = 0) Then
            '既存の項目の編集ならば
            For Each oneInfo In RenderInfoCollection
                If (Math.Abs(e.X - oneInfo.polyX2) < 15 AndAlso Math.Abs(e.Y - oneInfo.polyY2) < 15) Then
                    ' The delete item's Tag is the shared handle to the edited item, read both by
                    ' the delete handler and by the caption TextChanged handler.
                    ToolStripMenuItemObjectEditDelete.Tag = oneInfo
                    ' Picks the circled digit by position: number 3 takes the fourth character, ③.
                    ToolStripMenuItemObjectEditTitle.Text = Mid("0①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳", oneInfo.number + 1, 1) & "  " & oneInfo.caption
                    ' Set through the hosted text box, as typing sets it: under Mono the item's own Text
                    ' also raises TextChanged once while it still holds the old text.
                    ToolStripMenuItemObjectEditCaption.TextBox.Text = oneInfo.caption
                    ContextMenuObjectEdit.Show(Me.PictureBox1, e.X + 1, e.Y - 50)

                    Exit Sub
                End If
            Next
        End If

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If (mode = 0) Then
                Dim index As Integer
                ' Pressing a column tab enters mode 11 or 12 and records the grab offset. The
                ' single undo push here makes a whole column drag one undo step.
                For index = 0 To 1
                    If (columnTabHit(index).Contains(e.X, e.Y)) Then
                        mode = 11 + index
                        polyX1 = e.X - RenderInfoItem.BasicInfo.CaptionColumnLeft(mode - 11)
                        PushUndoStack()
                        Exit Sub
                    End If
                Next

                If (RenderInfoCollection.Count >= 9) Then
                    ToolStripStatusLabelMain.Text = "無効な操作：これ以上追加できません。"

                ElseIf (e.X <= 30 OrElse e.X >= RenderInfoItem.BasicInfo.ImageWidth + ImageMargin + 10 OrElse _
                   e.Y <= 30 OrElse e.Y >= RenderInfoItem.BasicInfo.ImageHeight + ImageMargin + 10) Then
                    ToolStripStatusLabelMain.Text = "無効な操作：画像の内側を始点にしなければなりません。"
                Else
                    rangeType = RangeTypeEnum.Point
                    rangeX1 = e.X
                    rangeY1 = e.Y
                    rangeX2 = e.X
                    rangeY2 = e.Y
                    mode = 1
                    ToolStripStatusLabelMain.Text = "ドラッグすると水平または垂直範囲を指定できます。"
                End If

            ElseIf (mode = 3) Then
                ' Left click while placing the end circle. It adds the item using the end point
                ' that MouseMove last snapped, not the click position.
                Dim pendingEnd As New RenderInfoItem()
                pendingEnd.polyX2 = polyX2
                pendingEnd.polyY2 = polyY2

                ' pendingEnd holds only the end point. The click is ignored while any existing
                ' item compares within 30 of it, the same test MouseMove uses for its warning.
                With pendingEnd
                    For Each oneInfo In RenderInfoCollection
                        If (Math.Abs(oneInfo.CompareTo(pendingEnd)) < 30) Then Exit Sub
                    Next
                End With

                ' The end must be more than 20 pixels from the start. For a range, only the axis
                ' across the range counts: with a horizontal range at y 200, a click at y 215 is
                ' ignored wherever x is.
                If rangeType = RangeTypeEnum.Point AndAlso _
                        (Math.Abs(polyX1 - e.X) > 20 OrElse Math.Abs(polyY1 - e.Y) > 20) _
                    OrElse rangeType = RangeTypeEnum.Horizontal AndAlso Math.Abs(polyY1 - e.Y) > 20 _
                    OrElse rangeType = RangeTypeEnum.Vertical AndAlso Math.Abs(polyX1 - e.X) > 20 Then

                    ' The default caption is 説明 followed by the next count. A cancelled or empty
                    ' input adds nothing and leaves mode at 3, so the user can click again.
                    Dim caption = InputBox("キャプションを入力してください。", "キャプションを入力", "説明" & RenderInfoCollection.Count + 1)
                    If Not String.IsNullOrEmpty(caption) Then
                        Dim newInfo As New RenderInfoItem()

                        ' Placeholder number; 自動リナンバリング assigns the real one right after the add.
                        newInfo.number = 0
                        newInfo.caption = caption

                        newInfo.rangeType = rangeType
                        newInfo.rangeX1 = rangeX1
                        newInfo.rangeY1 = rangeY1
                        newInfo.rangeX2 = rangeX2
                        newInfo.rangeY2 = rangeY2
                        newInfo.polyX1 = polyX1
                        newInfo.polyY1 = polyY1
                        ' polyX2 and polyY2 are the edge-snapped values that 自動折れ線 wrote back
                        ' through ByRef during the last move.
                        newInfo.polyX2 = polyX2
                        newInfo.polyY2 = polyY2

                        With newInfo
                            ' The snapshot is taken before Add, so undo removes the new item.
                            PushUndoStack()
                            RenderInfoCollection.Add(newInfo)
                            自動リナンバリング()
                            Render()
                            mode = 0
                        End With
                    End If
                End If
            End If

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' Right click cancels any mode. The preview overlay stays until the next mouse move
            ' redraws the cache.
            mode = 0
            ToolStripStatusLabelMain.Text = "イメージをクリックして、説明の位置を指定します。また、ドラッグすると水平または垂直範囲を指定できます。"
        End If
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Idle hover: redraws the cache, then adds a crosshair across the frame and a 12-pixel box at
    ''' the cursor. A green guide and a resize cursor appear when the cursor is over a column tab.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If (mode = 0) Then
            Dim renderCursorX = -1
            Dim index As Integer
            For index = 0 To 1
                If (columnTabHit(index).Contains(e.X, e.Y)) Then
                    renderCursorX = RenderInfoItem.BasicInfo.CaptionColumnLeft(index)
                End If
            Next

            Using g = Graphics.FromImage(PictureBox1.Image)
                Using p As New Pen(New SolidBrush(Color.FromArgb(80, 128, 128, 192)))
                    g.Clear(Color.Transparent)
                    g.DrawImage(RenderCache, 0, 0)

                    If renderCursorX >= 0 Then
                        ' The guide sits 11 pixels left of the column edge, inside the tab's hit
                        ' rectangle, which spans 15 to 5 pixels left of the edge.
                        g.DrawLine(New Pen(New SolidBrush(Color.FromArgb(80, 0, 250, 154))) With {.Width = 3}, renderCursorX - 11, RenderInfoItem.BasicInfo.ImageHeight + RenderInfoItem.BasicInfo.ImageMargin + 20, renderCursorX - 11, 100000)
                        Me.Cursor = Cursors.SizeWE
                        ToolStripStatusLabelMain.Text = "左右にドラッグしてキャプションの位置を調整します。"
                    Else
                        Me.Cursor = Cursors.Default
                        ToolStripStatusLabelMain.Text = "イメージをクリックして、説明の位置を指定します。また、ドラッグすると水平または垂直範囲を指定できます。"
                    End If

                    g.DrawLine(p, 30, e.Y, RenderInfoItem.BasicInfo.ImageWidth + ImageMargin + 10, e.Y)
                    g.DrawLine(p, e.X, 30, e.X, RenderInfoItem.BasicInfo.ImageHeight + ImageMargin + 10)
                    g.DrawRectangle(p, e.X - 6, e.Y - 6, 12, 12)
                End Using
            End Using

            PictureBox1.Refresh()

        ElseIf (mode = 1 Or mode = 2) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

            ' Beyond 20 pixels on either axis the press becomes a range. The larger displacement
            ' picks the axis and a tie counts as horizontal: press (100,100), move to (140,115)
            ' gives Horizontal with end (140,100).
            If (Math.Abs(rangeX1 - e.X) > 20 Or Math.Abs(rangeY1 - e.Y) > 20) Then
                ' Only a warning while dragging; MouseUp is where an outside end point is
                ' rejected.
                If (e.X < 30 Or e.Y < 30 Or e.X > RenderInfoItem.BasicInfo.ImageWidth + ImageMargin + 10 Or e.Y > RenderInfoItem.BasicInfo.ImageHeight + ImageMargin + 10) Then
                    ToolStripStatusLabelMain.Text = "注意：この終点位置は無効となります。画像の内側へ移動してください。"
                    Me.Cursor = Cursors.No
                Else
                    ToolStripStatusLabelMain.Text = "ドラッグすると水平または垂直範囲を指定できます。"
                    Me.Cursor = Cursors.Default
                End If

                Using g = Graphics.FromImage(PictureBox1.Image)
                    g.Clear(Color.Transparent)
                    g.DrawImage(RenderCache, 0, 0)
                    If Math.Abs(rangeX1 - e.X) >= Math.Abs(rangeY1 - e.Y) Then
                        rangeType = RangeTypeEnum.Horizontal
                        rangeX2 = e.X
                        rangeY2 = rangeY1

                    Else
                        rangeType = RangeTypeEnum.Vertical
                        rangeX2 = rangeX1
                        rangeY2 = e.Y
                    End If
                    Using centerBrush As New SolidBrush(Color.FromArgb(90, Color.Red)), centerPen As New Pen(centerBrush)
                        ' ImageMargin doubles as the size of the 40-pixel red square centered on
                        ' the press point.
                        g.DrawRectangle(centerPen, rangeX1 - 20, rangeY1 - 20, ImageMargin, ImageMargin)
                    End Using
                    自動範囲線(g, Color.RoyalBlue, rangeX1, rangeY1, rangeX2, rangeY2)
                End Using

                mode = 2

            Else
                ' Dragging back within 20 pixels turns the range back into a point and returns to
                ' mode 1.
                rangeType = RangeTypeEnum.Point
                rangeX2 = rangeX1
                rangeY2 = rangeY1

                Using g = Graphics.FromImage(PictureBox1.Image)
                    g.Clear(Color.Transparent)
                    g.DrawImage(RenderCache, 0, 0)

                    '中央点
                    Using centerBrush As New SolidBrush(Color.FromArgb(90, Color.Red)), centerPen As New Pen(centerBrush)
                        g.DrawRectangle(centerPen, rangeX1 - 20, rangeY1 - 20, ImageMargin, ImageMargin)
                    End Using
                    g.DrawLine(Pens.Silver, rangeX1, rangeY1 - 100, rangeX1, rangeY1 + 100)
                    g.DrawLine(Pens.Silver, rangeX1 - 100, rangeY1, rangeX1 + 100, rangeY1)
                End Using

                mode = 1
            End If

            PictureBox1.Refresh()

        ElseIf (mode = 3) Then
            ' Preview of the leader line. It uses the same more-than-20-pixel test as the click
            ' that commits the item, so the preview shows exactly what a click would add.
            If rangeType = RangeTypeEnum.Point AndAlso _
                    (Math.Abs(polyX1 - e.X) > 20 OrElse Math.Abs(polyY1 - e.Y) > 20) _
                OrElse rangeType = RangeTypeEnum.Horizontal AndAlso Math.Abs(polyY1 - e.Y) > 20 _
                OrElse rangeType = RangeTypeEnum.Vertical AndAlso Math.Abs(polyX1 - e.X) > 20 Then

                Using g = Graphics.FromImage(PictureBox1.Image)
                    Dim x = e.X
                    Dim y = e.Y

                    g.Clear(Color.Transparent)
                    g.DrawImage(RenderCache, 0, 0)

                    '中央点
                    Using centerBrush As New SolidBrush(Color.FromArgb(90, Color.Red)), centerPen As New Pen(centerBrush)
                        g.DrawRectangle(centerPen, polyX1 - 20, polyY1 - 20, ImageMargin, ImageMargin)
                    End Using

                    ' For a range the leader starts across it. A horizontal range keeps the end x
                    ' at the range center, so 自動折れ線 sends it straight up or down. The sign of the
                    ' offset tells 自動範囲線 which side the end ticks go.
                    If rangeType <> RangeTypeEnum.Point Then
                        Dim offset = 0
                        If (rangeType = RangeTypeEnum.Horizontal) Then
                            offset = polyY1 - e.Y
                            x = polyX1
                        Else
                            offset = polyX1 - e.X
                            y = polyY1
                        End If

                        自動範囲線(g, Color.RoyalBlue, rangeX1, rangeY1, rangeX2, rangeY2, offset)
                    End If

                    自動折れ線(g, Color.RoyalBlue, polyX1, polyY1, x, y)

                    ' Keeps the snapped end, which both the click handler and the near-end check
                    ' below read.
                    polyX2 = x
                    polyY2 = y
                    自動丸付き文字(g, Color.Gray, x, y, RenderInfoCollection.Count + 1)
                End Using
            Else
                Using g = Graphics.FromImage(PictureBox1.Image)
                    g.Clear(Color.Transparent)
                    g.DrawImage(RenderCache, 0, 0)

                    '中央点
                    Using centerBrush As New SolidBrush(Color.FromArgb(90, Color.Red)), centerPen As New Pen(centerBrush)
                        g.DrawRectangle(centerPen, polyX1 - 20, polyY1 - 20, ImageMargin, ImageMargin)
                    End Using
                    If rangeType <> RangeTypeEnum.Point Then
                        自動範囲線(g, Color.RoyalBlue, rangeX1, rangeY1, rangeX2, rangeY2)
                    End If
                    '@中央点
                    Dim rad = CSng(Math.Atan2(polyY1 - e.Y, e.X - polyX1))
                    Dim radOffsetX = CInt(10 * Math.Cos(rad))
                    Dim radOffsetY = CInt(10 * Math.Sin(rad))
                    g.DrawLine(Pens.Silver, polyX1 - radOffsetX, polyY1 + radOffsetY, polyX1 + radOffsetX, polyY1 - radOffsetY)
                    g.DrawLine(Pens.Silver, polyX1 - radOffsetY, polyY1 - radOffsetX, polyX1 + radOffsetY, polyY1 + radOffsetX)
                End Using
            End If
            PictureBox1.Refresh()

            '@終点部分
            Dim isNearBySamePos = False
            Dim pendingEnd As New RenderInfoItem()
            pendingEnd.polyX2 = polyX2
            pendingEnd.polyY2 = polyY2

            With pendingEnd
                For Each oneInfo In RenderInfoCollection
                    If (Math.Abs(oneInfo.CompareTo(pendingEnd)) < 30) Then
                        isNearBySamePos = True
                        Exit For
                    End If
                Next
            End With

            If isNearBySamePos Then
                ToolStripStatusLabelMain.Text = "注意：この終点位置は無効となります。終点位置を変更してください。"
                Me.Cursor = Cursors.No
            Else
                ToolStripStatusLabelMain.Text = "マウスを移動して左クリックすると丸付き数字の配置位置を決定します。" & vbCrLf & "右クリックするとキャンセルします。"
                Me.Cursor = Cursors.Default
            End If

        ElseIf (mode = 11 Or mode = 12) Then   '@テロップ移動中
            ' Clamps the column's left edge to a share of the canvas width: 10–60% for the left
            ' column and 40–90% for the right. With an 880-pixel canvas that is 88–528 and
            ' 352–792.
            Dim index As Integer = mode - 11
            Dim positionX As Integer = e.X - polyX1
            Const percentMin = 0.1
            Const percentMax = 0.6
            Const paddingRate = 0.3
            Dim scopePercent = New Single(,) {{percentMin, percentMax}, {percentMin + paddingRate, percentMax + paddingRate}}
            Dim columnScopeWidth = RenderInfoItem.BasicInfo.ImageWidth + RenderInfoItem.BasicInfo.ImageMargin * 2

            If positionX < scopePercent(index, 0) * columnScopeWidth Then
                positionX = scopePercent(index, 0) * columnScopeWidth
            ElseIf positionX > scopePercent(index, 1) * columnScopeWidth Then
                positionX = scopePercent(index, 1) * columnScopeWidth
            End If
            ' Setting the column, rebuilding the hit rectangles and rendering must happen in this
            ' order so the tab follows the drag.
            RenderInfoItem.BasicInfo.CaptionColumnLeft(mode - 11) = positionX
            Set全キャプション位置編集Hit()
            Render()

            Using g = Graphics.FromImage(PictureBox1.Image)
                Dim offsetX = positionX - 11
                g.DrawLine(New Pen(New SolidBrush(Color.FromArgb(90, Color.LimeGreen))), offsetX, RenderInfoItem.BasicInfo.ImageHeight + RenderInfoItem.BasicInfo.ImageMargin + 20, offsetX, 100000)
            End Using

            Me.Cursor = Cursors.SizeWE
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        If (mode = 1 Or mode = 2) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            If (e.X < 30 Or e.Y < 30 Or e.X > RenderInfoItem.BasicInfo.ImageWidth + ImageMargin + 10 Or e.Y > RenderInfoItem.BasicInfo.ImageHeight + ImageMargin + 10) Then
                ToolStripStatusLabelMain.Text = "無効な操作：範囲外の位置が指定されました。"
                mode = 0
            Else
                ' The start of the leader is the range midpoint. Integer assignment rounds half to
                ' even, so x 100 to 141 gives 120.5, which becomes 120.
                polyX1 = (rangeX1 + rangeX2) / 2
                polyY1 = (rangeY1 + rangeY2) / 2
                polyX2 = polyX1
                polyY2 = polyY1
                mode = 3
                ToolStripStatusLabelMain.Text = "マウスを移動して左クリックすると丸付き数字の配置位置を決定します。" & vbCrLf & "右クリックするとキャンセルします。"
            End If

        ElseIf (mode = 11 Or mode = 12) Then '@テロップ移動中
            ' A final render removes the green drag guide from the canvas.
            Render()
            mode = 0
            ToolStripStatusLabelMain.Text = "イメージをクリックして、説明の位置を指定します。また、ドラッグすると水平または垂直範囲を指定できます。"
        End If
    End Sub

    Private Sub ToolStripMenuItemObjectEditDelete_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemObjectEditDelete.Click
        PushUndoStack()

        ' sender is the delete item itself, whose Tag MouseDown set to the clicked item. Removal
        ' is by reference.
        RenderInfoCollection.Remove(sender.tag)
        自動リナンバリング()
        Render()
    End Sub

    ''' <summary>
    ''' Each change of the caption pushes an undo snapshot first. The inequality check keeps the
    ''' initial text set by MouseDown from pushing one, because that text equals the caption.
    ''' </summary>
    Private Sub ToolStripMenuItemObjectEditCaption_TextChanged(sender As Object, e As EventArgs) Handles ToolStripMenuItemObjectEditCaption.TextChanged
        Dim info As RenderInfoItem = TryCast(ToolStripMenuItemObjectEditDelete.Tag, RenderInfoItem)
        If info Is Nothing Then Exit Sub
        If info.caption <> ToolStripMenuItemObjectEditCaption.Text Then
            PushUndoStack()
            info.caption = ToolStripMenuItemObjectEditCaption.Text
            Render()
        End If
    End Sub

    Private Sub ToolStripMenuItemObjectEditCaption_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ToolStripMenuItemObjectEditCaption.KeyPress
        ' Enter closes the menu, and marking the key handled stops it from reaching the text box.
        If e.KeyChar = ChrW(Keys.Enter) Then
            ContextMenuObjectEdit.Hide()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' With editModeRender True it draws into the PictureBox canvas, with the gray frame. Otherwise
    ''' it creates an export bitmap just tall enough for the caption rows, one row per two items
    ''' rounded up: an 800x600 image with 5 items gives 600 + 80 + 30 + 108 − 15 = 803 pixels.
    ''' </summary>
    Private Sub Render(Optional editModeRender As Boolean = True)
        Dim targetImage As Image = If(editModeRender, PictureBox1.Image, New Bitmap(RenderInfoItem.BasicInfo.ImageWidth + 80, RenderInfoItem.BasicInfo.ImageHeight + 80 + 30 + 36 * ((RenderInfoCollection.Count + 1) \ 2) - 15))

        Using g = Graphics.FromImage(targetImage)
            g.Clear(Color.White)

            If editModeRender Then
                g.FillRectangle(New SolidBrush(Color.Gainsboro), 30, 30, RenderInfoItem.BasicInfo.ImageWidth + 20, RenderInfoItem.BasicInfo.ImageHeight + 20)
                g.FillRectangle(New SolidBrush(Color.White), ImageMargin, ImageMargin, RenderInfoItem.BasicInfo.ImageWidth, RenderInfoItem.BasicInfo.ImageHeight)
            End If

            Using tempImage As New Bitmap(RenderInfoItem.BasicInfo.ImageSourcePath)
                ' Forcing 96 DPI makes DrawImage place the image at its pixel size whatever
                ' resolution the file declares.
                tempImage.SetResolution(96, 96)
                g.DrawImage(tempImage, ImageMargin, ImageMargin)
            End Using

            For Each oneInfo In RenderInfoCollection
                With oneInfo

                    If .rangeType <> RangeTypeEnum.Point Then
                        Dim offset = 0
                        If (.rangeType = RangeTypeEnum.Horizontal) Then
                            ' The offset is the leader's start minus its end. A leader going up
                            ' gives a positive side, so the range's end ticks are drawn on the
                            ' opposite side.
                            offset = .polyY1 - .polyY2
                        Else
                            offset = .polyX1 - .polyX2
                        End If

                        自動範囲線(g, Color.Gray, .rangeX1, .rangeY1, .rangeX2, .rangeY2, offset)
                    End If


                    自動折れ線(g, Color.Gray, .polyX1, .polyY1, .polyX2, .polyY2)


                    自動丸付き文字(g, Color.Gray, .polyX2, .polyY2, .number.ToString)
                    自動丸付き文字(g, Color.Gray, キャプション位置x(oneInfo), キャプション位置y(oneInfo), .number.ToString)

                    ' Each captionSizeR step adds 2 points and lifts the text 1 pixel: a
                    ' captionSizeR of 2 gives 17 points, drawn 2 pixels higher.
                    Using captionFont As New Font("メイリオ", 13 + oneInfo.captionSizeR * 2)
                        g.DrawString(oneInfo.caption, captionFont, Brushes.Black, New Point(キャプション位置x(oneInfo) + 16, キャプション位置y(oneInfo) - 11 - oneInfo.captionSizeR))
                    End Using

                End With
            Next
        End Using

        ' The cache keeps the clean render, so mouse-move overlays can be erased by redrawing it.
        ' The bitmap it replaces, an earlier clone or an export bitmap, is released.
        Dim oldCache = RenderCache
        If editModeRender Then
            RenderCache = DirectCast(PictureBox1.Image.Clone(), Image)
            PictureBox1.Refresh()
        Else
            ' The export bitmap stays as RenderCache so that ButtonOutputPngImage can save it. The
            ' next edit render disposes it.
            RenderCache = targetImage
        End If
        If oldCache IsNot Nothing Then oldCache.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the range line with 12-pixel end ticks. With a side above 0, ticks run only toward +6,
    ''' with a side below 0 only toward −6, and with 0 both ways, plus an 8000-pixel silver guide
    ''' through the midpoint. Equal start and end take the horizontal branch.
    ''' </summary>
    Private Sub 自動範囲線(g As Graphics, col As Color, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, Optional side As Integer = 0)
        Dim rectX1, rectX2, rectY1, rectY2, rect1X1, rect1X2, rect1Y1, rect1Y2, rect2X1, rect2X2, rect2Y1, rect2Y2, arrowLineX1, arrowLineX2, arrowLineY1, arrowLineY2 As Integer

        If y1 = y2 Then

            rect1X1 = x1    'rect1 は x1 と紐付け
            rect1X2 = rect1X1
            rect2X1 = x2    'rect2 は x2 と紐付け
            rect2X2 = rect2X1

            rect1Y1 = IIf(side > 0, y1, y1 - 6)
            rect1Y2 = IIf(side < 0, y1, y1 + 6)
            rect2Y1 = rect1Y1
            rect2Y2 = rect1Y2

            arrowLineX1 = (x1 + x2) / 2
            arrowLineX2 = arrowLineX1
            arrowLineY1 = y1 - 4000
            arrowLineY2 = y1 + 4000

            rectX1 = x1
            rectX2 = x2
            rectY1 = y1
            rectY2 = rectY1

        ElseIf x1 = x2 Then
            rect1X1 = IIf(side > 0, x1, x1 - 6)
            rect1X2 = IIf(side < 0, x1, x1 + 6)
            rect2X1 = rect1X1
            rect2X2 = rect1X2

            rect1Y1 = y1
            rect1Y2 = rect1Y1
            rect2Y1 = y2
            rect2Y2 = rect2Y1

            arrowLineX1 = x1 - 4000
            arrowLineX2 = x1 + 4000
            arrowLineY1 = (y1 + y2) / 2
            arrowLineY2 = arrowLineY1

            rectX1 = x1
            rectX2 = rectX1
            rectY1 = y1
            rectY2 = y2

        Else
            ' Callers keep one coordinate pair equal, as MouseMove does when it sets the range
            ' end.
            Throw New ApplicationException("x1<>x2 かつ y1<>y2 です。自動範囲線では、水平範囲または垂直範囲のみサポートします。")
        End If

        Using p As New Pen(col)
            g.DrawLine(p, rectX1, rectY1, rectX2, rectY2)
            g.DrawLine(p, rect1X1, rect1Y1, rect1X2, rect1Y2)
            g.DrawLine(p, rect2X1, rect2Y1, rect2X2, rect2Y2)
            If (side = 0) Then
                g.DrawLine(Pens.Silver, arrowLineX1, arrowLineY1, arrowLineX2, arrowLineY2)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Chooses the canvas edge the end is nearest relative to the start by comparing four ratios
    ''' (top, bottom, left, right). The smallest strictly wins and ties fall to the right edge. The
    ''' end snaps to that edge at 15 or size + 65, and the line bends once. Example on 800x600 with
    ''' start (400,300) and mouse (420,100): the top ratio 0.33 wins, and x snaps to 400 since it is
    ''' within 20, giving end (400,15).
    ''' </summary>
    Private Sub 自動折れ線(g As Graphics, col As Color, x1 As Integer, y1 As Integer, ByRef refX2 As Integer, ByRef refY2 As Integer)
        Dim ratio0 As Single = refY2 / y1
        Dim ratio1 As Single = (RenderInfoItem.BasicInfo.ImageHeight + 80 - refY2) / (RenderInfoItem.BasicInfo.ImageHeight + 80 - y1)
        Dim ratio3 As Single = refX2 / x1
        Dim ratio4 As Single = (RenderInfoItem.BasicInfo.ImageWidth + 80 - refX2) / (RenderInfoItem.BasicInfo.ImageWidth + 80 - x1)
        Dim midX, midY As Integer

        If (ratio0 < ratio1 AndAlso ratio0 < ratio3 AndAlso ratio0 < ratio4) Then
            If (Math.Abs(refX2 - x1) <= 20) Then
                refX2 = x1
            End If
            midX = refX2
            midY = y1
            refY2 = 15

        ElseIf (ratio1 < ratio0 AndAlso ratio1 < ratio3 AndAlso ratio1 < ratio4) Then
            If (Math.Abs(refX2 - x1) <= 20) Then
                refX2 = x1
            End If
            midX = refX2
            midY = y1
            refY2 = RenderInfoItem.BasicInfo.ImageHeight + ImageMargin + 25

        ElseIf (ratio3 < ratio0 AndAlso ratio3 < ratio1 AndAlso ratio3 < ratio4) Then
            If (Math.Abs(refY2 - y1) <= 20) Then
                refY2 = y1
            End If
            midX = x1
            midY = refY2
            refX2 = 15

        Else
            If (Math.Abs(refY2 - y1) <= 20) Then
                refY2 = y1
            End If
            midX = x1
            midY = refY2
            refX2 = RenderInfoItem.BasicInfo.ImageWidth + ImageMargin + 25

        End If

        Using p As New Pen(col)
            g.DrawLine(p, x1, y1, midX, midY)
            g.DrawLine(p, midX, midY, refX2, refY2)
        End Using
    End Sub

    Private Sub 自動丸付き文字(g As Graphics, col As Color, x As Integer, y As Integer, letter As String)
        ' Limits the label to one Shift_JIS byte, one half-width character, so numbers 1 to 9
        ' pass.
        If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(letter) > 1 Then
            Throw New Exception("指定文字が、1文字を超えているか、全角で1文字です。半角1文字にしてください。")
        End If

        Using textPen As New Pen(col)
            Using f As New Font("メイリオ", 13)
                ' A 20-pixel circle centered on the point: gray fill, a translucent 2.5-pixel
                ' ring, then a gray outline. The letter is centered from its measured width and
                ' the font height.
                g.FillEllipse(Brushes.Gainsboro, x - 10, y - 10, 20, 20)

                Using circleBrush As New SolidBrush(Color.FromArgb(80, 160, 160, 160))
                    Using circlePen As New Pen(circleBrush) With {.Width = 2.5}
                        g.DrawEllipse(circlePen, x - 10, y - 10, 20, 20)
                    End Using
                End Using

                g.DrawEllipse(Pens.Gray, x - 10, y - 10, 20, 20)

                Dim txtsize = g.MeasureString(letter, f)
                g.DrawString(letter, f, Brushes.Black, New PointF(x - txtsize.Width / 2 + 1, y - f.GetHeight / 2 + 2))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Numbers follow the ordering that RenderInfoItem's comparison defines, from 1 to the item
    ''' count. They are not in the order items were added.
    ''' </summary>
    Private Sub 自動リナンバリング()
        If RenderInfoCollection.Count = 0 Then
            Exit Sub
        End If

        Dim sorted = From oneInfo In RenderInfoCollection Order By oneInfo

        For number = 1 To sorted.Count
            sorted(number - 1).number = number
        Next
    End Sub

    Private Sub デフォルト全キャプション位置x()
        ' Default column edges at 20% and 60% of the canvas width, 176 and 528 for an 880-pixel
        ' canvas.
        Dim scope = New Single() {0.2, 0.6}

        For index = 0 To 1
            If RenderInfoItem.BasicInfo.CaptionColumnLeft(index) <= 0 Then
                RenderInfoItem.BasicInfo.CaptionColumnLeft(index) = CInt((RenderInfoItem.BasicInfo.ImageWidth + 80) * scope(index))
            End If
        Next
    End Sub

    Private Sub Set全キャプション位置編集Hit()
        ' Each tab is a 10-pixel strip from 15 to 5 pixels left of the column edge, starting below
        ' the image area and reaching far down. With an edge at 176 the strip covers x 161 to 170.
        Dim selector = Function(index As Integer) As Rectangle
                           Return New Rectangle(
                               RenderInfoItem.BasicInfo.CaptionColumnLeft(index) - 15,
                               RenderInfoItem.BasicInfo.ImageHeight + RenderInfoItem.BasicInfo.ImageMargin * 2,
                               10,
                               10000
                           )
                       End Function

        columnTabHit = New Rectangle() {selector(0), selector(1)}
    End Sub

    ''' <summary>
    ''' Column index is Int((number − 1) / total × 2). With 5 items, numbers 1–3 give 0 and 4–5 give
    ''' 1, so the left column holds the larger half.
    ''' </summary>
    Private Function キャプション位置x(target As RenderInfoItem, Optional countForPreview As Boolean = False) As Integer
        Dim totalCount = RenderInfoCollection.Count + If(countForPreview, 1, 0)
        Return RenderInfoItem.BasicInfo.CaptionColumnLeft(Int((target.number - 1) / totalCount * 2))
    End Function

    ''' <summary>
    ''' Row is (number − 1) Mod ceil(total / 2), 36 pixels apart. With 5 items there are 3 rows, so
    ''' item 4 sits on row 0 of the right column.
    ''' </summary>
    Private Function キャプション位置y(target As RenderInfoItem, Optional countForPreview As Boolean = False) As Integer
        Dim totalCount = RenderInfoCollection.Count + If(countForPreview, 1, 0)
        Return RenderInfoItem.BasicInfo.ImageHeight + 80 + 30 + 36 * ((target.number - 1) Mod Int((totalCount - 1) / 2 + 1))
    End Function

    ''' <summary>
    ''' The work file sits beside the image with the .hdmwork extension: C:\img\a.png gives
    ''' C:\img\a.hdmwork. An empty string comes back when no image is set.
    ''' </summary>
    Private Function 自動作業ファイルパス() As String
        Dim imageFilePath = RenderInfoItem.BasicInfo.ImageSourcePath
        If (imageFilePath = "") Then Return ""

        Return Path.Combine(Path.GetDirectoryName(imageFilePath), Path.GetFileNameWithoutExtension(imageFilePath) & ".hdmwork")
    End Function

    ''' <summary>
    ''' With no image loaded, the button opens the history menu below itself. With an image, it
    ''' reloads that image's work file.
    ''' </summary>
    Private Sub ButtonLoadContent_Click(sender As Object, e As EventArgs) Handles ButtonLoadContent.Click
        If (RenderInfoItem.BasicInfo.ImageSourcePath = "") Then
            ' The history menu is built only while it holds just the two fixed items, so it is
            ' filled with the 20 newest entries once, and again after LoadWork drops a gone entry.
            If ContextMenuHistory.Items.Count <= 2 Then    '（２つは、「作業経過ファイルを開く」ボタンと下線）
                Dim id = 1
                ' Newest 20 entries, each labeled "index : name [date]". Tag holds the path that
                ' LoadWork reads.
                For Each data In From oneHistory In HistoryCollection Order By oneHistory.DateTicksModified Descending Take 20 Let DateModified = New DateTime(oneHistory.DateTicksModified) Select oneHistory.WorkFilePath, DateModified
                    Dim menu = ContextMenuHistory.Items.Add(String.Format("{0}  :  {1}   [{2}]", id, Path.GetFileNameWithoutExtension(data.WorkFilePath), data.DateModified), Nothing, loadWorkEvent)
                    menu.Tag = data
                    id += 1
                Next

                If ContextMenuHistory.Items.Count = 2 Then
                    ' The disabled placeholder makes the count 3, so the menu is not rebuilt until
                    ' LoadWork clears it.
                    ContextMenuHistory.Items.Insert(2, New ToolStripMenuItem("（履歴はありません）") With {.Enabled = False})
                End If
            End If

            Dim location As Point = sender.Location
            location = New Point(location.X, location.Y + sender.height)
            ContextMenuHistory.Show(Me.ButtonLoadContent, location)

        Else
            LoadWork(Nothing, Nothing)
        End If
    End Sub

    Private Sub ToolStripMenuFirstOpen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuFirstOpen.Click
        LoadWork(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The path comes from the clicked history item, a preset workSaveJsonPath (command line or
    ''' earlier save), a file dialog when nothing is loaded, or the default beside the current
    ''' image.
    ''' </summary>
    Private Sub LoadWork(sender As Object, e As EventArgs)
        If (sender IsNot Nothing) Then
            Dim menu = TryCast(sender, ToolStripMenuItem)
            If menu Is Nothing Then
                Exit Sub
            Else
                workSaveJsonPath = menu.Tag.WorkFilePath
            End If
        End If

        ' workSaveJsonPath keeps the requested history path, which is needed to remove a stale
        ' entry, while workFilePath may be replaced by the dialog or the default.
        Dim workFilePath = workSaveJsonPath       ' workSaveJsonPath を別の変数に保存。

        If (RenderInfoItem.BasicInfo.ImageSourcePath = "") And (workFilePath = "") Then
            Dim ofd As New OpenFileDialog()
            ofd.Filter = "作業経過データ|*.hdmwork"
            ofd.InitialDirectory = Application.StartupPath
            ofd.ShowReadOnly = False
            ofd.Multiselect = False
            ofd.CheckFileExists = True
            With ofd
                If (.ShowDialog() <> Windows.Forms.DialogResult.OK) Then Return
                workFilePath = .FileName
            End With

        ElseIf (workFilePath = "") And (RenderInfoItem.BasicInfo.ImageSourcePath <> "") Then
            workFilePath = 自動作業ファイルパス()

        End If

        If Not File.Exists(workFilePath) Then
            ' A missing file with no image loaded can only come from history or the command line.
            ' The entry is removed, the history is saved, and the jump list is rebuilt.
            If RenderInfoItem.BasicInfo.ImageSourcePath = "" Then     '画像を読み込んでいない場合は、履歴ボタンからの実行と判別できる
                HistoryCollection = (From oneHistory In HistoryCollection Where oneHistory.WorkFilePath.ToLower <> workSaveJsonPath.ToLower).ToList
                Try
                    Call New SettingSerializationData().Save(HistoryCollection, historySaveJsonPath)
                Catch ex As Exception
                End Try
                ' The history menu is emptied, so its next opening builds it again without the entry.
                While ContextMenuHistory.Items.Count > 2
                    ContextMenuHistory.Items.RemoveAt(2)
                End While
                RefreshJumpList()
                workSaveJsonPath = ""
                ToolStripStatusLabelMain.Text = "エラー：作業経過データが移動または削除されています。"
            Else
                ToolStripStatusLabelMain.Text = "無効な操作：作業経過データが作られていないか、移動または削除されています。"
            End If

            Exit Sub
        End If

        Dim workJsonObject = New WorkSerializationData()

        Try
            ' Only loaded work is worth an undo snapshot; nothing is pushed on a first load.
            If Not String.IsNullOrEmpty(RenderInfoItem.BasicInfo.ImageSourcePath) Then
                PushUndoStack()
            End If

            workJsonObject.Load(RenderInfoCollection, workFilePath)

            ' The image path checked here is the one in effect after Load. If that file is gone,
            ' the same file name is tried in the work file's folder, so a work file moved together
            ' with its image still opens.
            If Not File.Exists(RenderInfoItem.BasicInfo.ImageSourcePath) Then
                RenderInfoItem.BasicInfo.ImageSourcePath = Path.Combine(Path.GetDirectoryName(workFilePath), Path.GetFileName(RenderInfoItem.BasicInfo.ImageSourcePath))
            End If


            ' LoadImage throws if the image cannot be opened, which sends control to the reset
            ' below.
            LoadImage()

            workSaveJsonPath = workFilePath
            UpdateHistory(workSaveJsonPath)

        Catch ex As Exception
            RenderInfoItem.BasicInfo.ImageSourcePath = ""
            RenderInfoCollection.Clear()
            workSaveJsonPath = ""
            ' With nothing loaded, the controls go back to how the program starts.
            Label5.Visible = True
            PictureBox1.Enabled = False
            ButtonSaveContent.Enabled = False
            ButtonOutputPngImage.Enabled = False
            ButtonAllCaptionSizeChange.Enabled = False
            MsgBox("この途中経過は無効です。" + vbCrLf + "正しく読み込みできないか、画像ファイルが見つかりません。", MsgBoxStyle.Exclamation, "エラー")
        End Try
    End Sub

    Private Sub ButtonSaveContent_Click(sender As Object, e As EventArgs) Handles ButtonSaveContent.Click
        ' The first save without a chosen path writes beside the image and remembers that path for
        ' later saves and for Ctrl+S.
        Dim workFilePath = workSaveJsonPath
        If (workFilePath = "") Then
            workFilePath = 自動作業ファイルパス()
            workSaveJsonPath = workFilePath
        End If

        Dim workJsonObject = New WorkSerializationData()
        workJsonObject.Save(RenderInfoCollection, workFilePath)

        UpdateHistory(workSaveJsonPath)

        ' The status message adds the same-folder phrase only when the work file's folder equals
        ' the image's folder, compared case-insensitively.
        ToolStripStatusLabelMain.Text = IIf(Path.GetDirectoryName(workFilePath).ToLower = Path.GetDirectoryName(RenderInfoItem.BasicInfo.ImageSourcePath).ToLower, "画像ファイルと同じパスに、 ", "") & Path.GetFileNameWithoutExtension(RenderInfoItem.BasicInfo.ImageSourcePath) & ".hdmwork" & " を保存しました。"
    End Sub

    Private Sub ButtonOutputPngImage_Click(sender As Object, e As EventArgs) Handles ButtonOutputPngImage.Click
        ' Render(False) leaves the export bitmap in RenderCache. After saving, Render(True)
        ' restores the edit canvas and disposes it.
        Render(False)
        ' The time is captured once, so the saved file name and the status message show the same
        ' stamp.
        Dim outputTime = Now
        RenderCache.Save(Path.Combine(Path.GetDirectoryName(RenderInfoItem.BasicInfo.ImageSourcePath), "ヘルプ図_" & (Path.GetFileNameWithoutExtension(RenderInfoItem.BasicInfo.ImageSourcePath)) & "_" & outputTime.ToString("yyyyMMdd-HHmmss") & ".png"), Imaging.ImageFormat.Png)
        Render(True)

        ToolStripStatusLabelMain.Text = "画像ファイルと同じパスに、 ヘルプ図_" & Path.GetFileNameWithoutExtension(RenderInfoItem.BasicInfo.ImageSourcePath) & "_" & outputTime.ToString("yyyyMMdd-HHmmss") & ".png を出力しました。"
    End Sub

    Private Sub LoadHistory()
        ' A history file that cannot be read leaves an empty list; a missing one keeps the initial
        ' empty list.
        If File.Exists(historySaveJsonPath) Then
            Dim json = New SettingSerializationData()
            Try
                json.Load(HistoryCollection, historySaveJsonPath)
            Catch ex As Exception
                HistoryCollection = New List(Of HistoryItem)
            End Try
        End If
    End Sub

    Private Sub UpdateHistory(modifiedWorkJsonFilePath As String)
        '現在の作業経過ファイルのパスを最新の履歴として追加する
        HistoryCollection = (From oneItem In HistoryCollection Where oneItem.WorkFilePath.ToLower <> modifiedWorkJsonFilePath.ToLower Order By oneItem.DateTicksModified Descending Take 31).ToList
        HistoryCollection.Add(New HistoryItem(modifiedWorkJsonFilePath, DateTime.Now))
        Dim json = New SettingSerializationData()
        Try
            Dim fi = New FileInfo(historySaveJsonPath)
            ' Creates the history folder, which does not exist before the first save.
            Directory.CreateDirectory(fi.Directory.FullName)
            json.Save(HistoryCollection, historySaveJsonPath)

        Catch ex As Exception
            ' If writing fails, the history stays in memory, so the next save writes it whole.

        End Try

        RefreshJumpList()
    End Sub

    ''' <summary>
    ''' Rebuilds the taskbar list from the 6 newest history entries. Each link starts this
    ''' executable with a quoted /OpenWork= argument that Form1_Load parses. Any exception is
    ''' ignored, so saving and loading go on without the jump list.
    ''' </summary>
    Private Sub RefreshJumpList()
        Me.Show()
        Me.Refresh()

        Try
            Dim jumpList_ As Microsoft.WindowsAPICodePack.Taskbar.JumpList
            Dim customCategory_ As Microsoft.WindowsAPICodePack.Taskbar.JumpListCustomCategory
            Dim appPath As String

            jumpList_ = Microsoft.WindowsAPICodePack.Taskbar.JumpList.CreateJumpList()

            customCategory_ = New Microsoft.WindowsAPICodePack.Taskbar.JumpListCustomCategory("最近編集したファイル")

            appPath = System.IO.Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & ".exe")

            For Each x In From oneHistory In HistoryCollection Order By oneHistory.DateTicksModified Descending Take 6 Select Name = System.IO.Path.GetFileNameWithoutExtension(oneHistory.WorkFilePath), JsonFilePath = oneHistory.WorkFilePath
                Dim listLink = New Microsoft.WindowsAPICodePack.Taskbar.JumpListLink(appPath, x.Name)
                listLink.Arguments = """/OpenWork=" & x.JsonFilePath & """"
                customCategory_.AddJumpListItems(listLink)
            Next

            jumpList_.AddCustomCategories(customCategory_)
            jumpList_.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Snapshots the whole collection onto the undo stack. A normal edit clears redo; PopRedoStack
    ''' passes True so the redo stack survives its own push.
    ''' </summary>
    Private Sub PushUndoStack(Optional byRedo As Boolean = False)
        Dim workJsonObject = New WorkSerializationData()
        workJsonObject.Save(RenderInfoCollection, UndoJsonStack)
        ButtonUndo.Enabled = True
        If Not byRedo Then
            '新しい UndoStack が追加されていったなら、 RedoJsonStack は破棄
            RedoJsonStack.Clear()
            ButtonRedo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the current state to the redo stack, unless byRedo is True, and restores the top undo
    ''' snapshot. Renumbering, hit rectangles and a render follow because the collection was
    ''' replaced.
    ''' </summary>
    Private Sub PopUndoStack(Optional byRedo As Boolean = False)
        If UndoJsonStack.Count > 0 Then

            Dim workJsonObject = New WorkSerializationData()

            If Not byRedo Then
                workJsonObject.Save(RenderInfoCollection, RedoJsonStack)
                ButtonRedo.Enabled = True
            End If

            workJsonObject.Load(RenderInfoCollection, UndoJsonStack)

            ButtonUndo.Enabled = (UndoJsonStack.Count > 0)

            自動リナンバリング()
            Set全キャプション位置編集Hit()
            Render()

        Else
            ToolStripStatusLabelMain.Text = "無効な操作：元に戻せません。これ以上 元に戻すためのデータがありません。"
        End If
    End Sub

    Private Sub ButtonUndo_Click(sender As Object, e As EventArgs) Handles ButtonUndo.Click
        PopUndoStack()
    End Sub

    Private Sub ButtonRedo_Click(sender As Object, e As EventArgs) Handles ButtonRedo.Click
        PopRedoStack()
    End Sub

    Private Sub PopRedoStack()
        If RedoJsonStack.Count > 0 Then

            ' The current state goes onto the undo stack without clearing redo, so repeated redo
            ' keeps working.
            PushUndoStack(True)

            Dim workJsonObject = New WorkSerializationData()
            workJsonObject.Load(RenderInfoCollection, RedoJsonStack)

            ButtonRedo.Enabled = (RedoJsonStack.Count > 0)

            自動リナンバリング()
            Set全キャプション位置編集Hit()
            Render()

        Else
            ToolStripStatusLabelMain.Text = "無効な操作：やり直しできません。これ以上 やり直しをおこなうためのデータがありません。"
        End If
    End Sub

    Private Sub ButtonAllCaptionSizeChange_Click(sender As Object, e As EventArgs) Handles ButtonAllCaptionSizeChange.Click
        ' The dialog works on the live collection and calls back here for undo and rendering, so
        ' its changes share this form's undo history.
        Dim window = New Tool1()
        window.refRenderInfo = RenderInfoCollection
        window.undoPushFunc = Sub() PushUndoStack()
        window.undoPopFunc = Sub() PopUndoStack()
        window.renderFunc = Sub() Render()
        window.ShowDialog()
    End Sub

    Private Sub ButtonMenuColorChange_Click(sender As Object, e As EventArgs) Handles ButtonMenuColorChange.Click
        Dim window = New Tool2()
        window.colorChangeFunc = AddressOf SetMenuColor
        window.startColor = PanelParent.BackColor
        window.ShowDialog()
    End Sub

    ''' <summary>
    ''' Derives every menu color by scaling the base RGB and clamping at 255. A base of
    ''' (200,180,160) at 1.35 gives (255,243,216).
    ''' </summary>
    Private Sub SetMenuColor(newColor As Color)
        Dim normalize = Function(value As Integer) Math.Min(255, value)

        Dim baseR = newColor.R
        Dim baseG = newColor.G
        Dim baseB = newColor.B
        Dim calcByRate = Function(rate As Single) As Color
                             Dim r = normalize(baseR * rate)
                             Dim g = normalize(baseG * rate)
                             Dim b = normalize(baseB * rate)

                             Return Color.FromArgb(255, r, g, b)
                         End Function
        Dim calcByRateWithAlpha = Function(rate As Single, alpha As Integer) As Color
                                      Dim r = normalize(baseR * rate)
                                      Dim g = normalize(baseG * rate)
                                      Dim b = normalize(baseB * rate)

                                      Return Color.FromArgb(alpha, r, g, b)
                                  End Function

        ButtonLoadContent.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonSaveContent.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonOutputPngImage.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonUndo.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonRedo.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonAllCaptionSizeChange.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)
        ButtonMenuColorChange.FlatAppearance.BorderColor = calcByRateWithAlpha(1.35, 160)

        ButtonLoadContent.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonSaveContent.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonOutputPngImage.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonUndo.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonRedo.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonAllCaptionSizeChange.BackColor = calcByRateWithAlpha(1.25, 100)
        ButtonMenuColorChange.BackColor = calcByRateWithAlpha(1.25, 100)

        PanelParent.BackColor = calcByRate(1.03)

        Panel1.BackColor = newColor
        Panel2.BackColor = newColor
        Panel3.BackColor = newColor
        Panel4.BackColor = newColor

        LabelGroup1.BackColor = calcByRate(0.93)
        LabelGroup2.BackColor = calcByRate(0.93)
        LabelGroup3.BackColor = calcByRate(0.93)
        LabelGroup4.BackColor = calcByRate(0.93)

        LineBar1.BorderColor = calcByRate(0.58)
        LineBar2.BorderColor = calcByRate(1.13)

        ' Group labels use 47% of the base. When that averages below 85, each channel gains 127 to
        ' stay readable: base (100,100,100) gives 47, which becomes 174.
        Dim labelColor = calcByRate(0.47)
        Dim avg = (CInt(labelColor.R) + labelColor.G + labelColor.B) / 3
        If (avg < 85) Then
            labelColor = Color.FromArgb(labelColor.A, normalize(labelColor.R + 127), normalize(labelColor.G + 127), normalize(labelColor.B + 127))
        End If

        LabelGroup1.ForeColor = labelColor
        LabelGroup2.ForeColor = labelColor
        LabelGroup3.ForeColor = labelColor
        LabelGroup4.ForeColor = labelColor
    End Sub

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Z And e.Control Then
            PopUndoStack()

        ElseIf e.KeyCode = Keys.Y And e.Control Then
            PopRedoStack()

        ElseIf e.KeyCode = Keys.S And e.Control AndAlso ButtonSaveContent.Enabled Then
            ButtonSaveContent_Click(Nothing, Nothing)

        End If
    End Sub

    Private Sub Form1_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' Opens the help page in the default browser when the user asks for help, for example with
        ' F1.
        System.Diagnostics.Process.Start("http://help.example/products/helpdiagrammaker")
    End Sub
End Class
