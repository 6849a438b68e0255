<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DATA_Form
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DATA_Form))
        Me.MyDataDataGridView = New System.Windows.Forms.DataGridView()
        Me.Pl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DATA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.AsymetricDataButton = New System.Windows.Forms.Button()
        CType(Me.MyDataDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MyDataDataGridView
        '
        Me.MyDataDataGridView.AllowUserToResizeColumns = False
        Me.MyDataDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MyDataDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.MyDataDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.MyDataDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Pl, Me.Pu, Me.DATA})
        Me.MyDataDataGridView.Location = New System.Drawing.Point(12, 12)
        Me.MyDataDataGridView.MultiSelect = False
        Me.MyDataDataGridView.Name = "MyDataDataGridView"
        Me.MyDataDataGridView.RowHeadersVisible = False
        Me.MyDataDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.MyDataDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.MyDataDataGridView.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MyDataDataGridView.Size = New System.Drawing.Size(175, 272)
        Me.MyDataDataGridView.TabIndex = 0
        '
        'Pl
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Pl.DefaultCellStyle = DataGridViewCellStyle3
        Me.Pl.HeaderText = "Delta_fl"
        Me.Pl.Name = "Pl"
        Me.Pl.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Pl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Pl.Width = 50
        '
        'Pu
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Pu.DefaultCellStyle = DataGridViewCellStyle4
        Me.Pu.HeaderText = "Delta_fu"
        Me.Pu.Name = "Pu"
        Me.Pu.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Pu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Pu.Width = 50
        '
        'DATA
        '
        Me.DATA.HeaderText = "Threshold"
        Me.DATA.Name = "DATA"
        Me.DATA.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DATA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DATA.Width = 70
        '
        'DoneButton
        '
        Me.DoneButton.Location = New System.Drawing.Point(12, 290)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(70, 30)
        Me.DoneButton.TabIndex = 1
        Me.DoneButton.Text = "DONE"
        Me.DoneButton.UseVisualStyleBackColor = True
        '
        'AsymetricDataButton
        '
        Me.AsymetricDataButton.Location = New System.Drawing.Point(117, 290)
        Me.AsymetricDataButton.Name = "AsymetricDataButton"
        Me.AsymetricDataButton.Size = New System.Drawing.Size(70, 30)
        Me.AsymetricDataButton.TabIndex = 2
        Me.AsymetricDataButton.Text = "A_DATA?"
        Me.AsymetricDataButton.UseVisualStyleBackColor = True
        Me.AsymetricDataButton.Visible = False
        '
        'DATA_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 388)
        Me.ControlBox = False
        Me.Controls.Add(Me.AsymetricDataButton)
        Me.Controls.Add(Me.DoneButton)
        Me.Controls.Add(Me.MyDataDataGridView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DATA_Form"
        Me.RightToLeftLayout = True
        Me.Text = "Experimental data"
        CType(Me.MyDataDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DoneButton As System.Windows.Forms.Button
    Public WithEvents MyDataDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents AsymetricDataButton As System.Windows.Forms.Button
    Friend WithEvents Pl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DATA As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
