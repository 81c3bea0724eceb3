<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewInvoiceFrm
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
        Me.label4 = New System.Windows.Forms.Label()
        Me.extentionsGrd = New System.Windows.Forms.DataGridView()
        Me.label3 = New System.Windows.Forms.Label()
        Me.paymentGrd = New System.Windows.Forms.DataGridView()
        Me.panel8 = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.bodyGrd = New System.Windows.Forms.DataGridView()
        Me.panel6 = New System.Windows.Forms.Panel()
        Me.panel10 = New System.Windows.Forms.Panel()
        Me.panel5 = New System.Windows.Forms.Panel()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.selectedFilePathTxt = New System.Windows.Forms.TextBox()
        Me.button2 = New System.Windows.Forms.Button()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.headerGrd = New System.Windows.Forms.DataGridView()
        Me.panel7 = New System.Windows.Forms.Panel()
        Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.panel9 = New System.Windows.Forms.Panel()
        CType(Me.extentionsGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.paymentGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel8.SuspendLayout()
        CType(Me.bodyGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel6.SuspendLayout()
        Me.panel10.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.panel4.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        CType(Me.headerGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel7.SuspendLayout()
        Me.panel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Dock = System.Windows.Forms.DockStyle.Right
        Me.label4.Location = New System.Drawing.Point(890, 0)
        Me.label4.Name = "label4"
        Me.label4.Padding = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.label4.Size = New System.Drawing.Size(136, 16)
        Me.label4.TabIndex = 0
        Me.label4.Text = "اطلاعات اضافی صورتحساب"
        '
        'extentionsGrd
        '
        Me.extentionsGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.extentionsGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.extentionsGrd.Location = New System.Drawing.Point(0, 26)
        Me.extentionsGrd.Name = "extentionsGrd"
        Me.extentionsGrd.Size = New System.Drawing.Size(1026, 74)
        Me.extentionsGrd.TabIndex = 1
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Dock = System.Windows.Forms.DockStyle.Right
        Me.label3.Location = New System.Drawing.Point(888, 0)
        Me.label3.Name = "label3"
        Me.label3.Padding = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.label3.Size = New System.Drawing.Size(138, 16)
        Me.label3.TabIndex = 0
        Me.label3.Text = "اطلاعات پرداخت صورتحساب"
        '
        'paymentGrd
        '
        Me.paymentGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.paymentGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paymentGrd.Location = New System.Drawing.Point(0, 27)
        Me.paymentGrd.Name = "paymentGrd"
        Me.paymentGrd.Size = New System.Drawing.Size(1026, 73)
        Me.paymentGrd.TabIndex = 1
        '
        'panel8
        '
        Me.panel8.Controls.Add(Me.label3)
        Me.panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel8.Location = New System.Drawing.Point(0, 0)
        Me.panel8.Name = "panel8"
        Me.panel8.Size = New System.Drawing.Size(1026, 27)
        Me.panel8.TabIndex = 0
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.label2.Location = New System.Drawing.Point(900, 0)
        Me.label2.Name = "label2"
        Me.label2.Padding = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.label2.Size = New System.Drawing.Size(126, 16)
        Me.label2.TabIndex = 0
        Me.label2.Text = "اطلاعات بادی صورتحساب"
        '
        'bodyGrd
        '
        Me.bodyGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.bodyGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bodyGrd.Location = New System.Drawing.Point(0, 25)
        Me.bodyGrd.Name = "bodyGrd"
        Me.bodyGrd.Size = New System.Drawing.Size(1026, 210)
        Me.bodyGrd.TabIndex = 1
        '
        'panel6
        '
        Me.panel6.Controls.Add(Me.label2)
        Me.panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel6.Location = New System.Drawing.Point(0, 0)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(1026, 25)
        Me.panel6.TabIndex = 0
        '
        'panel10
        '
        Me.panel10.Controls.Add(Me.label4)
        Me.panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel10.Location = New System.Drawing.Point(0, 0)
        Me.panel10.Name = "panel10"
        Me.panel10.Size = New System.Drawing.Size(1026, 26)
        Me.panel10.TabIndex = 0
        '
        'panel5
        '
        Me.panel5.Controls.Add(Me.bodyGrd)
        Me.panel5.Controls.Add(Me.panel6)
        Me.panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel5.Location = New System.Drawing.Point(0, 351)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(1026, 235)
        Me.panel5.TabIndex = 13
        '
        'panel4
        '
        Me.panel4.Controls.Add(Me.Button4)
        Me.panel4.Controls.Add(Me.ComboBox1)
        Me.panel4.Controls.Add(Me.Label5)
        Me.panel4.Controls.Add(Me.TextBox1)
        Me.panel4.Controls.Add(Me.selectedFilePathTxt)
        Me.panel4.Controls.Add(Me.button2)
        Me.panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel4.Location = New System.Drawing.Point(0, 0)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(1026, 41)
        Me.panel4.TabIndex = 12
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(402, 9)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(91, 23)
        Me.Button4.TabIndex = 16
        Me.Button4.Text = "ارسال گروهی"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(0, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(174, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(874, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "آخرین فایل انتخاب شده"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(658, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(210, 21)
        Me.TextBox1.TabIndex = 2
        '
        'selectedFilePathTxt
        '
        Me.selectedFilePathTxt.Location = New System.Drawing.Point(21, 14)
        Me.selectedFilePathTxt.Name = "selectedFilePathTxt"
        Me.selectedFilePathTxt.ReadOnly = True
        Me.selectedFilePathTxt.Size = New System.Drawing.Size(357, 21)
        Me.selectedFilePathTxt.TabIndex = 2
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(526, 7)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(107, 28)
        Me.button2.TabIndex = 1
        Me.button2.Text = "انتخاب فایل جیسون"
        Me.button2.UseVisualStyleBackColor = True
        '
        'panel3
        '
        Me.panel3.Controls.Add(Me.label1)
        Me.panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel3.Location = New System.Drawing.Point(0, 0)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(1026, 21)
        Me.panel3.TabIndex = 0
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.label1.Location = New System.Drawing.Point(903, 0)
        Me.label1.Name = "label1"
        Me.label1.Padding = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.label1.Size = New System.Drawing.Size(123, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "اطلاعات هدر صورتحساب"
        '
        'panel1
        '
        Me.panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel1.Controls.Add(Me.button3)
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel1.Location = New System.Drawing.Point(0, 586)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(1026, 36)
        Me.panel1.TabIndex = 10
        '
        'button3
        '
        Me.button3.Dock = System.Windows.Forms.DockStyle.Left
        Me.button3.Location = New System.Drawing.Point(0, 0)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(76, 36)
        Me.button3.TabIndex = 3
        Me.button3.Text = "برگشت"
        Me.button3.UseVisualStyleBackColor = True
        '
        'button1
        '
        Me.button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.button1.Location = New System.Drawing.Point(950, 0)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(76, 36)
        Me.button1.TabIndex = 0
        Me.button1.Text = "ارسال"
        Me.button1.UseVisualStyleBackColor = True
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.headerGrd)
        Me.panel2.Controls.Add(Me.panel3)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel2.Location = New System.Drawing.Point(0, 241)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(1026, 110)
        Me.panel2.TabIndex = 11
        '
        'headerGrd
        '
        Me.headerGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.headerGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerGrd.Location = New System.Drawing.Point(0, 21)
        Me.headerGrd.Name = "headerGrd"
        Me.headerGrd.Size = New System.Drawing.Size(1026, 89)
        Me.headerGrd.TabIndex = 1
        '
        'panel7
        '
        Me.panel7.Controls.Add(Me.paymentGrd)
        Me.panel7.Controls.Add(Me.panel8)
        Me.panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel7.Location = New System.Drawing.Point(0, 141)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(1026, 100)
        Me.panel7.TabIndex = 14
        '
        'openFileDialog1
        '
        Me.openFileDialog1.DefaultExt = "json"
        Me.openFileDialog1.FileName = "openDg"
        Me.openFileDialog1.Title = "انتخاب فایل صورتحساب"
        '
        'panel9
        '
        Me.panel9.Controls.Add(Me.extentionsGrd)
        Me.panel9.Controls.Add(Me.panel10)
        Me.panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel9.Location = New System.Drawing.Point(0, 41)
        Me.panel9.Name = "panel9"
        Me.panel9.Size = New System.Drawing.Size(1026, 100)
        Me.panel9.TabIndex = 15
        '
        'NewInvoiceFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1026, 622)
        Me.ControlBox = False
        Me.Controls.Add(Me.panel5)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel7)
        Me.Controls.Add(Me.panel9)
        Me.Controls.Add(Me.panel4)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "NewInvoiceFrm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "فرم ارسال صورتحساب"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.extentionsGrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.paymentGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel8.ResumeLayout(False)
        Me.panel8.PerformLayout()
        CType(Me.bodyGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel6.ResumeLayout(False)
        Me.panel6.PerformLayout()
        Me.panel10.ResumeLayout(False)
        Me.panel10.PerformLayout()
        Me.panel5.ResumeLayout(False)
        Me.panel4.ResumeLayout(False)
        Me.panel4.PerformLayout()
        Me.panel3.ResumeLayout(False)
        Me.panel3.PerformLayout()
        Me.panel1.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        CType(Me.headerGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel7.ResumeLayout(False)
        Me.panel9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents extentionsGrd As System.Windows.Forms.DataGridView
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents paymentGrd As System.Windows.Forms.DataGridView
    Private WithEvents panel8 As System.Windows.Forms.Panel
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents bodyGrd As System.Windows.Forms.DataGridView
    Private WithEvents panel6 As System.Windows.Forms.Panel
    Private WithEvents panel10 As System.Windows.Forms.Panel
    Private WithEvents panel5 As System.Windows.Forms.Panel
    Private WithEvents panel4 As System.Windows.Forms.Panel
    Private WithEvents selectedFilePathTxt As System.Windows.Forms.TextBox
    Private WithEvents button2 As System.Windows.Forms.Button
    Private WithEvents panel3 As System.Windows.Forms.Panel
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents headerGrd As System.Windows.Forms.DataGridView
    Private WithEvents panel7 As System.Windows.Forms.Panel
    Private WithEvents openFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As Label
    Public WithEvents button3 As Button
    Public WithEvents TextBox1 As TextBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button4 As Button
End Class
