<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tool1
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.ButtonLarger = New System.Windows.Forms.Button()
        Me.ButtonSmaller = New System.Windows.Forms.Button()
        Me.ButtonUndo = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelMessage
        '
        Me.LabelMessage.Location = New System.Drawing.Point(12, 9)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(260, 24)
        Me.LabelMessage.TabIndex = 0
        Me.LabelMessage.Text = "すべてのキャプションの文字サイズを変更します。"
        '
        'ButtonLarger
        '
        Me.ButtonLarger.Location = New System.Drawing.Point(12, 40)
        Me.ButtonLarger.Name = "ButtonLarger"
        Me.ButtonLarger.Size = New System.Drawing.Size(124, 29)
        Me.ButtonLarger.TabIndex = 1
        Me.ButtonLarger.Text = "大きく"
        '
        'ButtonSmaller
        '
        Me.ButtonSmaller.Location = New System.Drawing.Point(148, 40)
        Me.ButtonSmaller.Name = "ButtonSmaller"
        Me.ButtonSmaller.Size = New System.Drawing.Size(124, 29)
        Me.ButtonSmaller.TabIndex = 2
        Me.ButtonSmaller.Text = "小さく"
        '
        'ButtonUndo
        '
        Me.ButtonUndo.Enabled = False
        Me.ButtonUndo.Location = New System.Drawing.Point(12, 80)
        Me.ButtonUndo.Name = "ButtonUndo"
        Me.ButtonUndo.Size = New System.Drawing.Size(124, 29)
        Me.ButtonUndo.TabIndex = 3
        Me.ButtonUndo.Text = "元に戻す"
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Location = New System.Drawing.Point(148, 80)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(124, 29)
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.Text = "閉じる"
        '
        'Tool1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(284, 121)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.ButtonLarger)
        Me.Controls.Add(Me.ButtonSmaller)
        Me.Controls.Add(Me.ButtonUndo)
        Me.Controls.Add(Me.ButtonClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tool1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "キャプションのサイズ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents ButtonLarger As System.Windows.Forms.Button
    Friend WithEvents ButtonSmaller As System.Windows.Forms.Button
    Friend WithEvents ButtonUndo As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
