<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.isSandBox = New System.Windows.Forms.CheckBox()
        Me.privateKeyTxt = New System.Windows.Forms.TextBox()
        Me.userNameTxt = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'isSandBox
        '
        Me.isSandBox.AutoSize = True
        Me.isSandBox.Location = New System.Drawing.Point(259, 217)
        Me.isSandBox.Name = "isSandBox"
        Me.isSandBox.Size = New System.Drawing.Size(207, 17)
        Me.isSandBox.TabIndex = 16
        Me.isSandBox.Text = "اتصال به سیستم آزمایشی (سندباکس)"
        Me.isSandBox.UseVisualStyleBackColor = True
        '
        'privateKeyTxt
        '
        Me.privateKeyTxt.Location = New System.Drawing.Point(12, 32)
        Me.privateKeyTxt.Multiline = True
        Me.privateKeyTxt.Name = "privateKeyTxt"
        Me.privateKeyTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.privateKeyTxt.Size = New System.Drawing.Size(491, 179)
        Me.privateKeyTxt.TabIndex = 15
        '
        'userNameTxt
        '
        Me.userNameTxt.Location = New System.Drawing.Point(355, 3)
        Me.userNameTxt.Name = "userNameTxt"
        Me.userNameTxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.userNameTxt.Size = New System.Drawing.Size(148, 21)
        Me.userNameTxt.TabIndex = 14
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(513, 36)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(70, 13)
        Me.label2.TabIndex = 13
        Me.label2.Text = "کلید خصوصی"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(509, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(53, 13)
        Me.label1.TabIndex = 12
        Me.label1.Text = "نام کاربری"
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(501, 271)
        Me.button2.Margin = New System.Windows.Forms.Padding(4)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(88, 28)
        Me.button2.TabIndex = 11
        Me.button2.Text = "ذخیره"
        Me.button2.UseVisualStyleBackColor = True
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(13, 271)
        Me.button1.Margin = New System.Windows.Forms.Padding(4)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(88, 28)
        Me.button1.TabIndex = 10
        Me.button1.Text = "برگشت"
        Me.button1.UseVisualStyleBackColor = True
        '
        'SettingFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(641, 308)
        Me.ControlBox = False
        Me.Controls.Add(Me.isSandBox)
        Me.Controls.Add(Me.privateKeyTxt)
        Me.Controls.Add(Me.userNameTxt)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "SettingFrm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تنظیمات برنامه"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents isSandBox As CheckBox
    Private WithEvents privateKeyTxt As TextBox
    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Public WithEvents userNameTxt As TextBox
    Public WithEvents button1 As Button
    Public WithEvents button2 As Button
End Class
