<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKcMonthly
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
    Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.dgvKcMonthly = New System.Windows.Forms.DataGridView()
    Me.Month = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Kc = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.btCancel = New System.Windows.Forms.Button()
    Me.btApply = New System.Windows.Forms.Button()
    CType(Me.dgvKcMonthly, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'dgvKcMonthly
    '
    Me.dgvKcMonthly.AllowUserToAddRows = False
    Me.dgvKcMonthly.AllowUserToDeleteRows = False
    Me.dgvKcMonthly.AllowUserToResizeRows = False
    Me.dgvKcMonthly.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dgvKcMonthly.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
    DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.dgvKcMonthly.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
    Me.dgvKcMonthly.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvKcMonthly.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Month, Me.Kc})
    Me.dgvKcMonthly.Location = New System.Drawing.Point(12, 12)
    Me.dgvKcMonthly.Name = "dgvKcMonthly"
    Me.dgvKcMonthly.RowHeadersVisible = False
    Me.dgvKcMonthly.Size = New System.Drawing.Size(228, 287)
    Me.dgvKcMonthly.TabIndex = 0
    '
    'Month
    '
    DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    Me.Month.DefaultCellStyle = DataGridViewCellStyle5
    Me.Month.HeaderText = "Month"
    Me.Month.Name = "Month"
    Me.Month.ReadOnly = True
    Me.Month.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'Kc
    '
    DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    Me.Kc.DefaultCellStyle = DataGridViewCellStyle6
    Me.Kc.HeaderText = "Kc"
    Me.Kc.Name = "Kc"
    Me.Kc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'btCancel
    '
    Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btCancel.Location = New System.Drawing.Point(54, 319)
    Me.btCancel.Name = "btCancel"
    Me.btCancel.Size = New System.Drawing.Size(90, 26)
    Me.btCancel.TabIndex = 1
    Me.btCancel.Text = "Cancel"
    Me.btCancel.UseVisualStyleBackColor = True
    '
    'btApply
    '
    Me.btApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btApply.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btApply.Location = New System.Drawing.Point(150, 319)
    Me.btApply.Name = "btApply"
    Me.btApply.Size = New System.Drawing.Size(90, 26)
    Me.btApply.TabIndex = 1
    Me.btApply.Text = "Apply"
    Me.btApply.UseVisualStyleBackColor = True
    '
    'frmKcMonthly
    '
    Me.AcceptButton = Me.btApply
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btCancel
    Me.ClientSize = New System.Drawing.Size(252, 357)
    Me.Controls.Add(Me.btApply)
    Me.Controls.Add(Me.btCancel)
    Me.Controls.Add(Me.dgvKcMonthly)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmKcMonthly"
    Me.Text = "Monthly Crop Factor"
    CType(Me.dgvKcMonthly, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents dgvKcMonthly As DataGridView
  Friend WithEvents btCancel As Button
  Friend WithEvents btApply As Button
  Friend WithEvents Month As DataGridViewTextBoxColumn
  Friend WithEvents Kc As DataGridViewTextBoxColumn
End Class
