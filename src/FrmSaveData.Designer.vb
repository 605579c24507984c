<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSaveData
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CLB_Columns = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_Txt = New System.Windows.Forms.RadioButton()
        Me.RB_Excel = New System.Windows.Forms.RadioButton()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CLB_Columns)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 300)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "选择导出的列"
        '
        'CLB_Columns
        '
        Me.CLB_Columns.CheckOnClick = True
        Me.CLB_Columns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CLB_Columns.FormattingEnabled = True
        Me.CLB_Columns.Location = New System.Drawing.Point(3, 17)
        Me.CLB_Columns.Name = "CLB_Columns"
        Me.CLB_Columns.Size = New System.Drawing.Size(194, 280)
        Me.CLB_Columns.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_Txt)
        Me.GroupBox2.Controls.Add(Me.RB_Excel)
        Me.GroupBox2.Location = New System.Drawing.Point(224, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 80)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "导出格式"
        '
        'RB_Excel
        '
        Me.RB_Excel.AutoSize = True
        Me.RB_Excel.Checked = True
        Me.RB_Excel.Location = New System.Drawing.Point(12, 22)
        Me.RB_Excel.Name = "RB_Excel"
        Me.RB_Excel.TabIndex = 0
        Me.RB_Excel.TabStop = True
        Me.RB_Excel.Text = "Excel 工作表(*.xls)"
        '
        'RB_Txt
        '
        Me.RB_Txt.AutoSize = True
        Me.RB_Txt.Location = New System.Drawing.Point(12, 48)
        Me.RB_Txt.Name = "RB_Txt"
        Me.RB_Txt.TabIndex = 1
        Me.RB_Txt.Text = "Txt 文本(*.txt)"
        '
        'Btn_Save
        '
        Me.Btn_Save.Location = New System.Drawing.Point(236, 240)
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.Size = New System.Drawing.Size(120, 28)
        Me.Btn_Save.TabIndex = 2
        Me.Btn_Save.Text = "导出(&S)..."
        '
        'Btn_Close
        '
        Me.Btn_Close.Location = New System.Drawing.Point(236, 280)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(120, 28)
        Me.Btn_Close.TabIndex = 3
        Me.Btn_Close.Text = "关闭(&C)"
        '
        'FrmSaveData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 324)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Save)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmSaveData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "高级导出功能"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CLB_Columns As CheckedListBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RB_Excel As RadioButton
    Friend WithEvents RB_Txt As RadioButton
    Friend WithEvents Btn_Save As Button
    Friend WithEvents Btn_Close As Button
End Class
