Imports System.IO
Imports System.Text
Public Class FrmSaveData
    ''' <summary>
    ''' Must be set before the form loads; Load and SaveData both read its columns by the same
    ''' index.
    ''' </summary>
    Public MyDataGridView As DataGridView

    Private Sub FrmSaveData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        CLB_Columns.Items.Clear()
        Dim i As Integer
        ' Entry i stands for grid column i, so CheckedIndices also serves as column indices.
        For i = 0 To MyDataGridView.ColumnCount - 1
            CLB_Columns.Items.Add(MyDataGridView.Columns(i).HeaderText, True)
        Next
    End Sub

    Private Sub Btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Save.Click
        On Error Resume Next
        ' An empty grid ends the click with no message.
        If MyDataGridView.RowCount < 1 Then Exit Sub
        ' Either flag being False refuses the export, before the column check or any dialog.
        If SoftRegTrue = False Or DalvaBexTrue = False Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If CLB_Columns.CheckedIndices.Count = 0 Then
            MessageBox.Show("请选择要导出的列！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim saveFileDialog1 As New SaveFileDialog()
        If RB_Excel.Checked = True Then
            saveFileDialog1.Title = "导出为Excel工作表..."
            saveFileDialog1.Filter = "Execl files (*.xls)|*.xls"
        Else
            saveFileDialog1.Title = "导出为Txt文本格式..."
            saveFileDialog1.Filter = "文本文档(*.txt)|*.txt"
        End If
        saveFileDialog1.RestoreDirectory = True
        If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
        ' Both file types end in the same SaveData, so an .xls file also holds tab-separated text.
        SaveData(saveFileDialog1.FileName)
        MessageBox.Show("成功导出数据!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' 按系统编码写出选中的列：一行表头，每条记录一行，以 Tab 分隔。
    ''' </summary>
    Friend Sub SaveData(ByVal FileName As String)
        ' False overwrites an existing file instead of appending to it.
        Dim sw As New StreamWriter(FileName, False, Encoding.Default)
        Dim Cells As New List(Of String)
        For Each i As Integer In CLB_Columns.CheckedIndices
            ' Header cells get a leading space that data cells lack: ticking columns 1 and 10
            ' writes " 店铺名称<Tab> 电话" above rows like "伊人女装旗舰店<Tab>0249-62430558".
            Cells.Add(" " & MyDataGridView.Columns(i).HeaderText)
        Next
        sw.WriteLine(Join(Cells.ToArray(), vbTab))
        For Each Row As DataGridViewRow In MyDataGridView.Rows
            If Row.IsNewRow = False Then
                Cells.Clear()
                For Each i As Integer In CLB_Columns.CheckedIndices
                    ' Convert.ToString makes Nothing or DBNull an empty string, so a blank cell
                    ' still keeps its tab slot.
                    Cells.Add(Convert.ToString(Row.Cells(i).Value))
                Next
                sw.WriteLine(Join(Cells.ToArray(), vbTab))
            End If
        Next
        sw.Close()
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub
End Class
