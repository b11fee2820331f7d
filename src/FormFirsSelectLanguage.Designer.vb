<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFirsSelectLanguage
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboLanguageList = New System.Windows.Forms.ComboBox
        Me.btnLanguageOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cboLanguageList
        '
        Me.cboLanguageList.FormattingEnabled = True
        Me.cboLanguageList.Items.AddRange(New Object() {"English", "简体中文"})
        Me.cboLanguageList.Location = New System.Drawing.Point(30, 29)
        Me.cboLanguageList.Name = "cboLanguageList"
        Me.cboLanguageList.Size = New System.Drawing.Size(195, 20)
        Me.cboLanguageList.TabIndex = 0
        '
        'btnLanguageOk
        '
        Me.btnLanguageOk.Location = New System.Drawing.Point(236, 54)
        Me.btnLanguageOk.Name = "btnLanguageOk"
        Me.btnLanguageOk.Size = New System.Drawing.Size(66, 23)
        Me.btnLanguageOk.TabIndex = 1
        Me.btnLanguageOk.Text = "OK"
        Me.btnLanguageOk.UseVisualStyleBackColor = True
        '
        'FormFirsSelectLanguage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 89)
        Me.Controls.Add(Me.btnLanguageOk)
        Me.Controls.Add(Me.cboLanguageList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormFirsSelectLanguage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please select a language"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboLanguageList As System.Windows.Forms.ComboBox
    Friend WithEvents btnLanguageOk As System.Windows.Forms.Button
End Class
