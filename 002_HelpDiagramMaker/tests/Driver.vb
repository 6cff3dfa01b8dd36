Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: through its own handlers, with pictures and work files in fresh
''' folders and a fresh per-user data folder.
''' </summary>
Module Driver
    ''' <summary>
    ''' A main window created and loaded as MyApplication does it, with nothing loaded yet.
    ''' configHome is the per-user data folder; a fresh one is made when none is given.
    ''' </summary>
    Function StartForm(Optional configHome As String = Nothing) As Form1
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", If(configHome, NewFolder()))
        ' One set of picture settings serves the whole program, so each start begins with none.
        RenderInfoItem.BasicInfo.ImageSourcePath = ""
        RenderInfoItem.BasicInfo.CaptionColumnLeft = New Integer() {0, 0}
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "hdm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Function NewPicture(folder As String, Optional width As Integer = 400, Optional height As Integer = 300) As String
        Dim picturePath = Path.Combine(folder, "画面.png")
        Using picture As New Bitmap(width, height)
            Using g = Graphics.FromImage(picture)
                g.Clear(Color.SteelBlue)
            End Using
            picture.Save(picturePath, Imaging.ImageFormat.Png)
        End Using
        Return picturePath
    End Function

    Function Run(form As Form1, name As String, ParamArray args As Object()) As Object
        Return GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    Function Field(form As Form1, name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Function Callouts(form As Form1) As List(Of RenderInfoItem)
        Return DirectCast(Field(form, "RenderInfoCollection"), List(Of RenderInfoItem))
    End Function

    Function Status(form As Form1) As String
        Return form.ToolStripStatusLabelMain.Text
    End Function

    ''' <summary>
    ''' Drags a file onto the start label and drops it there; returns the effect DragEnter chose.
    ''' </summary>
    Function Drop(form As Form1, filePath As String) As DragDropEffects
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {filePath}), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
        Run(form, "Label5_DragEnter", form.Label5, e)
        Run(form, "Label5_DragDrop", form.Label5, e)
        Return e.Effect
    End Function

    Function OpenPicture(Optional width As Integer = 400, Optional height As Integer = 300) As Form1
        Dim form = StartForm()
        Drop(form, NewPicture(NewFolder(), width, height))
        Return form
    End Function

    Sub Mouse(form As Form1, action As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Run(form, "PictureBox1_Mouse" & action, form.PictureBox1, New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    Sub Key(form As Form1, keyData As Keys)
        Run(form, "Form1_KeyDown", form, New KeyEventArgs(keyData))
    End Sub

    ''' <summary>
    ''' Adds a callout as a user does: a press at (x1, y1), a drag to (dragX, dragY), a release, a
    ''' move to (endX, endY) and a click there, with the caption typed into the InputBox.
    ''' </summary>
    Sub AddCallout(form As Form1, x1 As Integer, y1 As Integer, endX As Integer, endY As Integer, caption As String, Optional dragX As Integer = -1, Optional dragY As Integer = -1)
        If dragX < 0 Then dragX = x1 : dragY = y1
        Mouse(form, "Down", x1, y1)
        Mouse(form, "Move", dragX, dragY)
        Mouse(form, "Up", dragX, dragY)
        Mouse(form, "Move", endX, endY, MouseButtons.None)
        AnswerNextDialog(Sub(dialog)
                             dialog.Controls.OfType(Of TextBox)().First().Text = caption
                             dialog.AcceptButton.PerformClick()
                         End Sub)
        Mouse(form, "Down", endX, endY)
    End Sub

    ''' <summary>
    ''' Hands the next modal dialog that opens on this thread to answer.
    ''' </summary>
    Sub AnswerNextDialog(answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   timer.Dispose()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub
End Module
