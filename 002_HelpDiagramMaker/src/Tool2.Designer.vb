<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tool2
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
        Me.LabelRed = New System.Windows.Forms.Label()
        Me.TrackBarRed = New System.Windows.Forms.TrackBar()
        Me.LabelGreen = New System.Windows.Forms.Label()
        Me.TrackBarGreen = New System.Windows.Forms.TrackBar()
        Me.LabelBlue = New System.Windows.Forms.Label()
        Me.TrackBarBlue = New System.Windows.Forms.TrackBar()
        Me.PanelPreview = New System.Windows.Forms.Panel()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.TrackBarRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelRed
        '
        Me.LabelRed.Location = New System.Drawing.Point(12, 16)
        Me.LabelRed.Name = "LabelRed"
        Me.LabelRed.Size = New System.Drawing.Size(24, 24)
        Me.LabelRed.TabIndex = 0
        Me.LabelRed.Text = "赤"
        '
        'TrackBarRed
        '
        Me.TrackBarRed.LargeChange = 16
        Me.TrackBarRed.Location = New System.Drawing.Point(40, 12)
        Me.TrackBarRed.Maximum = 255
        Me.TrackBarRed.Name = "TrackBarRed"
        Me.TrackBarRed.Size = New System.Drawing.Size(232, 45)
        Me.TrackBarRed.TabIndex = 1
        Me.TrackBarRed.TickFrequency = 16
        '
        'LabelGreen
        '
        Me.LabelGreen.Location = New System.Drawing.Point(12, 61)
        Me.LabelGreen.Name = "LabelGreen"
        Me.LabelGreen.Size = New System.Drawing.Size(24, 24)
        Me.LabelGreen.TabIndex = 2
        Me.LabelGreen.Text = "緑"
        '
        'TrackBarGreen
        '
        Me.TrackBarGreen.LargeChange = 16
        Me.TrackBarGreen.Location = New System.Drawing.Point(40, 57)
        Me.TrackBarGreen.Maximum = 255
        Me.TrackBarGreen.Name = "TrackBarGreen"
        Me.TrackBarGreen.Size = New System.Drawing.Size(232, 45)
        Me.TrackBarGreen.TabIndex = 3
        Me.TrackBarGreen.TickFrequency = 16
        '
        'LabelBlue
        '
        Me.LabelBlue.Location = New System.Drawing.Point(12, 106)
        Me.LabelBlue.Name = "LabelBlue"
        Me.LabelBlue.Size = New System.Drawing.Size(24, 24)
        Me.LabelBlue.TabIndex = 4
        Me.LabelBlue.Text = "青"
        '
        'TrackBarBlue
        '
        Me.TrackBarBlue.LargeChange = 16
        Me.TrackBarBlue.Location = New System.Drawing.Point(40, 102)
        Me.TrackBarBlue.Maximum = 255
        Me.TrackBarBlue.Name = "TrackBarBlue"
        Me.TrackBarBlue.Size = New System.Drawing.Size(232, 45)
        Me.TrackBarBlue.TabIndex = 5
        Me.TrackBarBlue.TickFrequency = 16
        '
        'PanelPreview
        '
        Me.PanelPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelPreview.Location = New System.Drawing.Point(12, 150)
        Me.PanelPreview.Name = "PanelPreview"
        Me.PanelPreview.Size = New System.Drawing.Size(260, 30)
        Me.PanelPreview.TabIndex = 6
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Location = New System.Drawing.Point(12, 192)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(124, 29)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "決定"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(148, 192)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(124, 29)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "キャンセル"
        '
        'Tool2
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(284, 233)
        Me.Controls.Add(Me.LabelRed)
        Me.Controls.Add(Me.TrackBarRed)
        Me.Controls.Add(Me.LabelGreen)
        Me.Controls.Add(Me.TrackBarGreen)
        Me.Controls.Add(Me.LabelBlue)
        Me.Controls.Add(Me.TrackBarBlue)
        Me.Controls.Add(Me.PanelPreview)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tool2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "メニューカラー"
        CType(Me.TrackBarRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarBlue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRed As System.Windows.Forms.Label
    Friend WithEvents TrackBarRed As System.Windows.Forms.TrackBar
    Friend WithEvents LabelGreen As System.Windows.Forms.Label
    Friend WithEvents TrackBarGreen As System.Windows.Forms.TrackBar
    Friend WithEvents LabelBlue As System.Windows.Forms.Label
    Friend WithEvents TrackBarBlue As System.Windows.Forms.TrackBar
    Friend WithEvents PanelPreview As System.Windows.Forms.Panel
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
