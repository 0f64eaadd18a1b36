<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LaserPoitter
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LaserPoitter))
        Me.WatchTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pbxPointer = New System.Windows.Forms.PictureBox()
        Me.cmsTaskTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsTxtALT = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTxtPointerUse = New System.Windows.Forms.ToolStripTextBox()
        Me.tsmContinue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTxtDesign = New System.Windows.Forms.ToolStripTextBox()
        Me.tsmZoomReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTransform = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSquare = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSquareFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUseCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmUseBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTxtStampMenue = New System.Windows.Forms.ToolStripTextBox()
        Me.tsmStampUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmInitialStampForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormNormalNoBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormNNBColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormCircle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormCircleNoBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormNCBColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSquare = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSquareNoBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSNBColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSquareFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSquareFrameNoBitmap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmStampFormSFNBColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFavorite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFavoAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ntfIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.clrDlg = New System.Windows.Forms.ColorDialog()
        Me.MovingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ttpPointer = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.pbxPointer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTaskTray.SuspendLayout()
        Me.SuspendLayout()
        '
        'WatchTimer
        '
        '
        'pbxPointer
        '
        Me.pbxPointer.BackColor = System.Drawing.SystemColors.Control
        Me.pbxPointer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbxPointer.ContextMenuStrip = Me.cmsTaskTray
        Me.pbxPointer.Location = New System.Drawing.Point(0, 0)
        Me.pbxPointer.Name = "pbxPointer"
        Me.pbxPointer.Size = New System.Drawing.Size(80, 80)
        Me.pbxPointer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxPointer.TabIndex = 0
        Me.pbxPointer.TabStop = False
        Me.ttpPointer.SetToolTip(Me.pbxPointer, "This is Pointer")
        '
        'cmsTaskTray
        '
        Me.cmsTaskTray.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmsTaskTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTxtALT, Me.ToolStripSeparator6, Me.tsTxtPointerUse, Me.tsmContinue, Me.ToolStripSeparator5, Me.tsTxtDesign, Me.tsmZoomReset, Me.tsmVisible, Me.ToolStripSeparator3, Me.tsmTransform, Me.tsmUseCircle, Me.ToolStripSeparator1, Me.tsmUseBitmap, Me.tsmColor, Me.ToolStripSeparator2, Me.tsTxtStampMenue, Me.tsmStampUP, Me.tsmStampClear, Me.tsmInitialStampForm, Me.ToolStripSeparator7, Me.tsmFavorite, Me.ToolStripSeparator4, Me.tsmClose})
        Me.cmsTaskTray.Name = "cmsTaskTray"
        Me.cmsTaskTray.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.cmsTaskTray.ShowCheckMargin = True
        Me.cmsTaskTray.ShowImageMargin = False
        Me.cmsTaskTray.Size = New System.Drawing.Size(261, 410)
        '
        'tsTxtALT
        '
        Me.tsTxtALT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tsTxtALT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsTxtALT.Name = "tsTxtALT"
        Me.tsTxtALT.ReadOnly = True
        Me.tsTxtALT.Size = New System.Drawing.Size(200, 12)
        Me.tsTxtALT.Text = "Altキーでポインタを分離<>合体"
        Me.tsTxtALT.ToolTipText = "任意の場所でAltキーを押すと、マウスとポインタが分離します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ポインタは、そのままクリックするとスタンプになります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "スタンプにしない場合は、本メニューの　マウスにポインタを合体　を選択します。"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(257, 6)
        '
        'tsTxtPointerUse
        '
        Me.tsTxtPointerUse.BackColor = System.Drawing.SystemColors.Menu
        Me.tsTxtPointerUse.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsTxtPointerUse.Name = "tsTxtPointerUse"
        Me.tsTxtPointerUse.Size = New System.Drawing.Size(200, 20)
        Me.tsTxtPointerUse.Text = "ポインタ操作"
        '
        'tsmContinue
        '
        Me.tsmContinue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tsmContinue.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsmContinue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmContinue.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsmContinue.Name = "tsmContinue"
        Me.tsmContinue.Size = New System.Drawing.Size(260, 22)
        Me.tsmContinue.Text = "マウスにポインタを合体"
        Me.tsmContinue.ToolTipText = "すぐにポインタをマウスカーソルに合体します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Altキー長押しと同じです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(257, 6)
        '
        'tsTxtDesign
        '
        Me.tsTxtDesign.BackColor = System.Drawing.SystemColors.Menu
        Me.tsTxtDesign.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsTxtDesign.Name = "tsTxtDesign"
        Me.tsTxtDesign.Size = New System.Drawing.Size(200, 19)
        Me.tsTxtDesign.Text = "ポインタ形状変更"
        '
        'tsmZoomReset
        '
        Me.tsmZoomReset.Name = "tsmZoomReset"
        Me.tsmZoomReset.Size = New System.Drawing.Size(260, 22)
        Me.tsmZoomReset.Text = "形状をリセット"
        Me.tsmZoomReset.ToolTipText = "デフォルトのポインタに戻します"
        '
        'tsmVisible
        '
        Me.tsmVisible.Checked = True
        Me.tsmVisible.CheckOnClick = True
        Me.tsmVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmVisible.Name = "tsmVisible"
        Me.tsmVisible.Size = New System.Drawing.Size(260, 22)
        Me.tsmVisible.Text = "表示/非表示"
        Me.tsmVisible.ToolTipText = "画面から一時的に見えなくします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ctrl+Shiftで、半透明表示になるので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "クリックし" & _
    "て表示状態に戻します"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(257, 6)
        '
        'tsmTransform
        '
        Me.tsmTransform.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNormal, Me.tsmCircle, Me.tsmSquare, Me.tsmSquareFrame})
        Me.tsmTransform.Name = "tsmTransform"
        Me.tsmTransform.Size = New System.Drawing.Size(260, 22)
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
        Me.tsmUseCircle.Size = New System.Drawing.Size(260, 22)
        Me.tsmUseCircle.Text = "輪にする/しない"
        Me.tsmUseCircle.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(257, 6)
        '
        'tsmUseBitmap
        '
        Me.tsmUseBitmap.Checked = True
        Me.tsmUseBitmap.CheckOnClick = True
        Me.tsmUseBitmap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmUseBitmap.Name = "tsmUseBitmap"
        Me.tsmUseBitmap.Size = New System.Drawing.Size(260, 22)
        Me.tsmUseBitmap.Text = "画像を表示/非表示"
        '
        'tsmColor
        '
        Me.tsmColor.Name = "tsmColor"
        Me.tsmColor.Size = New System.Drawing.Size(260, 22)
        Me.tsmColor.Text = "カラーの変更"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(257, 6)
        '
        'tsTxtStampMenue
        '
        Me.tsTxtStampMenue.BackColor = System.Drawing.SystemColors.Menu
        Me.tsTxtStampMenue.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsTxtStampMenue.Name = "tsTxtStampMenue"
        Me.tsTxtStampMenue.Size = New System.Drawing.Size(200, 19)
        Me.tsTxtStampMenue.Text = "スタンプ操作"
        '
        'tsmStampUP
        '
        Me.tsmStampUP.Checked = True
        Me.tsmStampUP.CheckOnClick = True
        Me.tsmStampUP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmStampUP.Name = "tsmStampUP"
        Me.tsmStampUP.Size = New System.Drawing.Size(260, 22)
        Me.tsmStampUP.Text = "全スタンプの表示/非表示"
        Me.tsmStampUP.ToolTipText = "全スタンプに対し、一括で非表示/表示にします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一部のスタンプを再表示する場合は、Ctrl+Shiftで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "半透明化し、必要なスタンプをクリックして表示状態にします"
        '
        'tsmStampClear
        '
        Me.tsmStampClear.Name = "tsmStampClear"
        Me.tsmStampClear.Size = New System.Drawing.Size(260, 22)
        Me.tsmStampClear.Text = "全スタンプを削除"
        Me.tsmStampClear.ToolTipText = "表示中のスタンプを一括削除します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存してあるデータは削除しません"
        '
        'tsmInitialStampForm
        '
        Me.tsmInitialStampForm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStampFormNormal, Me.tsmStampFormNormalNoBitmap, Me.tsmStampFormCircle, Me.tsmStampFormCircleNoBitmap, Me.tsmStampFormSquare, Me.tsmStampFormSquareNoBitmap, Me.tsmStampFormSquareFrame, Me.tsmStampFormSquareFrameNoBitmap})
        Me.tsmInitialStampForm.Name = "tsmInitialStampForm"
        Me.tsmInitialStampForm.Size = New System.Drawing.Size(260, 22)
        Me.tsmInitialStampForm.Text = "スタンプ作成時の形"
        Me.tsmInitialStampForm.ToolTipText = "この項目にチェックがある場合、サブメニューの選択形状で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "スタンプを作成します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画像とサイズは、ポインタと同じに" & _
    "なりますが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "色は更にサブメニューで指定できます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "輪・枠の幅はデフォルト値です"
        '
        'tsmStampFormNormal
        '
        Me.tsmStampFormNormal.Checked = True
        Me.tsmStampFormNormal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmStampFormNormal.Name = "tsmStampFormNormal"
        Me.tsmStampFormNormal.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormNormal.Text = "丸"
        '
        'tsmStampFormNormalNoBitmap
        '
        Me.tsmStampFormNormalNoBitmap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStampFormNNBColor})
        Me.tsmStampFormNormalNoBitmap.Name = "tsmStampFormNormalNoBitmap"
        Me.tsmStampFormNormalNoBitmap.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormNormalNoBitmap.Text = "丸（画像なし）"
        '
        'tsmStampFormNNBColor
        '
        Me.tsmStampFormNNBColor.Name = "tsmStampFormNNBColor"
        Me.tsmStampFormNNBColor.Size = New System.Drawing.Size(152, 22)
        Me.tsmStampFormNNBColor.Text = "色の選択"
        '
        'tsmStampFormCircle
        '
        Me.tsmStampFormCircle.Name = "tsmStampFormCircle"
        Me.tsmStampFormCircle.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormCircle.Text = "輪"
        '
        'tsmStampFormCircleNoBitmap
        '
        Me.tsmStampFormCircleNoBitmap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStampFormNCBColor})
        Me.tsmStampFormCircleNoBitmap.Name = "tsmStampFormCircleNoBitmap"
        Me.tsmStampFormCircleNoBitmap.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormCircleNoBitmap.Text = "輪（画像なし）"
        '
        'tsmStampFormNCBColor
        '
        Me.tsmStampFormNCBColor.Name = "tsmStampFormNCBColor"
        Me.tsmStampFormNCBColor.Size = New System.Drawing.Size(118, 22)
        Me.tsmStampFormNCBColor.Text = "色の選択"
        '
        'tsmStampFormSquare
        '
        Me.tsmStampFormSquare.Name = "tsmStampFormSquare"
        Me.tsmStampFormSquare.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormSquare.Text = "四角"
        '
        'tsmStampFormSquareNoBitmap
        '
        Me.tsmStampFormSquareNoBitmap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStampFormSNBColor})
        Me.tsmStampFormSquareNoBitmap.Name = "tsmStampFormSquareNoBitmap"
        Me.tsmStampFormSquareNoBitmap.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormSquareNoBitmap.Text = "四角（画像なし）"
        '
        'tsmStampFormSNBColor
        '
        Me.tsmStampFormSNBColor.Name = "tsmStampFormSNBColor"
        Me.tsmStampFormSNBColor.Size = New System.Drawing.Size(118, 22)
        Me.tsmStampFormSNBColor.Text = "色の選択"
        '
        'tsmStampFormSquareFrame
        '
        Me.tsmStampFormSquareFrame.Name = "tsmStampFormSquareFrame"
        Me.tsmStampFormSquareFrame.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormSquareFrame.Text = "四角枠"
        '
        'tsmStampFormSquareFrameNoBitmap
        '
        Me.tsmStampFormSquareFrameNoBitmap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmStampFormSFNBColor})
        Me.tsmStampFormSquareFrameNoBitmap.Name = "tsmStampFormSquareFrameNoBitmap"
        Me.tsmStampFormSquareFrameNoBitmap.Size = New System.Drawing.Size(178, 22)
        Me.tsmStampFormSquareFrameNoBitmap.Text = "四角枠（画像なし）"
        '
        'tsmStampFormSFNBColor
        '
        Me.tsmStampFormSFNBColor.Name = "tsmStampFormSFNBColor"
        Me.tsmStampFormSFNBColor.Size = New System.Drawing.Size(118, 22)
        Me.tsmStampFormSFNBColor.Text = "色の選択"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(257, 6)
        '
        'tsmFavorite
        '
        Me.tsmFavorite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFavoAdd})
        Me.tsmFavorite.Name = "tsmFavorite"
        Me.tsmFavorite.Size = New System.Drawing.Size(260, 22)
        Me.tsmFavorite.Text = "お気に入り"
        '
        'tsmFavoAdd
        '
        Me.tsmFavoAdd.Name = "tsmFavoAdd"
        Me.tsmFavoAdd.Size = New System.Drawing.Size(250, 22)
        Me.tsmFavoAdd.Text = "このポインタをお気に入りに追加"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(257, 6)
        '
        'tsmClose
        '
        Me.tsmClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsmClose.Name = "tsmClose"
        Me.tsmClose.Size = New System.Drawing.Size(260, 22)
        Me.tsmClose.Text = "終了"
        Me.tsmClose.ToolTipText = "レーザーポイッターを終了します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "終了時のポインタデータは次回起動時用にお気に入りとして保存します"
        '
        'ntfIcon
        '
        Me.ntfIcon.ContextMenuStrip = Me.cmsTaskTray
        Me.ntfIcon.Icon = CType(resources.GetObject("ntfIcon.Icon"), System.Drawing.Icon)
        Me.ntfIcon.Text = "レーザーポイッター"
        Me.ntfIcon.Visible = True
        '
        'clrDlg
        '
        Me.clrDlg.AnyColor = True
        Me.clrDlg.FullOpen = True
        Me.clrDlg.ShowHelp = True
        '
        'MovingTimer
        '
        Me.MovingTimer.Interval = 10
        '
        'LaserPoitter
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DeepPink
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(128, 80)
        Me.Controls.Add(Me.pbxPointer)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LaserPoitter"
        Me.ShowInTaskbar = False
        Me.Text = "LaserPoitter"
        Me.ttpPointer.SetToolTip(Me, "This is Pointer")
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Transparent
        CType(Me.pbxPointer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTaskTray.ResumeLayout(False)
        Me.cmsTaskTray.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WatchTimer As System.Windows.Forms.Timer
    Friend WithEvents pbxPointer As System.Windows.Forms.PictureBox
    Friend WithEvents ntfIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmsTaskTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoomReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmVisible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampUP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmStampClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clrDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents tsmUseBitmap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmContinue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmUseCircle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmInitialStampForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormNormalNoBitmap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormCircle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormCircleNoBitmap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormNNBColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormNCBColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsTxtPointerUse As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsTxtDesign As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsTxtStampMenue As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsTxtALT As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MovingTimer As System.Windows.Forms.Timer
    Friend WithEvents ttpPointer As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmFavorite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFavoAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTransform As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCircle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSquare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSquareFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSquare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSquareNoBitmap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSquareFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSquareFrameNoBitmap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSNBColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmStampFormSFNBColor As System.Windows.Forms.ToolStripMenuItem
End Class
