Imports Microsoft.WindowsAPICodePack.Taskbar

Public Class WorkFileTests
    ''' <summary>
    ''' The history file the program reads, under the per-user data folder that StartForm points
    ''' XDG_CONFIG_HOME at.
    ''' </summary>
    Private Shared Function HistoryPath(configHome As String) As String
        Return Path.Combine(configHome, "Talnotra.net", "ヘルプ図の作成", "hdm.json")
    End Function

    Private Shared Sub SaveHistory(configHome As String, items As List(Of HistoryItem))
        ' The folder is made first, since Save writes with File.WriteAllText, which needs the
        ' folder to exist.
        Directory.CreateDirectory(Path.GetDirectoryName(HistoryPath(configHome)))
        Call New SettingSerializationData().Save(items, HistoryPath(configHome))
    End Sub

    Private Shared Function LoadHistory(configHome As String) As List(Of HistoryItem)
        Dim items As List(Of HistoryItem) = Nothing
        Call New SettingSerializationData().Load(items, HistoryPath(configHome))
        Return items
    End Function

    Private Shared Function OpenHistoryMenu(form As Form1) As ToolStripItem()
        form.ButtonLoadContent.PerformClick()
        ' History entries follow the menu's first two items.
        Return form.ContextMenuHistory.Items.Cast(Of ToolStripItem)().Skip(2).ToArray()
    End Function

    <Fact>
    Public Sub APngOrJpgIsOpenedByDroppingIt()
        Using form = StartForm()
            Dim folder = NewFolder()
            Dim other = Path.Combine(folder, "memo.gif")
            File.WriteAllText(other, "")
            ' A .gif is refused at DragEnter, so the drop does nothing and the start label stays.
            Assert.Equal(DragDropEffects.None, Drop(form, other))
            Assert.True(form.Label5.Visible)

            ' The upper-case .JPG extension is still accepted.
            Dim picture = Path.Combine(folder, "Shot.JPG")
            File.Move(NewPicture(folder, 300, 200), picture)
            Assert.Equal(DragDropEffects.Copy, Drop(form, picture))
            Assert.False(form.Label5.Visible)
            ' The 300 × 200 picture gives a canvas of 300 + 80 by 200 + 80 + 190.
            Assert.Equal(New Size(380, 200 + 80 + 190), form.PictureBox1.Image.Size)
            Assert.True(form.ButtonSaveContent.Enabled AndAlso form.ButtonOutputPngImage.Enabled AndAlso form.ButtonAllCaptionSizeChange.Enabled)
            Assert.Equal("Shot - ヘルプ図の作成", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheDiagramIsOutputBesideThePicture()
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            AddCallout(form, 300, 200, 400, 200, "二")
            AddCallout(form, 200, 300, 200, 360, "三")
            Dim editCache = DirectCast(Field(form, "RenderCache"), Image)
            form.ButtonOutputPngImage.PerformClick()
            ' Each render lets go of the bitmap it replaces.
            Assert.Throws(Of ArgumentException)(Function() editCache.Width)

            Dim folder = Path.GetDirectoryName(RenderInfoItem.BasicInfo.ImageSourcePath)
            ' The output is named from the picture's name plus a date-time stamp and written in
            ' the picture's folder, which then holds just the picture and the output.
            Dim output = Directory.GetFiles(folder, "ヘルプ図_画面_*.png").Single()
            Assert.Matches("_\d{8}-\d{6}\.png$", output)
            Using diagram As New Bitmap(output)
                ' With three captions the height is 300 + 80 + 30 + 72 − 15 = 437. (35, 35) lies
                ' in the white margin before the picture starts at 40, and (240, 200) lies inside
                ' the picture.
                Assert.Equal(New Size(480, 300 + 80 + 30 + 36 * 2 - 15), diagram.Size)
                Assert.Equal(Color.White.ToArgb(), diagram.GetPixel(35, 35).ToArgb())
                Assert.Equal(Color.SteelBlue.ToArgb(), diagram.GetPixel(240, 200).ToArgb())
            End Using
            Assert.Equal(2, Directory.GetFiles(folder).Length)
        End Using
    End Sub

    <Fact>
    Public Sub SavedWorkIsLoadedBackFromTheHistoryAtTheNextStart()
        Dim configHome = NewFolder()
        Dim workPath As String
        Using form = StartForm(configHome)
            Drop(form, NewPicture(NewFolder()))
            AddCallout(form, 300, 200, 400, 200, "右")
            AddCallout(form, 100, 100, 100, 50, "上")
            ' Column 0 is dragged from 96 to 136 so the saved work can be checked for it after the
            ' restart.
            Mouse(form, "Down", 85, 400)
            Mouse(form, "Move", 125, 400)
            Mouse(form, "Up", 125, 400)
            ' Ctrl+S writes 画面.hdmwork beside the picture and records it as the only history
            ' entry.
            Key(form, Keys.Control Or Keys.S)

            workPath = Path.ChangeExtension(RenderInfoItem.BasicInfo.ImageSourcePath, ".hdmwork")
            Assert.True(File.Exists(workPath))
            Assert.Equal("画像ファイルと同じパスに、 画面.hdmwork を保存しました。", Status(form))
            Assert.Equal(workPath, LoadHistory(configHome).Single().WorkFilePath)
        End Using

        ' A new start with the same data folder must find the entry in the history menu.
        Using form = StartForm(configHome)
            Dim entry = OpenHistoryMenu(form).Single()
            Assert.StartsWith("1  :  画面   [", entry.Text)
            entry.PerformClick()

            Dim items = Callouts(form).OrderBy(Function(item) item.number).ToList()
            Assert.Equal({"上", "右"}, items.Select(Function(item) item.caption))
            Assert.Equal({1, 2}, items.Select(Function(item) item.number))
            ' The callouts come back numbered clockwise, 上 before 右, and column 0 keeps its
            ' dragged 136.
            Assert.Equal({136, 288}, RenderInfoItem.BasicInfo.CaptionColumnLeft)
            Assert.Equal("画面 - ヘルプ図の作成", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheHistoryMenuListsThe20NewestAndDropsAWorkFileThatHasGone()
        Dim configHome = NewFolder()
        Dim gone = Path.Combine(NewFolder(), "消えた.hdmwork")
        ' Twenty-one January entries plus a newer February one for a work file that does not
        ' exist, 22 in all.
        Dim items = Enumerable.Range(1, 21).Select(Function(day) New HistoryItem(Path.Combine(NewFolder(), "作業" & day & ".hdmwork"), New DateTime(2026, 1, day))).ToList()
        items.Add(New HistoryItem(gone, New DateTime(2026, 2, 1)))
        SaveHistory(configHome, items)

        Using form = StartForm(configHome)
            Dim entries = OpenHistoryMenu(form)
            ' Only the 20 newest show: the February one first, then 21 January down to 3 January.
            Assert.Equal(20, entries.Length)
            ' The date is the DateTime's default string under the current culture, as
            ' String.Format gives it.
            Assert.Equal(String.Format("1  :  消えた   [{0}]", New DateTime(2026, 2, 1)), entries(0).Text)
            Assert.Equal(String.Format("20  :  作業3   [{0}]", New DateTime(2026, 1, 3)), entries(19).Text)

            ' Clicking the missing work reports an error and removes it from the history, leaving
            ' 21, and from the taskbar jump list.
            entries(0).PerformClick()
            form.ContextMenuHistory.Close()
            Assert.Equal("エラー：作業経過データが移動または削除されています。", Status(form))
            Dim history = DirectCast(Field(form, "HistoryCollection"), List(Of HistoryItem))
            Assert.Equal(21, history.Count)
            Assert.DoesNotContain(gone, history.Select(Function(item) item.WorkFilePath))
            Assert.DoesNotContain("消えた", JumpList.LastRefreshed.Single().JumpListItems.Select(Function(link) link.Title))
        End Using
    End Sub

    <Fact>
    Public Sub AWorkFileThatIsMissingOrUnreadableIsRefused()
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            form.ButtonLoadContent.PerformClick()
            ' No .hdmwork exists yet beside the picture, so loading is refused and the callout
            ' stays.
            Assert.Equal("無効な操作：作業経過データが作られていないか、移動または削除されています。", Status(form))
            Assert.Single(Callouts(form))

            ' A lone "{" is not valid JSON, so reading it fails with an error dialog. The form is
            ' then cleared back to no picture and no callouts.
            File.WriteAllText(Path.ChangeExtension(RenderInfoItem.BasicInfo.ImageSourcePath, ".hdmwork"), "{")
            Dim message As String = Nothing
            AnswerNextDialog(Sub(dialog)
                                 message = dialog.Text
                                 dialog.Close()
                             End Sub)
            form.ButtonLoadContent.PerformClick()
            Assert.Equal("エラー", message)
            Assert.Equal("", RenderInfoItem.BasicInfo.ImageSourcePath)
            Assert.Empty(Callouts(form))
        End Using
    End Sub

    <Fact>
    Public Sub AWorkFileMovedWithItsPictureIsOpenedFromTheFileDialog()
        Dim movedWork As String
        Using form = OpenPicture()
            AddCallout(form, 100, 100, 100, 50, "一")
            form.ButtonSaveContent.PerformClick()
            Dim oldFolder = Path.GetDirectoryName(RenderInfoItem.BasicInfo.ImageSourcePath)
            Dim newFolder = Driver.NewFolder()
            ' Directory.Move needs a destination that does not exist, so the fresh folder is
            ' deleted before the move.
            Directory.Delete(newFolder)
            Directory.Move(oldFolder, newFolder)
            movedWork = Path.Combine(newFolder, "画面.hdmwork")
        End Using

        Using form = StartForm()
            AnswerNextDialog(Sub(dialog)
                                 ' The file dialog's name box is the plain ComboBox with empty
                                 ' text; the exact type check leaves out ComboBox subclasses.
                                 dialog.Controls.OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.Text = "").Text = movedWork
                                 dialog.AcceptButton.PerformClick()
                             End Sub)
            form.ToolStripMenuFirstOpen.PerformClick()

            ' The picture is expected at the work file's path with .png in place of .hdmwork.
            Assert.Equal(Path.ChangeExtension(movedWork, ".png"), RenderInfoItem.BasicInfo.ImageSourcePath)
            Assert.Equal("一", Callouts(form).Single().caption)
            Assert.Equal("画面 - ヘルプ図の作成", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheJumpListOpensOneOfTheSixNewestWorks()
        Dim configHome = NewFolder()
        ' Seven older entries, 1 to 7 January, are saved before the new work.
        SaveHistory(configHome, Enumerable.Range(1, 7).Select(Function(day) New HistoryItem(Path.Combine(NewFolder(), "古い" & day & ".hdmwork"), New DateTime(2026, 1, day))).ToList())
        Dim workPath As String
        Using form = StartForm(configHome)
            Drop(form, NewPicture(NewFolder()))
            AddCallout(form, 100, 100, 100, 50, "一")
            form.ButtonSaveContent.PerformClick()
            workPath = Path.ChangeExtension(RenderInfoItem.BasicInfo.ImageSourcePath, ".hdmwork")
        End Using

        Dim category = JumpList.LastRefreshed.Single()
        Assert.Equal("最近編集したファイル", category.Name)
        ' The jump list holds the six newest: the just-saved work, then 古い7 down to 古い3.
        Assert.Equal({"画面", "古い7", "古い6", "古い5", "古い4", "古い3"}, category.JumpListItems.Select(Function(link) link.Title))
        Dim newest = category.JumpListItems(0)
        ' The link passes one quoted argument, /OpenWork= followed by the work path.
        Assert.Equal("""/OpenWork=" & workPath & """", newest.Arguments)

        ' The taskbar starts the program with the link's arguments; it opens the work and puts it
        ' first in the history again.
        Dim before = LoadHistory(configHome).Single(Function(item) item.WorkFilePath = workPath).DateTicksModified
        ' Runs the built program under mono with the link's arguments and the same data folder, as
        ' a taskbar start would.
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HelpDiagramMaker.exe") & """ " & newest.Arguments) With {.UseShellExecute = False}
        start.EnvironmentVariables("XDG_CONFIG_HOME") = configHome
        Using program = Diagnostics.Process.Start(start)
            Dim opened = False
            ' Polls every 100 ms for at most 30 s until the entry's DateTicksModified grows past
            ' before. That shows the program opened the work and restamped it.
            For wait = 1 To 300
                Threading.Thread.Sleep(100)
                Try
                    opened = LoadHistory(configHome).Single(Function(item) item.WorkFilePath = workPath).DateTicksModified > before
                Catch ex As Exception
                    ' The program may be writing the file just now.
                End Try
                If opened Then Exit For
            Next
            ' The program is killed once the check is done, whether or not it opened the work.
            program.Kill()
            Assert.True(opened)
        End Using
    End Sub
End Class
