<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class D_GroupMan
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.dgvGroup = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNewGroup = New System.Windows.Forms.TextBox()
        Me.btnGroupAdd = New System.Windows.Forms.Button()
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.btnGroupDel = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnGroupChange = New System.Windows.Forms.Button()
        Me.ttpGroupMan = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(211, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(181, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(5, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(79, 21)
        Me.OK_Button.TabIndex = 80
        Me.OK_Button.Text = "保存"
        Me.ttpGroupMan.SetToolTip(Me.OK_Button, "一覧の状態を保存して、グループ管理画面を閉じます")
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(96, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(79, 21)
        Me.Cancel_Button.TabIndex = 90
        Me.Cancel_Button.Text = "キャンセル"
        Me.ttpGroupMan.SetToolTip(Me.Cancel_Button, "変更を無視して、グループ管理画面を閉じます")
        '
        'dgvGroup
        '
        Me.dgvGroup.AllowUserToAddRows = False
        Me.dgvGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGroup.Location = New System.Drawing.Point(0, 118)
        Me.dgvGroup.Name = "dgvGroup"
        Me.dgvGroup.RowHeadersWidth = 30
        Me.dgvGroup.RowTemplate.Height = 21
        Me.dgvGroup.Size = New System.Drawing.Size(395, 326)
        Me.dgvGroup.TabIndex = 10
        Me.ttpGroupMan.SetToolTip(Me.dgvGroup, "グループとポインタのリストです" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "個別にグループを変更（及びリネーム）する場合は、直接編集してください" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 450)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 45)
        Me.Panel1.TabIndex = 2
        '
        'txtNewGroup
        '
        Me.txtNewGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewGroup.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.txtNewGroup.Location = New System.Drawing.Point(10, 12)
        Me.txtNewGroup.Name = "txtNewGroup"
        Me.txtNewGroup.Size = New System.Drawing.Size(281, 19)
        Me.txtNewGroup.TabIndex = 1
        Me.ttpGroupMan.SetToolTip(Me.txtNewGroup, "追加したいグループ名を入力")
        '
        'btnGroupAdd
        '
        Me.btnGroupAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGroupAdd.Location = New System.Drawing.Point(297, 10)
        Me.btnGroupAdd.Name = "btnGroupAdd"
        Me.btnGroupAdd.Size = New System.Drawing.Size(91, 23)
        Me.btnGroupAdd.TabIndex = 2
        Me.btnGroupAdd.Text = "グループ追加"
        Me.ttpGroupMan.SetToolTip(Me.btnGroupAdd, "グループを追加します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnGroupAdd.UseVisualStyleBackColor = True
        '
        'cmbGroup
        '
        Me.cmbGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Location = New System.Drawing.Point(10, 60)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(281, 20)
        Me.cmbGroup.TabIndex = 3
        Me.ttpGroupMan.SetToolTip(Me.cmbGroup, "削除したいグループ名を選択" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そのグループに属するポインタは【グループなし】になります")
        '
        'btnGroupDel
        '
        Me.btnGroupDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGroupDel.Location = New System.Drawing.Point(297, 44)
        Me.btnGroupDel.Name = "btnGroupDel"
        Me.btnGroupDel.Size = New System.Drawing.Size(91, 23)
        Me.btnGroupDel.TabIndex = 4
        Me.btnGroupDel.Text = "グループ削除"
        Me.ttpGroupMan.SetToolTip(Me.btnGroupDel, "コンボで選択したグループを削除します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そのグループのポインターは、『グループなし』となります")
        Me.btnGroupDel.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnGroupChange)
        Me.Panel2.Controls.Add(Me.btnGroupDel)
        Me.Panel2.Controls.Add(Me.cmbGroup)
        Me.Panel2.Controls.Add(Me.txtNewGroup)
        Me.Panel2.Controls.Add(Me.btnGroupAdd)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(395, 112)
        Me.Panel2.TabIndex = 3
        '
        'btnGroupChange
        '
        Me.btnGroupChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGroupChange.Location = New System.Drawing.Point(297, 73)
        Me.btnGroupChange.Name = "btnGroupChange"
        Me.btnGroupChange.Size = New System.Drawing.Size(91, 23)
        Me.btnGroupChange.TabIndex = 5
        Me.btnGroupChange.Text = "グループ変更" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ttpGroupMan.SetToolTip(Me.btnGroupChange, "一覧で選択したポインタのグループを、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "コンボで選択したグループに変更します")
        Me.btnGroupChange.UseVisualStyleBackColor = True
        '
        'D_GroupMan
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(395, 495)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvGroup)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "D_GroupMan"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "グループ管理"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dgvGroup As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnGroupAdd As System.Windows.Forms.Button
    Friend WithEvents txtNewGroup As System.Windows.Forms.TextBox
    Friend WithEvents btnGroupDel As System.Windows.Forms.Button
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents ttpGroupMan As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnGroupChange As System.Windows.Forms.Button

End Class
