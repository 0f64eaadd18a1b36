<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LaserPoitter_Stamp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LaserPoitter_Stamp))
        Me.pbxSampImage = New System.Windows.Forms.PictureBox()
        Me.cmsStamp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmZoomReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTransform = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSquare = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSquareFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUseCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUseBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveStamp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrVisible = New System.Windows.Forms.Timer(Me.components)
        Me.clrDlg = New System.Windows.Forms.ColorDialog()
        Me.ttpStamp = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.pbxSampImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsStamp.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbxSampImage
        '
        Me.pbxSampImage.BackColor = System.Drawing.SystemColors.Control
        Me.pbxSampImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbxSampImage.ContextMenuStrip = Me.cmsStamp
        Me.pbxSampImage.Location = New System.Drawing.Point(0, 0)
        Me.pbxSampImage.Name = "pbxSampImage"
        Me.pbxSampImage.Size = New System.Drawing.Size(80, 80)
        Me.pbxSampImage.TabIndex = 0
        Me.pbxSampImage.TabStop = False
        Me.ttpStamp.SetToolTip(Me.pbxSampImage, "This is Stamp")
        '
        'cmsStamp
        '
        Me.cmsStamp.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmsStamp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmZoomReset, Me.ToolStripSeparator3, Me.tsmTransform, Me.tsmUseCircle, Me.ToolStripSeparator1, Me.tsmVisible, Me.tsmUseBitmap, Me.tsmColor, Me.ToolStripSeparator2, Me.tsmFavorite, Me.ToolStripSeparator4, Me.tsmClose})
        Me.cmsStamp.Name = "cmsStamp"
        Me.cmsStamp.ShowCheckMargin = True
        Me.cmsStamp.ShowImageMargin = False
        Me.cmsStamp.ShowItemToolTips = False
        Me.cmsStamp.Size = New System.Drawing.Size(233, 226)
        '
        'tsmZoomReset
        '
        Me.tsmZoomReset.Name = "tsmZoomReset"
        Me.tsmZoomReset.Size = New System.Drawing.Size(232, 22)
        Me.tsmZoomReset.Text = "スタンプをリセット"
        Me.tsmZoomReset.ToolTipText = "スタンプ作成時へ戻します"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(229, 6)
        '
        'tsmTransform
        '
        Me.tsmTransform.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNormal, Me.tsmCircle, Me.tsmSquare, Me.tsmSquareFrame})
        Me.tsmTransform.Name = "tsmTransform"
        Me.tsmTransform.Size = New System.Drawing.Size(232, 22)
        Me.tsmTransform.Text = "変形"
        '
        'tsmNormal
        '
        Me.tsmNormal.Name = "tsmNormal"
        Me.tsmNormal.Size = New System.Drawing.Size(152, 22)
        Me.tsmNormal.Text = "丸（通常）"
        '
        'tsmCircle
        '
        Me.tsmCircle.Name = "tsmCircle"
        Me.tsmCircle.Size = New System.Drawing.Size(152, 22)
        Me.tsmCircle.Text = "輪"
        '
        'tsmSquare
        '
        Me.tsmSquare.Name = "tsmSquare"
        Me.tsmSquare.Size = New System.Drawing.Size(152, 22)
        Me.tsmSquare.Text = "四角"
        '
        'tsmSquareFrame
        '
        Me.tsmSquareFrame.Name = "tsmSquareFrame"
        Me.tsmSquareFrame.Size = New System.Drawing.Size(152, 22)
        Me.tsmSquareFrame.Text = "四角枠"
        '
        'tsmUseCircle
        '
        Me.tsmUseCircle.CheckOnClick = True
        Me.tsmUseCircle.Name = "tsmUseCircle"
        Me.tsmUseCircle.Size = New System.Drawing.Size(232, 22)
        Me.tsmUseCircle.Text = "スタンプを輪にする/しない"
        Me.tsmUseCircle.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(229, 6)
        '
        'tsmVisible
        '
        Me.tsmVisible.Checked = True
        Me.tsmVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmVisible.Name = "tsmVisible"
        Me.tsmVisible.Size = New System.Drawing.Size(232, 22)
        Me.tsmVisible.Text = "スタンプの表示/非表示"
        Me.tsmVisible.ToolTipText = "画面から一時的に見えなくします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ctrl+Shiftで、半透明表示になるので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリックして表示状態に戻します"
        '
        'tsmUseBitmap
        '
        Me.tsmUseBitmap.Checked = True
        Me.tsmUseBitmap.CheckOnClick = True
        Me.tsmUseBitmap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmUseBitmap.Name = "tsmUseBitmap"
        Me.tsmUseBitmap.Size = New System.Drawing.Size(232, 22)
        Me.tsmUseBitmap.Text = "スタンプの画像を表示/非表示"
        '
        'tsmColor
        '
        Me.tsmColor.Name = "tsmColor"
        Me.tsmColor.Size = New System.Drawing.Size(232, 22)
        Me.tsmColor.Text = "スタンプカラーの変更"
        Me.tsmColor.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(229, 6)
        '
        'tsmFavorite
        '
        Me.tsmFavorite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSaveStamp})
        Me.tsmFavorite.Name = "tsmFavorite"
        Me.tsmFavorite.Size = New System.Drawing.Size(232, 22)
        Me.tsmFavorite.Text = "お気に入り"
        Me.tsmFavorite.ToolTipText = "お気に入り画面を開きます"
        '
        'tsmSaveStamp
        '
        Me.tsmSaveStamp.Name = "tsmSaveStamp"
        Me.tsmSaveStamp.Size = New System.Drawing.Size(250, 22)
        Me.tsmSaveStamp.Text = "このスタンプをお気に入りに追加"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(229, 6)
        '
        'tsmClose
        '
        Me.tsmClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsmClose.Name = "tsmClose"
        Me.tsmClose.Size = New System.Drawing.Size(232, 22)
        Me.tsmClose.Text = "このスタンプを削除"
        Me.tsmClose.ToolTipText = "画面から削除します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存したものは削除しません"
        '
        'tmrVisible
        '
        '
        'clrDlg
        '
        Me.clrDlg.AnyColor = True
        Me.clrDlg.FullOpen = True
        Me.clrDlg.ShowHelp = True
        '
        'LaserPoitter_Stamp
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DeepPink
        Me.ClientSize = New System.Drawing.Size(128, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbxSampImage)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LaserPoitter_Stamp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "LaserPoitter_Stamp"
        Me.ttpStamp.SetToolTip(Me, "This is Stamp")
        Me.TransparencyKey = System.Drawing.Color.Transparent
        CType(Me.pbxSampImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsStamp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbxSampImage As PictureBox
    Friend WithEvents cmsStamp As ContextMenuStrip
    Friend WithEvents tsmClose As ToolStripMenuItem
    Friend WithEvents tmrVisible As Timer
    Friend WithEvents clrDlg As ColorDialog
    Friend WithEvents tsmUseBitmap As ToolStripMenuItem
    Friend WithEvents tsmColor As ToolStripMenuItem
    Friend WithEvents tsmZoomReset As ToolStripMenuItem
    Friend WithEvents tsmUseCircle As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ttpStamp As ToolTip
    Friend WithEvents tsmVisible As ToolStripMenuItem
    Friend WithEvents tsmFavorite As ToolStripMenuItem
    Friend WithEvents tsmSaveStamp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmTransform As ToolStripMenuItem
    Friend WithEvents tsmNormal As ToolStripMenuItem
    Friend WithEvents tsmCircle As ToolStripMenuItem
    Friend WithEvents tsmSquare As ToolStripMenuItem
    Friend WithEvents tsmSquareFrame As ToolStripMenuItem
End Class
