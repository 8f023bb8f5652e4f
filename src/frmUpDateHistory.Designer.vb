<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpDateHistory
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpDateHistory))
        Me.txtHistory = New System.Windows.Forms.TextBox()
        Me.txtAppMusicFilePath = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtHistory
        '
        Me.txtHistory.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtHistory.Location = New System.Drawing.Point(12, 51)
        Me.txtHistory.Multiline = True
        Me.txtHistory.Name = "txtHistory"
        Me.txtHistory.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtHistory.Size = New System.Drawing.Size(647, 198)
        Me.txtHistory.TabIndex = 23
        Me.txtHistory.TabStop = False
        '
        'txtAppMusicFilePath
        '
        Me.txtAppMusicFilePath.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtAppMusicFilePath.Location = New System.Drawing.Point(12, 12)
        Me.txtAppMusicFilePath.Name = "txtAppMusicFilePath"
        Me.txtAppMusicFilePath.Size = New System.Drawing.Size(647, 33)
        Me.txtAppMusicFilePath.TabIndex = 22
        Me.txtAppMusicFilePath.TabStop = False
        '
        'frmUpDateHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 256)
        Me.Controls.Add(Me.txtHistory)
        Me.Controls.Add(Me.txtAppMusicFilePath)
        Me.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpDateHistory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "更新履歴"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHistory As System.Windows.Forms.TextBox
    Friend WithEvents txtAppMusicFilePath As System.Windows.Forms.TextBox
End Class
