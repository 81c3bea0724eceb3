<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InqueryResualtFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.dataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.erorrsGrd = New System.Windows.Forms.DataGridView()
        Me.panel5 = New System.Windows.Forms.Panel()
        Me.panel6 = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.warningGrd = New System.Windows.Forms.DataGridView()
        Me.dataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.confirmationReferenceNumberLb = New System.Windows.Forms.Label()
        Me.invoiceStatus = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.button1 = New System.Windows.Forms.Button()
        CType(Me.erorrsGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel5.SuspendLayout()
        Me.panel6.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.panel4.SuspendLayout()
        CType(Me.warningGrd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.label1.Location = New System.Drawing.Point(580, 0)
        Me.label1.Name = "label1"
        Me.label1.Padding = New System.Windows.Forms.Padding(0, 10, 10, 0)
        Me.label1.Size = New System.Drawing.Size(440, 23)
        Me.label1.TabIndex = 8
        Me.label1.Text = "فهرست خطاها - وقوع این موارد مانع قطعی شدن صورتحساب میشود و بایستی برطرف شوند"
        '
        'dataGridViewTextBoxColumn4
        '
        Me.dataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dataGridViewTextBoxColumn4.DataPropertyName = "Msg"
        Me.dataGridViewTextBoxColumn4.FillWeight = 30.94563!
        Me.dataGridViewTextBoxColumn4.HeaderText = "شرح خطا"
        Me.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4"
        Me.dataGridViewTextBoxColumn4.ReadOnly = True
        '
        'dataGridViewTextBoxColumn3
        '
        Me.dataGridViewTextBoxColumn3.DataPropertyName = "Code"
        Me.dataGridViewTextBoxColumn3.FillWeight = 48.22696!
        Me.dataGridViewTextBoxColumn3.HeaderText = "کد خطا"
        Me.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3"
        Me.dataGridViewTextBoxColumn3.ReadOnly = True
        Me.dataGridViewTextBoxColumn3.Width = 64
        '
        'erorrsGrd
        '
        Me.erorrsGrd.AllowUserToAddRows = False
        Me.erorrsGrd.AllowUserToDeleteRows = False
        Me.erorrsGrd.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.erorrsGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.erorrsGrd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dataGridViewTextBoxColumn3, Me.dataGridViewTextBoxColumn4})
        Me.erorrsGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.erorrsGrd.Location = New System.Drawing.Point(0, 35)
        Me.erorrsGrd.Name = "erorrsGrd"
        Me.erorrsGrd.ReadOnly = True
        Me.erorrsGrd.Size = New System.Drawing.Size(1020, 269)
        Me.erorrsGrd.TabIndex = 10
        '
        'panel5
        '
        Me.panel5.Controls.Add(Me.erorrsGrd)
        Me.panel5.Controls.Add(Me.panel6)
        Me.panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel5.Location = New System.Drawing.Point(0, 35)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(1020, 304)
        Me.panel5.TabIndex = 15
        '
        'panel6
        '
        Me.panel6.Controls.Add(Me.label1)
        Me.panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel6.Location = New System.Drawing.Point(0, 0)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(1020, 35)
        Me.panel6.TabIndex = 9
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.label2.Location = New System.Drawing.Point(631, 0)
        Me.label2.Name = "label2"
        Me.label2.Padding = New System.Windows.Forms.Padding(0, 10, 10, 0)
        Me.label2.Size = New System.Drawing.Size(389, 23)
        Me.label2.TabIndex = 8
        Me.label2.Text = "فهرست هشدارها - وقوع این موارد خللی در قطعی شدن صورتحساب ایجاد نمیکند"
        '
        'panel3
        '
        Me.panel3.Controls.Add(Me.label2)
        Me.panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel3.Location = New System.Drawing.Point(0, 0)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(1020, 35)
        Me.panel3.TabIndex = 8
        '
        'panel4
        '
        Me.panel4.Controls.Add(Me.warningGrd)
        Me.panel4.Controls.Add(Me.panel3)
        Me.panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel4.Location = New System.Drawing.Point(0, 339)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(1020, 248)
        Me.panel4.TabIndex = 14
        '
        'warningGrd
        '
        Me.warningGrd.AllowUserToAddRows = False
        Me.warningGrd.AllowUserToDeleteRows = False
        Me.warningGrd.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.warningGrd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.warningGrd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dataGridViewTextBoxColumn1, Me.dataGridViewTextBoxColumn2})
        Me.warningGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.warningGrd.Location = New System.Drawing.Point(0, 35)
        Me.warningGrd.Name = "warningGrd"
        Me.warningGrd.ReadOnly = True
        Me.warningGrd.Size = New System.Drawing.Size(1020, 213)
        Me.warningGrd.TabIndex = 6
        '
        'dataGridViewTextBoxColumn1
        '
        Me.dataGridViewTextBoxColumn1.DataPropertyName = "Code"
        Me.dataGridViewTextBoxColumn1.FillWeight = 121.8274!
        Me.dataGridViewTextBoxColumn1.HeaderText = "کد هشدار"
        Me.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1"
        Me.dataGridViewTextBoxColumn1.ReadOnly = True
        Me.dataGridViewTextBoxColumn1.Width = 79
        '
        'dataGridViewTextBoxColumn2
        '
        Me.dataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dataGridViewTextBoxColumn2.DataPropertyName = "Msg"
        Me.dataGridViewTextBoxColumn2.FillWeight = 78.17259!
        Me.dataGridViewTextBoxColumn2.HeaderText = "شرح هشدار"
        Me.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2"
        Me.dataGridViewTextBoxColumn2.ReadOnly = True
        '
        'confirmationReferenceNumberLb
        '
        Me.confirmationReferenceNumberLb.AutoSize = True
        Me.confirmationReferenceNumberLb.Dock = System.Windows.Forms.DockStyle.Right
        Me.confirmationReferenceNumberLb.Location = New System.Drawing.Point(840, 0)
        Me.confirmationReferenceNumberLb.Name = "confirmationReferenceNumberLb"
        Me.confirmationReferenceNumberLb.Padding = New System.Windows.Forms.Padding(0, 10, 10, 0)
        Me.confirmationReferenceNumberLb.Size = New System.Drawing.Size(74, 23)
        Me.confirmationReferenceNumberLb.TabIndex = 1
        Me.confirmationReferenceNumberLb.Text = "شناسه تایید"
        '
        'invoiceStatus
        '
        Me.invoiceStatus.AutoSize = True
        Me.invoiceStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.invoiceStatus.Location = New System.Drawing.Point(914, 0)
        Me.invoiceStatus.Name = "invoiceStatus"
        Me.invoiceStatus.Padding = New System.Windows.Forms.Padding(0, 10, 10, 0)
        Me.invoiceStatus.Size = New System.Drawing.Size(106, 23)
        Me.invoiceStatus.TabIndex = 0
        Me.invoiceStatus.Text = "وضعیت صورتحساب"
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.confirmationReferenceNumberLb)
        Me.panel1.Controls.Add(Me.invoiceStatus)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(1020, 35)
        Me.panel1.TabIndex = 12
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.button1)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 587)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(1020, 32)
        Me.panel2.TabIndex = 13
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(3, 3)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(79, 25)
        Me.button1.TabIndex = 0
        Me.button1.Text = "برگشت"
        Me.button1.UseVisualStyleBackColor = True
        '
        'InqueryResualtFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 619)
        Me.ControlBox = False
        Me.Controls.Add(Me.panel5)
        Me.Controls.Add(Me.panel4)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.panel2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "InqueryResualtFrm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "فرم نمایش نتیجه استعلام صورتحساب"
        CType(Me.erorrsGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel5.ResumeLayout(False)
        Me.panel6.ResumeLayout(False)
        Me.panel6.PerformLayout()
        Me.panel3.ResumeLayout(False)
        Me.panel3.PerformLayout()
        Me.panel4.ResumeLayout(False)
        CType(Me.warningGrd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents label1 As Label
    Private WithEvents dataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Private WithEvents dataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Private WithEvents erorrsGrd As DataGridView
    Private WithEvents panel5 As Panel
    Private WithEvents panel6 As Panel
    Private WithEvents label2 As Label
    Private WithEvents panel3 As Panel
    Private WithEvents panel4 As Panel
    Private WithEvents warningGrd As DataGridView
    Private WithEvents dataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Private WithEvents dataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Private WithEvents confirmationReferenceNumberLb As Label
    Private WithEvents invoiceStatus As Label
    Private WithEvents panel1 As Panel
    Private WithEvents panel2 As Panel
    Private WithEvents button1 As Button
End Class
