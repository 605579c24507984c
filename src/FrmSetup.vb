Imports System.IO
Imports System.Xml
Public Class FrmSetup
    ''' <summary>
    ''' 正在运行的任务：键为任务文件路径，值为它的 FrmGet。
    ''' </summary>
    Public TaskHash As New Hashtable

    Private Sub FrmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTaskList()
    End Sub

    ''' <summary>
    ''' 列出 Task 文件夹中的任务文件，Tag 为任务文件路径。
    ''' </summary>
    Private Sub LoadTaskList()
        Lv_List.Items.Clear()
        ' Without the Task folder the list just stays empty.
        If Directory.Exists(TaskDir) = False Then Exit Sub
        Dim FileName As String
        For Each FileName In Directory.GetFiles(TaskDir, "*.xml")
            Try
                Dim xmldoc As New XmlDocument()
                xmldoc.Load(FileName)
                ' A missing node gives Nothing and InnerText then throws, so a bad file only puts
                ' its name on the status bar and the loop goes on with the next file.
                Dim Item As New ListViewItem(xmldoc.SelectSingleNode("Task/TaskName").InnerText)
                Item.SubItems.Add(xmldoc.SelectSingleNode("Task/ItemContext").InnerText)
                Item.SubItems.Add(xmldoc.SelectSingleNode("Task/FinishNum").InnerText)
                Item.SubItems.Add(xmldoc.SelectSingleNode("Task/Plan").InnerText)
                Item.SubItems.Add(xmldoc.SelectSingleNode("Task/LossTime").InnerText)
                ' Only state "2" gets image 2 (finished); a file left at "1" still shows image 0
                ' after a restart, because image 1 is set only by Btn_Start.
                If xmldoc.SelectSingleNode("Task/TaskState").InnerText = "2" Then
                    Item.ImageIndex = 2
                Else
                    Item.ImageIndex = 0
                End If
                Item.Tag = FileName
                Lv_List.Items.Add(Item)
            Catch ex As Exception
                TxtBar.Text = "读取任务出错：" & FileName & " " & ex.Message
            End Try
        Next
    End Sub

    Private Sub Btn_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Start.Click
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        Dim Item As ListViewItem = Lv_List.SelectedItems(0)
        ' The key is the task file path, so a task that already has a running tab cannot be
        ' started a second time.
        If TaskHash.Contains(Item.Tag) Then
            TxtBar.Text = "任务“" & Item.Text & "”正在运行。"
            Exit Sub
        End If
        CreateTaskDb(Item.Tag)
        Dim frm As New FrmGet
        frm.TaskFilePath = Item.Tag
        frm.VTrue = False
        frm.SoTrue = True
        ' The file says running (1) and the hash holds the form before the tab appears;
        ' TabPageClose undoes both.
        EditTaskState(Item.Tag, 1)
        TaskHash.Add(Item.Tag, frm)
        Item.ImageIndex = 1
        AddTabPage(Item.Text, frm)
    End Sub

    Private Sub Btn_View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_View.Click
        If Lv_List.SelectedItems.Count = 0 Then Exit Sub
        Dim Item As ListViewItem = Lv_List.SelectedItems(0)
        ' A viewing tab is never put in TaskHash, so it can sit beside a running tab of the same
        ' task, and closing it stops nothing.
        CreateTaskDb(Item.Tag)
        Dim frm As New FrmGet
        frm.TaskFilePath = Item.Tag
        frm.VTrue = True
        AddTabPage(Item.Text & " - 数据", frm)
    End Sub

    Private Sub AddTabPage(ByVal Title As String, ByVal frm As FrmGet)
        Dim Page As New TabPage(Title)
        ' Windows Forms lets a Form be added to another control only when it is not top-level.
        frm.TopLevel = False
        frm.FormBorderStyle = FormBorderStyle.None
        frm.Dock = DockStyle.Fill
        Page.Controls.Add(frm)
        TabControl1.TabPages.Add(Page)
        TabControl1.SelectedTab = Page
        'Mono 在建立窗口句柄的过程中就引发 Load；先建好句柄，Load 中启动的采集线程才能经 Invoke 回到界面线程。
        Dim Hwnd As IntPtr = frm.Handle
        frm.Show()
    End Sub

    ''' <summary>
    ''' 关闭选中的任务标签页；任务正在运行时先将它停止，再次开始时从任务文件中的进度继续。
    ''' </summary>
    Public Sub TabPageClose()
        ' The first tab, index 0, is never closed here; -1, with no tab selected, also returns.
        If TabControl1.SelectedIndex < 1 Then Exit Sub
        Dim Page As TabPage = TabControl1.SelectedTab
        Dim frm As FrmGet = Page.Controls(0)
        ' A Hashtable gives Nothing for a missing key, so this holds only when this tab is the one
        ' running the task, not a viewing tab of it.
        If TaskHash(frm.TaskFilePath) Is frm Then
            EditTaskState(frm.TaskFilePath, 0)
            TaskHash.Remove(frm.TaskFilePath)
            Dim i As Integer
            For i = 0 To Lv_List.Items.Count - 1
                If Lv_List.Items(i).Tag = frm.TaskFilePath Then Lv_List.Items(i).ImageIndex = 0
            Next
        End If
        'Mono 中 On Error Resume Next 会吞掉 ThreadAbortException，FrmGet 关闭时的 t.Abort() 停不下采集线程；
        'SoTrue = False 使它至少在当前列表页采完后停止。
        frm.SoTrue = False
        frm.Close()
        frm.Dispose()
        TabControl1.TabPages.Remove(Page)
        Page.Dispose()
    End Sub
End Class
