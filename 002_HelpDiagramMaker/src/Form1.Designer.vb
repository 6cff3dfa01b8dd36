<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContextMenuObjectEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemObjectEditTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemObjectEditBar1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemObjectEditLabel1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemObjectEditCaption = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripMenuItemObjectEditBar2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemObjectEditDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemObjectEditBar3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemObjectEditCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuFirstOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelMain = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelSub1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelParent = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ButtonMenuColorChange = New System.Windows.Forms.Button()
        Me.LabelGroup4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButtonAllCaptionSizeChange = New System.Windows.Forms.Button()
        Me.LabelGroup3 = New System.Windows.Forms.Label()
        Me.ButtonRedo = New System.Windows.Forms.Button()
        Me.ButtonUndo = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineBar2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineBar1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelGroup2 = New System.Windows.Forms.Label()
        Me.ButtonOutputPngImage = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelGroup1 = New System.Windows.Forms.Label()
        Me.ButtonSaveContent = New System.Windows.Forms.Button()
        Me.ButtonLoadContent = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuObjectEdit.SuspendLayout()
        Me.ContextMenuHistory.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelParent.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Enabled = False
        Me.PictureBox1.Location = New System.Drawing.Point(0, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(457, 213)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LabelVersion
        '
        Me.LabelVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelVersion.BackColor = System.Drawing.Color.White
        Me.LabelVersion.ForeColor = System.Drawing.Color.DarkGray
        Me.LabelVersion.Location = New System.Drawing.Point(356, 285)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(97, 16)
        Me.LabelVersion.TabIndex = 3
        Me.LabelVersion.Text = "Version 0.0.0.0"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AllowDrop = True
        Me.Label5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("メイリオ", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(457, 210)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "画像ファイルを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ドラッグ&&ドロップして開始"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuObjectEdit
        '
        Me.ContextMenuObjectEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemObjectEditTitle, Me.ToolStripMenuItemObjectEditBar1, Me.ToolStripMenuItemObjectEditLabel1, Me.ToolStripMenuItemObjectEditCaption, Me.ToolStripMenuItemObjectEditBar2, Me.ToolStripMenuItemObjectEditDelete, Me.ToolStripMenuItemObjectEditBar3, Me.ToolStripMenuItemObjectEditCancel})
        Me.ContextMenuObjectEdit.Name = "ContextMenuStrip1"
        Me.ContextMenuObjectEdit.Size = New System.Drawing.Size(311, 137)
        '
        'ToolStripMenuItemObjectEditTitle
        '
        Me.ToolStripMenuItemObjectEditTitle.Enabled = False
        Me.ToolStripMenuItemObjectEditTitle.Name = "ToolStripMenuItemObjectEditTitle"
        Me.ToolStripMenuItemObjectEditTitle.Size = New System.Drawing.Size(310, 22)
        Me.ToolStripMenuItemObjectEditTitle.Text = "① 説明1"
        '
        'ToolStripMenuItemObjectEditBar1
        '
        Me.ToolStripMenuItemObjectEditBar1.Name = "ToolStripMenuItemObjectEditBar1"
        Me.ToolStripMenuItemObjectEditBar1.Size = New System.Drawing.Size(307, 6)
        '
        'ToolStripMenuItemObjectEditLabel1
        '
        Me.ToolStripMenuItemObjectEditLabel1.Enabled = False
        Me.ToolStripMenuItemObjectEditLabel1.Name = "ToolStripMenuItemObjectEditLabel1"
        Me.ToolStripMenuItemObjectEditLabel1.Size = New System.Drawing.Size(310, 22)
        Me.ToolStripMenuItemObjectEditLabel1.Text = "キャプション編集"
        '
        'ToolStripMenuItemObjectEditCaption
        '
        Me.ToolStripMenuItemObjectEditCaption.Name = "ToolStripMenuItemObjectEditCaption"
        Me.ToolStripMenuItemObjectEditCaption.Padding = New System.Windows.Forms.Padding(40, 0, 0, 0)
        Me.ToolStripMenuItemObjectEditCaption.Size = New System.Drawing.Size(210, 25)
        Me.ToolStripMenuItemObjectEditCaption.Text = "説明文"
        '
        'ToolStripMenuItemObjectEditBar2
        '
        Me.ToolStripMenuItemObjectEditBar2.Name = "ToolStripMenuItemObjectEditBar2"
        Me.ToolStripMenuItemObjectEditBar2.Size = New System.Drawing.Size(307, 6)
        '
        'ToolStripMenuItemObjectEditDelete
        '
        Me.ToolStripMenuItemObjectEditDelete.Name = "ToolStripMenuItemObjectEditDelete"
        Me.ToolStripMenuItemObjectEditDelete.Size = New System.Drawing.Size(310, 22)
        Me.ToolStripMenuItemObjectEditDelete.Text = "削除 (&D)"
        '
        'ToolStripMenuItemObjectEditBar3
        '
        Me.ToolStripMenuItemObjectEditBar3.Name = "ToolStripMenuItemObjectEditBar3"
        Me.ToolStripMenuItemObjectEditBar3.Size = New System.Drawing.Size(307, 6)
        Me.ToolStripMenuItemObjectEditBar3.Visible = False
        '
        'ToolStripMenuItemObjectEditCancel
        '
        Me.ToolStripMenuItemObjectEditCancel.Name = "ToolStripMenuItemObjectEditCancel"
        Me.ToolStripMenuItemObjectEditCancel.Size = New System.Drawing.Size(310, 22)
        Me.ToolStripMenuItemObjectEditCancel.Text = "（キャンセル）"
        Me.ToolStripMenuItemObjectEditCancel.Visible = False
        '
        'ContextMenuHistory
        '
        Me.ContextMenuHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuFirstOpen, Me.ToolStripSeparator1})
        Me.ContextMenuHistory.Name = "ContextMenuHistory"
        Me.ContextMenuHistory.Size = New System.Drawing.Size(296, 38)
        '
        'ToolStripMenuFirstOpen
        '
        Me.ToolStripMenuFirstOpen.Name = "ToolStripMenuFirstOpen"
        Me.ToolStripMenuFirstOpen.Size = New System.Drawing.Size(295, 28)
        Me.ToolStripMenuFirstOpen.Text = "作業経過ファイルを開く (&O) ..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(292, 6)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelMain, Me.ToolStripStatusLabelSub1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 305)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(457, 27)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabelMain
        '
        Me.ToolStripStatusLabelMain.AutoToolTip = True
        Me.ToolStripStatusLabelMain.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelMain.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabelMain.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabelMain.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStripStatusLabelMain.Name = "ToolStripStatusLabelMain"
        Me.ToolStripStatusLabelMain.Size = New System.Drawing.Size(442, 22)
        Me.ToolStripStatusLabelMain.Spring = True
        Me.ToolStripStatusLabelMain.Text = "A"
        Me.ToolStripStatusLabelMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabelSub1
        '
        Me.ToolStripStatusLabelSub1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelSub1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabelSub1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabelSub1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStripStatusLabelSub1.Name = "ToolStripStatusLabelSub1"
        Me.ToolStripStatusLabelSub1.Size = New System.Drawing.Size(48, 22)
        Me.ToolStripStatusLabelSub1.Text = "　　　"
        Me.ToolStripStatusLabelSub1.Visible = False
        '
        'PanelParent
        '
        Me.PanelParent.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.PanelParent.Controls.Add(Me.Panel4)
        Me.PanelParent.Controls.Add(Me.Panel3)
        Me.PanelParent.Controls.Add(Me.Panel2)
        Me.PanelParent.Controls.Add(Me.Panel1)
        Me.PanelParent.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelParent.Location = New System.Drawing.Point(0, 0)
        Me.PanelParent.Name = "PanelParent"
        Me.PanelParent.Size = New System.Drawing.Size(457, 89)
        Me.PanelParent.TabIndex = 7
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Controls.Add(Me.ButtonMenuColorChange)
        Me.Panel4.Controls.Add(Me.LabelGroup4)
        Me.Panel4.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel4.Location = New System.Drawing.Point(1756, 4)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(125, 83)
        Me.Panel4.TabIndex = 4
        '
        'ButtonMenuColorChange
        '
        Me.ButtonMenuColorChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMenuColorChange.BackColor = System.Drawing.Color.White
        Me.ButtonMenuColorChange.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonMenuColorChange.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonMenuColorChange.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonMenuColorChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenuColorChange.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonMenuColorChange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonMenuColorChange.Image = My.Resources.ImageResource.PaintPalette
        Me.ButtonMenuColorChange.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonMenuColorChange.Location = New System.Drawing.Point(3, 3)
        Me.ButtonMenuColorChange.Name = "ButtonMenuColorChange"
        Me.ButtonMenuColorChange.Size = New System.Drawing.Size(119, 60)
        Me.ButtonMenuColorChange.TabIndex = 3
        Me.ButtonMenuColorChange.TabStop = False
        Me.ButtonMenuColorChange.Text = "メニューカラー"
        Me.ButtonMenuColorChange.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonMenuColorChange.UseVisualStyleBackColor = False
        '
        'LabelGroup4
        '
        Me.LabelGroup4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelGroup4.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.LabelGroup4.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelGroup4.ForeColor = System.Drawing.Color.DimGray
        Me.LabelGroup4.Location = New System.Drawing.Point(-9, 66)
        Me.LabelGroup4.Name = "LabelGroup4"
        Me.LabelGroup4.Size = New System.Drawing.Size(150, 16)
        Me.LabelGroup4.TabIndex = 0
        Me.LabelGroup4.Text = "設定（ベータ）"
        Me.LabelGroup4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BackgroundImage = My.Resources.ImageResource.PanelBackImage
        Me.Panel3.Controls.Add(Me.ButtonAllCaptionSizeChange)
        Me.Panel3.Controls.Add(Me.LabelGroup3)
        Me.Panel3.Controls.Add(Me.ButtonRedo)
        Me.Panel3.Controls.Add(Me.ButtonUndo)
        Me.Panel3.Controls.Add(Me.ShapeContainer1)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel3.Location = New System.Drawing.Point(186, 3)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(268, 83)
        Me.Panel3.TabIndex = 3
        '
        'ButtonAllCaptionSizeChange
        '
        Me.ButtonAllCaptionSizeChange.BackColor = System.Drawing.Color.White
        Me.ButtonAllCaptionSizeChange.Enabled = False
        Me.ButtonAllCaptionSizeChange.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonAllCaptionSizeChange.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonAllCaptionSizeChange.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonAllCaptionSizeChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAllCaptionSizeChange.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonAllCaptionSizeChange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonAllCaptionSizeChange.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAllCaptionSizeChange.Location = New System.Drawing.Point(110, 18)
        Me.ButtonAllCaptionSizeChange.Name = "ButtonAllCaptionSizeChange"
        Me.ButtonAllCaptionSizeChange.Size = New System.Drawing.Size(155, 29)
        Me.ButtonAllCaptionSizeChange.TabIndex = 3
        Me.ButtonAllCaptionSizeChange.Text = "キャプションのサイズ"
        Me.ButtonAllCaptionSizeChange.UseVisualStyleBackColor = False
        '
        'LabelGroup3
        '
        Me.LabelGroup3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelGroup3.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.LabelGroup3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelGroup3.ForeColor = System.Drawing.Color.DimGray
        Me.LabelGroup3.Location = New System.Drawing.Point(-9, 66)
        Me.LabelGroup3.Name = "LabelGroup3"
        Me.LabelGroup3.Size = New System.Drawing.Size(282, 16)
        Me.LabelGroup3.TabIndex = 0
        Me.LabelGroup3.Text = "編集"
        Me.LabelGroup3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonRedo
        '
        Me.ButtonRedo.BackColor = System.Drawing.Color.White
        Me.ButtonRedo.Enabled = False
        Me.ButtonRedo.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonRedo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonRedo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonRedo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRedo.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonRedo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonRedo.Image = My.Resources.ImageResource.Redo
        Me.ButtonRedo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonRedo.Location = New System.Drawing.Point(3, 35)
        Me.ButtonRedo.Name = "ButtonRedo"
        Me.ButtonRedo.Size = New System.Drawing.Size(99, 29)
        Me.ButtonRedo.TabIndex = 2
        Me.ButtonRedo.Text = "　やり直し"
        Me.ButtonRedo.UseVisualStyleBackColor = False
        '
        'ButtonUndo
        '
        Me.ButtonUndo.BackColor = System.Drawing.Color.White
        Me.ButtonUndo.Enabled = False
        Me.ButtonUndo.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonUndo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonUndo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonUndo.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonUndo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonUndo.Image = CType(resources.GetObject("ButtonUndo.Image"), System.Drawing.Image)
        Me.ButtonUndo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonUndo.Location = New System.Drawing.Point(3, 3)
        Me.ButtonUndo.Name = "ButtonUndo"
        Me.ButtonUndo.Size = New System.Drawing.Size(99, 29)
        Me.ButtonUndo.TabIndex = 1
        Me.ButtonUndo.Text = "　元に戻す"
        Me.ButtonUndo.UseVisualStyleBackColor = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineBar2, Me.LineBar1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(268, 83)
        Me.ShapeContainer1.TabIndex = 4
        Me.ShapeContainer1.TabStop = False
        '
        'LineBar2
        '
        Me.LineBar2.BorderColor = System.Drawing.Color.White
        Me.LineBar2.BorderWidth = 2
        Me.LineBar2.Name = "LineBar2"
        Me.LineBar2.X1 = 106
        Me.LineBar2.X2 = 106
        Me.LineBar2.Y1 = 3
        Me.LineBar2.Y2 = 63
        '
        'LineBar1
        '
        Me.LineBar1.BorderColor = System.Drawing.Color.Gray
        Me.LineBar1.Name = "LineBar1"
        Me.LineBar1.X1 = 105
        Me.LineBar1.X2 = 105
        Me.LineBar1.Y1 = 3
        Me.LineBar1.Y2 = 63
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.BackgroundImage = My.Resources.ImageResource.PanelBackImage
        Me.Panel2.Controls.Add(Me.LabelGroup2)
        Me.Panel2.Controls.Add(Me.ButtonOutputPngImage)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel2.Location = New System.Drawing.Point(106, 3)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(77, 83)
        Me.Panel2.TabIndex = 2
        '
        'LabelGroup2
        '
        Me.LabelGroup2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelGroup2.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.LabelGroup2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelGroup2.ForeColor = System.Drawing.Color.DimGray
        Me.LabelGroup2.Location = New System.Drawing.Point(-4, 66)
        Me.LabelGroup2.Name = "LabelGroup2"
        Me.LabelGroup2.Size = New System.Drawing.Size(86, 16)
        Me.LabelGroup2.TabIndex = 0
        Me.LabelGroup2.Text = "図表出力"
        Me.LabelGroup2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOutputPngImage
        '
        Me.ButtonOutputPngImage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOutputPngImage.BackColor = System.Drawing.Color.White
        Me.ButtonOutputPngImage.Enabled = False
        Me.ButtonOutputPngImage.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonOutputPngImage.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonOutputPngImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonOutputPngImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonOutputPngImage.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonOutputPngImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonOutputPngImage.Image = My.Resources.ImageResource.PictureOutput
        Me.ButtonOutputPngImage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonOutputPngImage.Location = New System.Drawing.Point(3, 3)
        Me.ButtonOutputPngImage.Name = "ButtonOutputPngImage"
        Me.ButtonOutputPngImage.Size = New System.Drawing.Size(71, 61)
        Me.ButtonOutputPngImage.TabIndex = 1
        Me.ButtonOutputPngImage.Text = "出力"
        Me.ButtonOutputPngImage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonOutputPngImage.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.BackgroundImage = My.Resources.ImageResource.PanelBackImage
        Me.Panel1.Controls.Add(Me.LabelGroup1)
        Me.Panel1.Controls.Add(Me.ButtonSaveContent)
        Me.Panel1.Controls.Add(Me.ButtonLoadContent)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(101, 83)
        Me.Panel1.TabIndex = 1
        '
        'LabelGroup1
        '
        Me.LabelGroup1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LabelGroup1.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.LabelGroup1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelGroup1.ForeColor = System.Drawing.Color.DimGray
        Me.LabelGroup1.Location = New System.Drawing.Point(0, 66)
        Me.LabelGroup1.Name = "LabelGroup1"
        Me.LabelGroup1.Size = New System.Drawing.Size(100, 16)
        Me.LabelGroup1.TabIndex = 0
        Me.LabelGroup1.Text = "作業経過"
        Me.LabelGroup1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSaveContent
        '
        Me.ButtonSaveContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSaveContent.BackColor = System.Drawing.Color.White
        Me.ButtonSaveContent.Enabled = False
        Me.ButtonSaveContent.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonSaveContent.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonSaveContent.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonSaveContent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSaveContent.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSaveContent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonSaveContent.Image = My.Resources.ImageResource.Save
        Me.ButtonSaveContent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSaveContent.Location = New System.Drawing.Point(3, 35)
        Me.ButtonSaveContent.Name = "ButtonSaveContent"
        Me.ButtonSaveContent.Size = New System.Drawing.Size(94, 29)
        Me.ButtonSaveContent.TabIndex = 2
        Me.ButtonSaveContent.Text = "　保存"
        Me.ButtonSaveContent.UseVisualStyleBackColor = False
        '
        'ButtonLoadContent
        '
        Me.ButtonLoadContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLoadContent.BackColor = System.Drawing.Color.White
        Me.ButtonLoadContent.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ButtonLoadContent.FlatAppearance.MouseDownBackColor = System.Drawing.Color.NavajoWhite
        Me.ButtonLoadContent.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OldLace
        Me.ButtonLoadContent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonLoadContent.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonLoadContent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ButtonLoadContent.Image = My.Resources.ImageResource.Open
        Me.ButtonLoadContent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonLoadContent.Location = New System.Drawing.Point(3, 3)
        Me.ButtonLoadContent.Name = "ButtonLoadContent"
        Me.ButtonLoadContent.Size = New System.Drawing.Size(94, 29)
        Me.ButtonLoadContent.TabIndex = 1
        Me.ButtonLoadContent.Text = "　読み込み"
        Me.ButtonLoadContent.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(457, 332)
        Me.Controls.Add(Me.PanelParent)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox1)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(473, 370)
        Me.Name = "Form1"
        Me.Text = "ヘルプ図の作成"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuObjectEdit.ResumeLayout(False)
        Me.ContextMenuObjectEdit.PerformLayout()
        Me.ContextMenuHistory.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelParent.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuObjectEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemObjectEditCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemObjectEditDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemObjectEditTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemObjectEditBar1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemObjectEditCaption As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItemObjectEditLabel1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemObjectEditBar2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemObjectEditBar3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuHistory As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelMain As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelSub1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PanelParent As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelGroup1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveContent As System.Windows.Forms.Button
    Friend WithEvents ButtonLoadContent As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LabelGroup2 As System.Windows.Forms.Label
    Friend WithEvents ButtonOutputPngImage As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LabelGroup3 As System.Windows.Forms.Label
    Friend WithEvents ButtonRedo As System.Windows.Forms.Button
    Friend WithEvents ButtonUndo As System.Windows.Forms.Button
    Friend WithEvents ButtonAllCaptionSizeChange As System.Windows.Forms.Button
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineBar2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineBar1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ToolStripMenuFirstOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ButtonMenuColorChange As System.Windows.Forms.Button
    Friend WithEvents LabelGroup4 As System.Windows.Forms.Label

End Class
