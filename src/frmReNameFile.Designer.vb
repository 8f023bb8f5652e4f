<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReNameFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReNameFile))
        Me.CmdRefMoto = New System.Windows.Forms.Button()
        Me.CmdRefSaki = New System.Windows.Forms.Button()
        Me.lstFileMoto = New System.Windows.Forms.ListBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdStart = New System.Windows.Forms.Button()
        Me.TxtPathSaki = New System.Windows.Forms.TextBox()
        Me.TxtPathMoto = New System.Windows.Forms.TextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lbl0 = New System.Windows.Forms.Label()
        Me.lblSakiFileCount = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFrom1 = New System.Windows.Forms.TextBox()
        Me.TxtFrom2 = New System.Windows.Forms.TextBox()
        Me.TxtFrom3 = New System.Windows.Forms.TextBox()
        Me.TxtTo3 = New System.Windows.Forms.TextBox()
        Me.TxtTo2 = New System.Windows.Forms.TextBox()
        Me.TxtTo1 = New System.Windows.Forms.TextBox()
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.TxtSelectFileMoto = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.CmdInputOutput = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkRemoveSpace = New System.Windows.Forms.CheckBox()
        Me.CmdRefresh = New System.Windows.Forms.Button()
        Me.CmdExploerOpenInput = New System.Windows.Forms.Button()
        Me.CmdExploerOpen = New System.Windows.Forms.Button()
        Me.LstName = New System.Windows.Forms.ListBox()
        Me.objMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuDel1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChkNameList = New System.Windows.Forms.CheckBox()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdHistory = New System.Windows.Forms.Button()
        Me.LstLogErr = New System.Windows.Forms.ListBox()
        Me.CmdCloseLogErr = New System.Windows.Forms.Button()
        Me.LstFolderHistory = New System.Windows.Forms.ListBox()
        Me.objMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdRefMoto
        '
        Me.CmdRefMoto.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRefMoto.Location = New System.Drawing.Point(15, 35)
        Me.CmdRefMoto.Name = "CmdRefMoto"
        Me.CmdRefMoto.Size = New System.Drawing.Size(60, 19)
        Me.CmdRefMoto.TabIndex = 0
        Me.CmdRefMoto.TabStop = False
        Me.CmdRefMoto.Text = "参照"
        Me.objToolTip.SetToolTip(Me.CmdRefMoto, "入力フォルダを選択")
        Me.CmdRefMoto.UseVisualStyleBackColor = True
        '
        'CmdRefSaki
        '
        Me.CmdRefSaki.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRefSaki.Location = New System.Drawing.Point(533, 4)
        Me.CmdRefSaki.Name = "CmdRefSaki"
        Me.CmdRefSaki.Size = New System.Drawing.Size(60, 19)
        Me.CmdRefSaki.TabIndex = 1
        Me.CmdRefSaki.TabStop = False
        Me.CmdRefSaki.Text = "参照"
        Me.CmdRefSaki.UseVisualStyleBackColor = True
        Me.CmdRefSaki.Visible = False
        '
        'lstFileMoto
        '
        Me.lstFileMoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lstFileMoto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstFileMoto.FormattingEnabled = True
        Me.lstFileMoto.ItemHeight = 12
        Me.lstFileMoto.Location = New System.Drawing.Point(81, 73)
        Me.lstFileMoto.Name = "lstFileMoto"
        Me.lstFileMoto.Size = New System.Drawing.Size(611, 136)
        Me.lstFileMoto.TabIndex = 2
        Me.lstFileMoto.TabStop = False
        '
        'lstLog
        '
        Me.lstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.ItemHeight = 12
        Me.lstLog.Location = New System.Drawing.Point(218, 344)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(477, 112)
        Me.lstLog.TabIndex = 3
        Me.lstLog.TabStop = False
        '
        'CmdClose
        '
        Me.CmdClose.BackColor = System.Drawing.Color.Silver
        Me.CmdClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(632, 4)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(59, 25)
        Me.CmdClose.TabIndex = 4
        Me.CmdClose.TabStop = False
        Me.CmdClose.Text = "終了"
        Me.CmdClose.UseVisualStyleBackColor = False
        '
        'CmdStart
        '
        Me.CmdStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdStart.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdStart.Location = New System.Drawing.Point(597, 270)
        Me.CmdStart.Name = "CmdStart"
        Me.CmdStart.Size = New System.Drawing.Size(95, 44)
        Me.CmdStart.TabIndex = 5
        Me.CmdStart.TabStop = False
        Me.CmdStart.Text = "開始"
        Me.objToolTip.SetToolTip(Me.CmdStart, "Renameの開始")
        Me.CmdStart.UseVisualStyleBackColor = False
        '
        'TxtPathSaki
        '
        Me.TxtPathSaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtPathSaki.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtPathSaki.ForeColor = System.Drawing.Color.Blue
        Me.TxtPathSaki.Location = New System.Drawing.Point(197, 1)
        Me.TxtPathSaki.Name = "TxtPathSaki"
        Me.TxtPathSaki.ReadOnly = True
        Me.TxtPathSaki.Size = New System.Drawing.Size(97, 19)
        Me.TxtPathSaki.TabIndex = 6
        Me.TxtPathSaki.TabStop = False
        Me.TxtPathSaki.Visible = False
        '
        'TxtPathMoto
        '
        Me.TxtPathMoto.AllowDrop = True
        Me.TxtPathMoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtPathMoto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtPathMoto.ForeColor = System.Drawing.Color.Blue
        Me.TxtPathMoto.Location = New System.Drawing.Point(81, 35)
        Me.TxtPathMoto.Multiline = True
        Me.TxtPathMoto.Name = "TxtPathMoto"
        Me.TxtPathMoto.ReadOnly = True
        Me.TxtPathMoto.Size = New System.Drawing.Size(511, 32)
        Me.TxtPathMoto.TabIndex = 7
        Me.TxtPathMoto.TabStop = False
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl1.Location = New System.Drawing.Point(102, 4)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(89, 12)
        Me.lbl1.TabIndex = 8
        Me.lbl1.Text = "→出力フォルダ"
        Me.lbl1.Visible = False
        '
        'lbl0
        '
        Me.lbl0.AutoSize = True
        Me.lbl0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl0.Location = New System.Drawing.Point(9, 20)
        Me.lbl0.Name = "lbl0"
        Me.lbl0.Size = New System.Drawing.Size(89, 12)
        Me.lbl0.TabIndex = 9
        Me.lbl0.Text = "■入力フォルダ"
        '
        'lblSakiFileCount
        '
        Me.lblSakiFileCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSakiFileCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSakiFileCount.Location = New System.Drawing.Point(411, 3)
        Me.lblSakiFileCount.Name = "lblSakiFileCount"
        Me.lblSakiFileCount.Size = New System.Drawing.Size(76, 14)
        Me.lblSakiFileCount.TabIndex = 10
        Me.lblSakiFileCount.Text = "0000"
        Me.lblSakiFileCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSakiFileCount.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 255)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "変更前・ファイル名(上から順に処理)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(261, 255)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(287, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "変更後 (空白の場合は、変換前の文字は削除される)"
        '
        'TxtFrom1
        '
        Me.TxtFrom1.Location = New System.Drawing.Point(26, 270)
        Me.TxtFrom1.Name = "TxtFrom1"
        Me.TxtFrom1.Size = New System.Drawing.Size(186, 19)
        Me.TxtFrom1.TabIndex = 13
        '
        'TxtFrom2
        '
        Me.TxtFrom2.Location = New System.Drawing.Point(26, 295)
        Me.TxtFrom2.Name = "TxtFrom2"
        Me.TxtFrom2.Size = New System.Drawing.Size(186, 19)
        Me.TxtFrom2.TabIndex = 14
        '
        'TxtFrom3
        '
        Me.TxtFrom3.Location = New System.Drawing.Point(26, 319)
        Me.TxtFrom3.Name = "TxtFrom3"
        Me.TxtFrom3.Size = New System.Drawing.Size(186, 19)
        Me.TxtFrom3.TabIndex = 15
        '
        'TxtTo3
        '
        Me.TxtTo3.Location = New System.Drawing.Point(279, 319)
        Me.TxtTo3.Name = "TxtTo3"
        Me.TxtTo3.Size = New System.Drawing.Size(186, 19)
        Me.TxtTo3.TabIndex = 18
        '
        'TxtTo2
        '
        Me.TxtTo2.Location = New System.Drawing.Point(279, 295)
        Me.TxtTo2.Name = "TxtTo2"
        Me.TxtTo2.Size = New System.Drawing.Size(186, 19)
        Me.TxtTo2.TabIndex = 17
        '
        'TxtTo1
        '
        Me.TxtTo1.Location = New System.Drawing.Point(279, 270)
        Me.TxtTo1.Name = "TxtTo1"
        Me.TxtTo1.Size = New System.Drawing.Size(186, 19)
        Me.TxtTo1.TabIndex = 16
        '
        'CmdClear
        '
        Me.CmdClear.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdClear.Location = New System.Drawing.Point(471, 270)
        Me.CmdClear.Name = "CmdClear"
        Me.CmdClear.Size = New System.Drawing.Size(97, 44)
        Me.CmdClear.TabIndex = 19
        Me.CmdClear.TabStop = False
        Me.CmdClear.Text = "文字のクリア"
        Me.objToolTip.SetToolTip(Me.CmdClear, "文字のクリア")
        Me.CmdClear.UseVisualStyleBackColor = True
        '
        'TxtSelectFileMoto
        '
        Me.TxtSelectFileMoto.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtSelectFileMoto.Location = New System.Drawing.Point(81, 216)
        Me.TxtSelectFileMoto.Name = "TxtSelectFileMoto"
        Me.TxtSelectFileMoto.ReadOnly = True
        Me.TxtSelectFileMoto.Size = New System.Drawing.Size(611, 19)
        Me.TxtSelectFileMoto.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 219)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "ファイル名"
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Yellow
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMsg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMsg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg.Location = New System.Drawing.Point(44, 130)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(273, 26)
        Me.lblMsg.TabIndex = 22
        Me.lblMsg.Text = "処理中"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMsg.Visible = False
        '
        'CmdInputOutput
        '
        Me.CmdInputOutput.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdInputOutput.Location = New System.Drawing.Point(242, 13)
        Me.CmdInputOutput.Name = "CmdInputOutput"
        Me.CmdInputOutput.Size = New System.Drawing.Size(276, 19)
        Me.CmdInputOutput.TabIndex = 23
        Me.CmdInputOutput.TabStop = False
        Me.CmdInputOutput.Text = "入力フォルダと出力フォルダを同一にする"
        Me.CmdInputOutput.UseVisualStyleBackColor = True
        Me.CmdInputOutput.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(240, 298)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = ">>"
        '
        'ChkRemoveSpace
        '
        Me.ChkRemoveSpace.AutoSize = True
        Me.ChkRemoveSpace.Location = New System.Drawing.Point(473, 321)
        Me.ChkRemoveSpace.Name = "ChkRemoveSpace"
        Me.ChkRemoveSpace.Size = New System.Drawing.Size(119, 16)
        Me.ChkRemoveSpace.TabIndex = 26
        Me.ChkRemoveSpace.Text = "空白文字を取り除く"
        Me.ChkRemoveSpace.UseVisualStyleBackColor = True
        '
        'CmdRefresh
        '
        Me.CmdRefresh.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdRefresh.Location = New System.Drawing.Point(598, 61)
        Me.CmdRefresh.Name = "CmdRefresh"
        Me.CmdRefresh.Size = New System.Drawing.Size(95, 19)
        Me.CmdRefresh.TabIndex = 27
        Me.CmdRefresh.TabStop = False
        Me.CmdRefresh.Text = "再読み込み"
        Me.CmdRefresh.UseVisualStyleBackColor = True
        '
        'CmdExploerOpenInput
        '
        Me.CmdExploerOpenInput.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdExploerOpenInput.Location = New System.Drawing.Point(598, 35)
        Me.CmdExploerOpenInput.Name = "CmdExploerOpenInput"
        Me.CmdExploerOpenInput.Size = New System.Drawing.Size(59, 20)
        Me.CmdExploerOpenInput.TabIndex = 28
        Me.CmdExploerOpenInput.TabStop = False
        Me.CmdExploerOpenInput.Text = "開く"
        Me.objToolTip.SetToolTip(Me.CmdExploerOpenInput, "入力フォルダを開く")
        Me.CmdExploerOpenInput.UseVisualStyleBackColor = True
        '
        'CmdExploerOpen
        '
        Me.CmdExploerOpen.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdExploerOpen.Location = New System.Drawing.Point(300, 1)
        Me.CmdExploerOpen.Name = "CmdExploerOpen"
        Me.CmdExploerOpen.Size = New System.Drawing.Size(105, 19)
        Me.CmdExploerOpen.TabIndex = 25
        Me.CmdExploerOpen.TabStop = False
        Me.CmdExploerOpen.Text = "Exploerを開く"
        Me.CmdExploerOpen.UseVisualStyleBackColor = True
        Me.CmdExploerOpen.Visible = False
        '
        'LstName
        '
        Me.LstName.ContextMenuStrip = Me.objMenu
        Me.LstName.FormattingEnabled = True
        Me.LstName.ItemHeight = 12
        Me.LstName.Location = New System.Drawing.Point(26, 344)
        Me.LstName.Name = "LstName"
        Me.LstName.Size = New System.Drawing.Size(186, 112)
        Me.LstName.Sorted = True
        Me.LstName.TabIndex = 29
        Me.LstName.TabStop = False
        Me.objToolTip.SetToolTip(Me.LstName, "登録済み変更文字(空白にする)")
        '
        'objMenu
        '
        Me.objMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuDel1})
        Me.objMenu.Name = "objMenu"
        Me.objMenu.Size = New System.Drawing.Size(132, 26)
        '
        'objMenuDel1
        '
        Me.objMenuDel1.Name = "objMenuDel1"
        Me.objMenuDel1.Size = New System.Drawing.Size(131, 22)
        Me.objMenuDel1.Text = "選択を削除"
        '
        'ChkNameList
        '
        Me.ChkNameList.AutoSize = True
        Me.ChkNameList.Checked = True
        Me.ChkNameList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkNameList.Location = New System.Drawing.Point(596, 322)
        Me.ChkNameList.Name = "ChkNameList"
        Me.ChkNameList.Size = New System.Drawing.Size(105, 16)
        Me.ChkNameList.TabIndex = 34
        Me.ChkNameList.Text = "名称リストを置換"
        Me.ChkNameList.UseVisualStyleBackColor = True
        '
        'CmdHistory
        '
        Me.CmdHistory.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdHistory.Location = New System.Drawing.Point(661, 35)
        Me.CmdHistory.Name = "CmdHistory"
        Me.CmdHistory.Size = New System.Drawing.Size(30, 20)
        Me.CmdHistory.TabIndex = 38
        Me.CmdHistory.TabStop = False
        Me.CmdHistory.Text = "▼"
        Me.objToolTip.SetToolTip(Me.CmdHistory, "フォルダ履歴")
        Me.CmdHistory.UseVisualStyleBackColor = True
        '
        'LstLogErr
        '
        Me.LstLogErr.FormattingEnabled = True
        Me.LstLogErr.ItemHeight = 12
        Me.LstLogErr.Location = New System.Drawing.Point(374, 121)
        Me.LstLogErr.Name = "LstLogErr"
        Me.LstLogErr.Size = New System.Drawing.Size(317, 64)
        Me.LstLogErr.TabIndex = 35
        '
        'CmdCloseLogErr
        '
        Me.CmdCloseLogErr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CmdCloseLogErr.Location = New System.Drawing.Point(632, 121)
        Me.CmdCloseLogErr.Name = "CmdCloseLogErr"
        Me.CmdCloseLogErr.Size = New System.Drawing.Size(59, 20)
        Me.CmdCloseLogErr.TabIndex = 36
        Me.CmdCloseLogErr.TabStop = False
        Me.CmdCloseLogErr.Text = "閉じる"
        Me.CmdCloseLogErr.UseVisualStyleBackColor = True
        '
        'LstFolderHistory
        '
        Me.LstFolderHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LstFolderHistory.ContextMenuStrip = Me.objMenu
        Me.LstFolderHistory.FormattingEnabled = True
        Me.LstFolderHistory.ItemHeight = 12
        Me.LstFolderHistory.Location = New System.Drawing.Point(26, 79)
        Me.LstFolderHistory.Name = "LstFolderHistory"
        Me.LstFolderHistory.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LstFolderHistory.Size = New System.Drawing.Size(120, 88)
        Me.LstFolderHistory.TabIndex = 37
        '
        'frmReNameFile
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 461)
        Me.Controls.Add(Me.CmdHistory)
        Me.Controls.Add(Me.LstFolderHistory)
        Me.Controls.Add(Me.CmdCloseLogErr)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.LstLogErr)
        Me.Controls.Add(Me.ChkNameList)
        Me.Controls.Add(Me.LstName)
        Me.Controls.Add(Me.CmdExploerOpenInput)
        Me.Controls.Add(Me.CmdRefresh)
        Me.Controls.Add(Me.ChkRemoveSpace)
        Me.Controls.Add(Me.CmdExploerOpen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdInputOutput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtSelectFileMoto)
        Me.Controls.Add(Me.CmdClear)
        Me.Controls.Add(Me.TxtTo3)
        Me.Controls.Add(Me.TxtTo2)
        Me.Controls.Add(Me.TxtTo1)
        Me.Controls.Add(Me.TxtFrom3)
        Me.Controls.Add(Me.TxtFrom2)
        Me.Controls.Add(Me.TxtFrom1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSakiFileCount)
        Me.Controls.Add(Me.lbl0)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.TxtPathMoto)
        Me.Controls.Add(Me.TxtPathSaki)
        Me.Controls.Add(Me.CmdStart)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.lstFileMoto)
        Me.Controls.Add(Me.CmdRefSaki)
        Me.Controls.Add(Me.CmdRefMoto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReNameFile"
        Me.Text = "ReNameFile"
        Me.objMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdRefMoto As System.Windows.Forms.Button
    Friend WithEvents CmdRefSaki As System.Windows.Forms.Button
    Friend WithEvents lstFileMoto As System.Windows.Forms.ListBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents CmdClose As System.Windows.Forms.Button
    Friend WithEvents CmdStart As System.Windows.Forms.Button
    Friend WithEvents TxtPathSaki As System.Windows.Forms.TextBox
    Friend WithEvents TxtPathMoto As System.Windows.Forms.TextBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl0 As System.Windows.Forms.Label
    Friend WithEvents lblSakiFileCount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFrom1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFrom2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtFrom3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTo3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTo2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtTo1 As System.Windows.Forms.TextBox
    Friend WithEvents CmdClear As System.Windows.Forms.Button
    Friend WithEvents TxtSelectFileMoto As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents CmdInputOutput As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChkRemoveSpace As System.Windows.Forms.CheckBox
    Friend WithEvents CmdRefresh As System.Windows.Forms.Button
    Friend WithEvents CmdExploerOpenInput As System.Windows.Forms.Button
    Friend WithEvents CmdExploerOpen As System.Windows.Forms.Button
    Friend WithEvents LstName As System.Windows.Forms.ListBox
    Friend WithEvents ChkNameList As System.Windows.Forms.CheckBox
    Friend WithEvents objMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuDel1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LstLogErr As System.Windows.Forms.ListBox
    Friend WithEvents CmdCloseLogErr As System.Windows.Forms.Button
    Friend WithEvents LstFolderHistory As System.Windows.Forms.ListBox
    Friend WithEvents CmdHistory As System.Windows.Forms.Button

End Class
