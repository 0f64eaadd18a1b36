<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_FavoView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_FavoView))
        Me.lvwFavorite = New System.Windows.Forms.ListView()
        Me.cmsListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmUseThis = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSepa1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgListL = New System.Windows.Forms.ImageList(Me.components)
        Me.imgListS = New System.Windows.Forms.ImageList(Me.components)
        Me.btnUse = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pbxPreview = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ttpView = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnGroup = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdoFrame = New System.Windows.Forms.RadioButton()
        Me.rdoSquare = New System.Windows.Forms.RadioButton()
        Me.rdoCircle = New System.Windows.Forms.RadioButton()
        Me.rdoNormal = New System.Windows.Forms.RadioButton()
        Me.cmsListView.SuspendLayout()
        CType(Me.pbxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwFavorite
        '
        Me.lvwFavorite.AllowDrop = True
        Me.lvwFavorite.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwFavorite.ContextMenuStrip = Me.cmsListView
        Me.lvwFavorite.HideSelection = False
        Me.lvwFavorite.LargeImageList = Me.imgListL
        Me.lvwFavorite.Location = New System.Drawing.Point(0, 102)
        Me.lvwFavorite.Name = "lvwFavorite"
        Me.lvwFavorite.Size = New System.Drawing.Size(410, 336)
        Me.lvwFavorite.SmallImageList = Me.imgListS
        Me.lvwFavorite.TabIndex = 99
        Me.ttpView.SetToolTip(Me.lvwFavorite, resources.GetString("lvwFavorite.ToolTip"))
        Me.lvwFavorite.UseCompatibleStateImageBehavior = False
        '
        'cmsListView
        '
        Me.cmsListView.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmsListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmUseThis, Me.tsmDelete, Me.tssSepa1, Me.tsmAddGroup})
        Me.cmsListView.Name = "cmsListView"
        Me.cmsListView.Size = New System.Drawing.Size(155, 76)
        '
        'tsmUseThis
        '
        Me.tsmUseThis.Name = "tsmUseThis"
        Me.tsmUseThis.Size = New System.Drawing.Size(154, 22)
        Me.tsmUseThis.Text = "これを使用"
        '
        'tsmDelete
        '
        Me.tsmDelete.Name = "tsmDelete"
        Me.tsmDelete.Size = New System.Drawing.Size(154, 22)
        Me.tsmDelete.Text = "削除"
        '
        'tssSepa1
        '
        Me.tssSepa1.Name = "tssSepa1"
        Me.tssSepa1.Size = New System.Drawing.Size(151, 6)
        '
        'tsmAddGroup
        '
        Me.tsmAddGroup.Name = "tsmAddGroup"
        Me.tsmAddGroup.Size = New System.Drawing.Size(154, 22)
        Me.tsmAddGroup.Text = "グループを追加"
        '
        'imgListL
        '
        Me.imgListL.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListL.ImageSize = New System.Drawing.Size(50, 50)
        Me.imgListL.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgListS
        '
        Me.imgListS.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListS.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListS.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnUse
        '
        Me.btnUse.Location = New System.Drawing.Point(0, 0)
        Me.btnUse.Name = "btnUse"
        Me.btnUse.Size = New System.Drawing.Size(75, 23)
        Me.btnUse.TabIndex = 1
        Me.btnUse.Text = "これを使用"
        Me.ttpView.SetToolTip(Me.btnUse, "選択したポインタに変更して、お気に入り画面を閉じます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "複数選択してる場合は、プレビューに映っているものを使います")
        Me.btnUse.UseVisualStyleBackColor = True
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(81, 0)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(75, 23)
        Me.btnDel.TabIndex = 2
        Me.btnDel.Text = "削除"
        Me.ttpView.SetToolTip(Me.btnDel, "選択したポインタを削除します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "複数選択は、一括して削除します")
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(151, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "保存"
        Me.ttpView.SetToolTip(Me.btnClose, "一覧を保存し、お気に入り画面を閉じます")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pbxPreview
        '
        Me.pbxPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbxPreview.Location = New System.Drawing.Point(2, 46)
        Me.pbxPreview.Name = "pbxPreview"
        Me.pbxPreview.Size = New System.Drawing.Size(50, 50)
        Me.pbxPreview.TabIndex = 4
        Me.pbxPreview.TabStop = False
        Me.ttpView.SetToolTip(Me.pbxPreview, "ここには選択した画像で作成するポインタをプレビューします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(4, 28)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(71, 12)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Text = "プレビュー"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(230, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.ttpView.SetToolTip(Me.btnCancel, "追加・削除等を無視して、お気に入り画面を閉じます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnGroup
        '
        Me.btnGroup.Location = New System.Drawing.Point(162, 0)
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.Size = New System.Drawing.Size(86, 23)
        Me.btnGroup.TabIndex = 3
        Me.btnGroup.Text = "グループ管理"
        Me.ttpView.SetToolTip(Me.btnGroup, "グループの追加・削除、グループ名の変更を行う画面を開きます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "お気に入り画面で、追加等の変更があった場合は、一旦≪保存≫し" &
        "て画面を閉じ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "再度開き直してください")
        Me.btnGroup.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.rdoFrame)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.rdoSquare)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.rdoCircle)
        Me.Panel1.Controls.Add(Me.rdoNormal)
        Me.Panel1.Location = New System.Drawing.Point(103, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(305, 43)
        Me.Panel1.TabIndex = 100
        Me.ttpView.SetToolTip(Me.Panel1, "画像をドロップした時に作成するポインタの形状を指定します")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 12)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "ドロップ時の形状"
        '
        'rdoFrame
        '
        Me.rdoFrame.AutoSize = True
        Me.rdoFrame.Location = New System.Drawing.Point(267, 26)
        Me.rdoFrame.Name = "rdoFrame"
        Me.rdoFrame.Size = New System.Drawing.Size(35, 16)
        Me.rdoFrame.TabIndex = 3
        Me.rdoFrame.Text = "枠"
        Me.rdoFrame.UseVisualStyleBackColor = True
        '
        'rdoSquare
        '
        Me.rdoSquare.AutoSize = True
        Me.rdoSquare.Location = New System.Drawing.Point(214, 26)
        Me.rdoSquare.Name = "rdoSquare"
        Me.rdoSquare.Size = New System.Drawing.Size(47, 16)
        Me.rdoSquare.TabIndex = 2
        Me.rdoSquare.Text = "四角"
        Me.rdoSquare.UseVisualStyleBackColor = True
        '
        'rdoCircle
        '
        Me.rdoCircle.AutoSize = True
        Me.rdoCircle.Location = New System.Drawing.Point(173, 26)
        Me.rdoCircle.Name = "rdoCircle"
        Me.rdoCircle.Size = New System.Drawing.Size(35, 16)
        Me.rdoCircle.TabIndex = 1
        Me.rdoCircle.Text = "輪"
        Me.rdoCircle.UseVisualStyleBackColor = True
        '
        'rdoNormal
        '
        Me.rdoNormal.AutoSize = True
        Me.rdoNormal.Checked = True
        Me.rdoNormal.Location = New System.Drawing.Point(132, 26)
        Me.rdoNormal.Name = "rdoNormal"
        Me.rdoNormal.Size = New System.Drawing.Size(35, 16)
        Me.rdoNormal.TabIndex = 0
        Me.rdoNormal.TabStop = True
        Me.rdoNormal.Text = "丸"
        Me.rdoNormal.UseVisualStyleBackColor = True
        '
        'F_FavoView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 436)
        Me.Controls.Add(Me.btnGroup)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.pbxPreview)
        Me.Controls.Add(Me.btnUse)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.lvwFavorite)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "F_FavoView"
        Me.ShowIcon = False
        Me.Text = "お気に入り"
        Me.cmsListView.ResumeLayout(False)
        CType(Me.pbxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwFavorite As ListView
    Friend WithEvents btnUse As Button
    Friend WithEvents btnDel As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents imgListL As ImageList
    Friend WithEvents imgListS As ImageList
    Friend WithEvents pbxPreview As PictureBox
    Friend WithEvents lblInfo As Label
    Friend WithEvents ttpView As ToolTip
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnGroup As Button
    Friend WithEvents cmsListView As ContextMenuStrip
    Friend WithEvents tsmAddGroup As ToolStripMenuItem
    Friend WithEvents tsmDelete As ToolStripMenuItem
    Friend WithEvents tsmUseThis As ToolStripMenuItem
    Friend WithEvents tssSepa1 As ToolStripSeparator
    Friend WithEvents Panel1 As Panel
    Friend WithEvents rdoFrame As RadioButton
    Friend WithEvents rdoSquare As RadioButton
    Friend WithEvents rdoCircle As RadioButton
    Friend WithEvents rdoNormal As RadioButton
    Friend WithEvents Label1 As Label
End Class
