<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntryFrm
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
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button12 = New System.Windows.Forms.Button()
        Me.button6 = New System.Windows.Forms.Button()
        Me.button9 = New System.Windows.Forms.Button()
        Me.nam = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(158, 70)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(107, 13)
        Me.label2.TabIndex = 37
        Me.label2.Text = "نرم افزار مالی نمونه"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(179, 46)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(63, 13)
        Me.label1.TabIndex = 36
        Me.label1.Text = "1404/07/01"
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(12, 81)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(140, 23)
        Me.button1.TabIndex = 35
        Me.button1.Text = "استعلام صورتحساب"
        Me.button1.UseVisualStyleBackColor = True
        '
        'button12
        '
        Me.button12.Location = New System.Drawing.Point(12, 110)
        Me.button12.Name = "button12"
        Me.button12.Size = New System.Drawing.Size(140, 23)
        Me.button12.TabIndex = 34
        Me.button12.Text = "خروج از برنامه"
        Me.button12.UseVisualStyleBackColor = True
        '
        'button6
        '
        Me.button6.Location = New System.Drawing.Point(12, 23)
        Me.button6.Name = "button6"
        Me.button6.Size = New System.Drawing.Size(140, 23)
        Me.button6.TabIndex = 33
        Me.button6.Text = "تنظیمات برنامه"
        Me.button6.UseVisualStyleBackColor = True
        '
        'button9
        '
        Me.button9.Location = New System.Drawing.Point(12, 52)
        Me.button9.Name = "button9"
        Me.button9.Size = New System.Drawing.Size(140, 23)
        Me.button9.TabIndex = 32
        Me.button9.Text = "ارسال صورتحساب"
        Me.button9.UseVisualStyleBackColor = True
        '
        'nam
        '
        Me.nam.Enabled = False
        Me.nam.Location = New System.Drawing.Point(0, 0)
        Me.nam.Name = "nam"
        Me.nam.Size = New System.Drawing.Size(262, 21)
        Me.nam.TabIndex = 38
        Me.nam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(158, 110)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 21)
        Me.TextBox1.TabIndex = 39
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EntryFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 145)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.nam)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button12)
        Me.Controls.Add(Me.button6)
        Me.Controls.Add(Me.button9)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "EntryFrm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "نرم افزار ارسال صورتحساب به سامانه مودیان مالیاتی"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Private WithEvents button1 As Button
    Private WithEvents button12 As Button
    Private WithEvents button6 As Button
    Private WithEvents button9 As Button
    Friend WithEvents nam As TextBox
    Public WithEvents TextBox1 As TextBox
End Class
