<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogCode_Comment
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvLog_Code_Comment = New System.Windows.Forms.DataGridView()
        CType(Me.dgvLog_Code_Comment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvLog_Code_Comment
        '
        Me.dgvLog_Code_Comment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvLog_Code_Comment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvLog_Code_Comment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLog_Code_Comment.Location = New System.Drawing.Point(0, 0)
        Me.dgvLog_Code_Comment.Margin = New System.Windows.Forms.Padding(6)
        Me.dgvLog_Code_Comment.Name = "dgvLog_Code_Comment"
        Me.dgvLog_Code_Comment.RowHeadersVisible = False
        Me.dgvLog_Code_Comment.RowTemplate.Height = 24
        Me.dgvLog_Code_Comment.Size = New System.Drawing.Size(684, 861)
        Me.dgvLog_Code_Comment.TabIndex = 6
        '
        'frmLogCode_Comment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 861)
        Me.Controls.Add(Me.dgvLog_Code_Comment)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmLogCode_Comment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "【系統Log】代碼&中英說明對照表"
        Me.TopMost = True
        CType(Me.dgvLog_Code_Comment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvLog_Code_Comment As System.Windows.Forms.DataGridView
End Class
