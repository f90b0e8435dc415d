<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Utility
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SJIS_Button = New System.Windows.Forms.RadioButton()
        Me.Patch_link = New System.Windows.Forms.LinkLabel()
        Me.Warning_Msg = New System.Windows.Forms.Label()
        Me.UTF_Button = New System.Windows.Forms.RadioButton()
        Me.OK_button = New System.Windows.Forms.Button()
        Me.Cancel_button = New System.Windows.Forms.Button()
        Me.Apply_button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AppCombobox = New System.Windows.Forms.ComboBox()
        Me.CurrentCode = New System.Windows.Forms.Label()
        Me.ToolTipUTF = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipSJIS = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "現在の文字コード設定"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SJIS_Button)
        Me.GroupBox1.Controls.Add(Me.Patch_link)
        Me.GroupBox1.Controls.Add(Me.Warning_Msg)
        Me.GroupBox1.Controls.Add(Me.UTF_Button)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 70)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(335, 88)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "設定する文字コード"
        '
        'SJIS_Button
        '
        Me.SJIS_Button.AutoSize = True
        Me.SJIS_Button.Location = New System.Drawing.Point(7, 57)
        Me.SJIS_Button.Name = "SJIS_Button"
        Me.SJIS_Button.Size = New System.Drawing.Size(68, 16)
        Me.SJIS_Button.TabIndex = 1
        Me.SJIS_Button.TabStop = True
        Me.SJIS_Button.Text = "Shift_JIS"
        Me.SJIS_Button.UseVisualStyleBackColor = True
        '
        'Patch_link
        '
        Me.Patch_link.AutoSize = True
        Me.Patch_link.Location = New System.Drawing.Point(116, 67)
        Me.Patch_link.Name = "Patch_link"
        Me.Patch_link.Size = New System.Drawing.Size(31, 12)
        Me.Patch_link.TabIndex = 4
        Me.Patch_link.TabStop = True
        Me.Patch_link.Text = "パッチ"
        Me.Patch_link.Visible = False
        '
        'Warning_Msg
        '
        Me.Warning_Msg.AutoSize = True
        Me.Warning_Msg.ForeColor = System.Drawing.Color.Red
        Me.Warning_Msg.Location = New System.Drawing.Point(116, 23)
        Me.Warning_Msg.Name = "Warning_Msg"
        Me.Warning_Msg.Size = New System.Drawing.Size(0, 12)
        Me.Warning_Msg.TabIndex = 3
        '
        'UTF_Button
        '
        Me.UTF_Button.AutoSize = True
        Me.UTF_Button.Location = New System.Drawing.Point(7, 19)
        Me.UTF_Button.Name = "UTF_Button"
        Me.UTF_Button.Size = New System.Drawing.Size(57, 16)
        Me.UTF_Button.TabIndex = 0
        Me.UTF_Button.TabStop = True
        Me.UTF_Button.Text = "UTF-8"
        Me.UTF_Button.UseVisualStyleBackColor = True
        '
        'OK_button
        '
        Me.OK_button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_button.Location = New System.Drawing.Point(112, 167)
        Me.OK_button.Name = "OK_button"
        Me.OK_button.Size = New System.Drawing.Size(75, 23)
        Me.OK_button.TabIndex = 4
        Me.OK_button.Text = "OK"
        Me.OK_button.UseVisualStyleBackColor = True
        '
        'Cancel_button
        '
        Me.Cancel_button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_button.Location = New System.Drawing.Point(193, 167)
        Me.Cancel_button.Name = "Cancel_button"
        Me.Cancel_button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_button.TabIndex = 5
        Me.Cancel_button.Text = "キャンセル"
        Me.Cancel_button.UseVisualStyleBackColor = True
        '
        'Apply_button
        '
        Me.Apply_button.Location = New System.Drawing.Point(274, 167)
        Me.Apply_button.Name = "Apply_button"
        Me.Apply_button.Size = New System.Drawing.Size(75, 23)
        Me.Apply_button.TabIndex = 6
        Me.Apply_button.Text = "適用"
        Me.Apply_button.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "対象アプリケーション"
        '
        'AppCombobox
        '
        Me.AppCombobox.FormattingEnabled = True
        Me.AppCombobox.Location = New System.Drawing.Point(145, 9)
        Me.AppCombobox.Name = "AppCombobox"
        Me.AppCombobox.Size = New System.Drawing.Size(204, 20)
        Me.AppCombobox.TabIndex = 1
        '
        'CurrentCode
        '
        Me.CurrentCode.AutoSize = True
        Me.CurrentCode.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CurrentCode.Location = New System.Drawing.Point(145, 41)
        Me.CurrentCode.Name = "CurrentCode"
        Me.CurrentCode.Size = New System.Drawing.Size(0, 12)
        Me.CurrentCode.TabIndex = 7
        '
        'ToolTipUTF
        '
        Me.ToolTipUTF.ToolTipTitle = "文字コードを UTF-8 に設定"
        '
        'ToolTipSJIS
        '
        Me.ToolTipSJIS.ToolTipTitle = "文字コードを Shift_JIS に設定"
        '
        'Utility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_button
        Me.ClientSize = New System.Drawing.Size(361, 200)
        Me.Controls.Add(Me.CurrentCode)
        Me.Controls.Add(Me.AppCombobox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Apply_button)
        Me.Controls.Add(Me.Cancel_button)
        Me.Controls.Add(Me.OK_button)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Utility"
        Me.ShowIcon = False
        Me.Text = "シェープファイル文字コード設定ユーティリティ"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UTF_Button As System.Windows.Forms.RadioButton
    Friend WithEvents OK_button As System.Windows.Forms.Button
    Friend WithEvents Cancel_button As System.Windows.Forms.Button
    Friend WithEvents Apply_button As System.Windows.Forms.Button
    Friend WithEvents Warning_Msg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AppCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents CurrentCode As System.Windows.Forms.Label
    Friend WithEvents Patch_link As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTipUTF As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipSJIS As System.Windows.Forms.ToolTip
    Friend WithEvents SJIS_Button As System.Windows.Forms.RadioButton
End Class
