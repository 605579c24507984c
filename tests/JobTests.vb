Imports System.Reflection
Imports System.Threading
Imports GetTaobao
Imports Mono.Data.Sqlite

''' <summary>
''' The jobs as the program joins them: the main window (My.Forms' FrmSetup) starts, views and closes tasks
''' in FrmGet tabs; the shop-site stand-in serves the list and shop pages, SQLite stands in for Jet.
''' </summary>
Public Class JobTests
    Implements IDisposable
    ''' <summary>
    ''' Setting.xml and the sample task are read from beside the test assembly.
    ''' </summary>
    Private ReadOnly Home As String = Path.GetDirectoryName(GetType(JobTests).Assembly.Location)
    ''' <summary>
    ''' A new folder for each instance; xUnit makes a new instance for every test, so tests never
    ''' share a task file or database.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "GetTaobao" & Guid.NewGuid().ToString("N"))
    Private ReadOnly TaskFile As String = Path.Combine(Dir, "Task", "task.xml")
    Private ReadOnly DbFile As String = Path.Combine(Dir, "task.mdb")
    Private BoxText As String

    Public Sub New()
        ' Start returns at once when the listener already runs, so every test can call it.
        ShopSite.ShopSite.Start()
        ReadSetting(Path.Combine(Home, "Setting.xml"))
        Directory.CreateDirectory(Path.GetDirectoryName(TaskFile))
        ' Pointing TaskDir here makes the main window list only this test's task file.
        TaskDir = Path.GetDirectoryName(TaskFile)
        '注册标志只由测试自己设置，以走到注册后的路径
        SoftRegTrue = True
        DalvaBexTrue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the My.Forms default instance makes the next access build a new FrmSetup, so
        ' each test starts with a new window and an empty TaskHash.
        Setup.Dispose()
        SoftRegTrue = False
        DalvaBexTrue = False
        Try
            Directory.Delete(Dir, True)
        Catch ex As IOException
        End Try
    End Sub

    Private ReadOnly Property Setup As FrmSetup
        Get
            Return GetTaobao.My.MyProject.Forms.FrmSetup
        End Get
    End Property

    ''' <summary>Writes the shipped sample task with another keyword and target, and opens the main window on it.</summary>
    Private Sub NewTask(ByVal Keyword As String, ByVal AllNum As Integer, Optional ByVal FinishNum As Integer = 0)
        Dim Doc As New XmlDocument
        Doc.Load(Path.Combine(Home, "Task", "女装店铺.xml"))
        ' Only the search keyword in SoUrl changes; AllNum is the target and FinishNum the count
        ' the task resumes from.
        Doc("Task")("SoUrl").InnerText = Doc("Task")("SoUrl").InnerText.Replace("女装", Keyword)
        Doc("Task")("AllNum").InnerText = AllNum
        Doc("Task")("FinishNum").InnerText = FinishNum
        Doc("Task")("DbPath").InnerText = DbFile
        Doc.Save(TaskFile)
        ' Load, and with it LoadTaskList, runs only on the first Show, so the file must be saved
        ' first; a second NewTask in one test rewrites the file while Items(0) still points to the
        ' same path.
        Setup.Show()
        Setup.Lv_List.Items(0).Selected = True
    End Sub

    Private Function Field(ByVal Name As String) As String
        Dim Doc As New XmlDocument
        Doc.Load(TaskFile)
        Return Doc("Task")(Name).InnerText
    End Function

    Private Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(60)
        Do Until Done()
            If Now > Until Then Throw New TimeoutException()
            ' DoEvents lets the UI thread run the calls that the worker thread sends to it by
            ' Invoke while the test waits.
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Starts the selected task as the user does and waits until it no longer runs.</summary>
    Private Function RunTask() As FrmGet
        Setup.Btn_Start.PerformClick()
        ' AddTabPage selects the new tab, so its first control is the task's FrmGet.
        Dim frm As FrmGet = Setup.TabControl1.SelectedTab.Controls(0)
        ' The task counts as running while its path is a key of TaskHash.
        WaitFor(Function() Not Setup.TaskHash.Contains(TaskFile))
        Return frm
    End Function

    Private Function Rows(ByVal frm As FrmGet) As Integer
        ' The placeholder row for new input is not counted.
        Return frm.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow)
    End Function

    Private Function Stored(Optional ByVal Where As String = "1") As Integer
        Using con As New SqliteConnection("Data Source=" & DbFile)
            con.Open()
            ' Reads the SQLite file directly; Where is pasted into the query, and the default "1"
            ' counts every row.
            Return New SqliteCommand("select count(*) from DataList where " & Where, con).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Answers the next message box with Answer and keeps its text.</summary>
    Private Sub AnswerBox(ByVal Answer As DialogResult)
        ' MessageBox.Show blocks in its own modal loop, so this must be armed before the click,
        ' and the timer ticks inside that loop. MessageBoxForm and msgbox_text are Mono's private
        ' names, found by reflection; setting DialogResult closes the box.
        Dim T As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim Box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                               If Box Is Nothing Then Exit Sub
                               T.Stop()
                               BoxText = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)
                               Box.DialogResult = Answer
                           End Sub
        T.Start()
    End Sub

    <Fact>
    Public Sub CollectsTheTaskToItsTargetAndSavesEachShop()
        NewTask("女装", 25)
        Dim frm As FrmGet = RunTask()
        Dim Grid As DataGridView = frm.DataGridView1
        Assert.Equal(25, Rows(frm))
        Assert.Contains("任务采集完成", frm.TextBox1.Text)
        Dim Tmall As DataGridViewRow = Grid.Rows(0)
        Assert.Equal({"伊人女装旗舰店", "天猫", "https://127.0.0.1:18443/shop/1001", "0249-62430558", "2年", "4.7", "4.5", "4.8", "https://127.0.0.1:18443/s/1001", "广州市白云区机场路275号"},
                     {1, 2, 3, 10, 11, 12, 13, 14, 16, 20}.Select(Function(c) CStr(Tmall.Cells(c).Value)))
        Dim Taobao As DataGridViewRow = Grid.Rows(1)
        Assert.Equal({"淘宝", "tb_素雅女装", "江苏 苏州", "5014", "98", "97.17%", "0271-68075310", "9年", "4.7", "4.9", "4.6", "https://127.0.0.1:18443/s/1002"},
                     {2, 4, 6, 7, 8, 9, 10, 11, 12, 13, 14, 16}.Select(Function(c) CStr(Taobao.Cells(c).Value)))
        Dim Item As ListViewItem = Setup.Lv_List.Items(0)
        ' SubItems 2 and 3 are FinishNum and Plan in LoadTaskList's order, and image 2 marks a
        ' finished task.
        Assert.Equal({"25", "100%"}, {Item.SubItems(2).Text, Item.SubItems(3).Text})
        Assert.Matches("^\d\d:\d\d:\d\d$", Item.SubItems(4).Text)
        Assert.Equal(2, Item.ImageIndex)
        Assert.Equal({"25", "100%", "1", "2"}, {Field("FinishNum"), Field("Plan"), Field("PageNum"), Field("TaskState")})
        Assert.Matches("^\d\d:\d\d:\d\d$", Field("LossTime"))
        ' GetDateTime is filled by the column default in DataListSql, so every one of the 25 rows
        ' has it.
        Assert.Equal(25, Stored("GetDateTime is not null"))
    End Sub

    <Fact>
    Public Sub RunningAgainSkipsTheStoredShops()
        NewTask("女装", 3)
        RunTask()
        Dim Doc As New XmlDocument
        Doc.Load(TaskFile)
        ' Resetting the progress while keeping the database makes the second run start at the
        ' first list page again.
        For Each Name As String In {"FinishNum", "PageNum", "InfoNum"}
            Doc("Task")(Name).InnerText = "0"
        Next
        Doc("Task")("AllNum").InnerText = "5"
        Doc.Save(TaskFile)
        Dim frm As FrmGet = RunTask()
        ' The first 3 shops are already stored and count as repeats, so the count never reaches 4,
        ' and 5 new rows follow, for 3 + 5 = 8 stored.
        Assert.Contains("重复累计数：3.", frm.TextBox2.Text)
        Assert.DoesNotContain("重复累计数：4.", frm.TextBox2.Text)
        Assert.Equal(5, Rows(frm))
        Assert.Equal(8, Stored())
    End Sub

    <Fact>
    Public Sub ClosingARunningTaskStopsItAndStartingAgainResumes()
        NewTask("女装", 25)
        Setup.Btn_Start.PerformClick()
        Dim frm As FrmGet = Setup.TabControl1.SelectedTab.Controls(0)
        WaitFor(Function() Rows(frm) >= 3)
        ' Goes through TabPageClose: only the list tab is left, the task leaves TaskHash, and both
        ' its image and its file state go back to 0.
        frm.关闭该任务.PerformClick()
        Assert.Equal(1, Setup.TabControl1.TabCount)
        Assert.False(Setup.TaskHash.Contains(TaskFile))
        Assert.Equal(0, Setup.Lv_List.Items(0).ImageIndex)
        Assert.Equal("0", Field("TaskState"))
        Dim Done As Integer = Field("FinishNum")
        Dim Info As Integer = Field("InfoNum")
        Dim Again As FrmGet = RunTask()
        ' Resuming starts at the shop after InfoNum: a run closed at InfoNum 4 logs "第 5/20 个店铺"
        ' on the next run and never "第 4/20".
        Assert.Contains("采集第 1 页，第 " & Info + 1 & "/20 个店铺", Again.TextBox1.Text)
        Assert.DoesNotContain("采集第 1 页，第 " & Info & "/20 个店铺", Again.TextBox1.Text)
        ' FinishNum grows by exactly the rows the second run shows.
        Assert.Equal(Done + Rows(Again), CInt(Field("FinishNum")))
    End Sub

    <Fact>
    Public Sub ATaskWhoseListHasNoShopEndsInterrupted()
        NewTask("没有这种店", 25)
        Dim frm As FrmGet = RunTask()
        Assert.Equal(2, Setup.TabControl1.TabCount)
        Assert.Equal("序号", frm.DataGridView1.Columns(0).HeaderText)
        Assert.Equal(21, frm.DataGridView1.ColumnCount)
        Assert.Contains("获取下一层出错", frm.TextBox1.Text)
        Assert.Equal(0, Setup.Lv_List.Items(0).ImageIndex)
        Assert.Equal("0", Field("TaskState"))
        '店铺页全部超时：连续 10 页取不到内容时中断，而不是报告完成
        HttpTimeout = 0
        NewTask("女装", 200)
        frm = RunTask()
        ' The worker thread is the private field t; waiting for it to end makes sure its last log
        ' line is written before the checks.
        Dim Worker As Thread = GetType(FrmGet).GetField("t", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
        WaitFor(Function() Not Worker.IsAlive)
        Assert.Contains("连续访问10页,获取不到内容而停止", frm.TextBox1.Text)
        Assert.DoesNotContain("任务采集完成", frm.TextBox1.Text)
        Assert.Equal("0", Field("TaskState"))
    End Sub

    <Fact>
    Public Sub UnregisteredStopsAt100ShopsSavesNothingAndDoesNotStartAgain()
        SoftRegTrue = False
        DalvaBexTrue = False
        ' Starting 2 short of the 100-record limit for unregistered use, so the run adds exactly 2
        ' rows and stops with FinishNum 100.
        NewTask("女装", 200, 98)
        Dim frm As FrmGet = RunTask()
        Assert.Equal(2, Rows(frm))
        Assert.StartsWith("未注册", Setup.TxtBar.Text)
        Assert.Equal({"100", "0"}, {Field("FinishNum"), Field("TaskState")})
        ' Nothing reaches the database without registration.
        Assert.Equal(0, Stored())
        Dim Again As FrmGet = RunTask()
        Assert.Equal("未注册用户只能采集100条记录。", Again.TextBox1.Text)
        Assert.Equal(0, Rows(Again))
        Assert.Equal("0", Field("TaskState"))
    End Sub

    <Fact>
    Public Sub ViewingShowsTheStoredShopsAndDeletingRemovesTheChosenOnes()
        NewTask("女装", 3)
        Dim Run As FrmGet = RunTask()
        Run.DataGridView1.ClearSelection()
        Run.DataGridView1.Rows(0).Selected = True
        ' The delete asks for confirmation in a message box, so the answer is armed before the
        ' click.
        AnswerBox(DialogResult.OK)
        Run.删除选定DToolStripMenuItem.PerformClick()
        Assert.Equal(2, Rows(Run))
        ' Row 0 was shop 1001, so only that shop is gone from the file.
        Assert.Equal(0, Stored("uid = '1001'"))
        Setup.Btn_View.PerformClick()
        Dim frm As FrmGet = Setup.TabControl1.SelectedTab.Controls(0)
        Assert.Equal("共有数据 2 条", frm.TextBox1.Text)
        ' The viewing tab's grid starts at 店铺名称, unlike the running tab, whose first column is 序号.
        Assert.Equal("店铺名称", frm.DataGridView1.Columns(0).HeaderText)
        frm.DataGridView1.ClearSelection()
        frm.DataGridView1.Rows(0).Selected = True
        frm.ToolStripMenuItem1.PerformClick()
        ' With 1001 deleted, the first stored row is shop 1002, 素雅女装小店.
        Assert.Contains(vbCrLf & "店铺名称:素雅女装小店" & vbCrLf & "店铺类型:淘宝", GetTaobao.My.MyProject.Forms.FrmView.TextBox1.Text)
        AnswerBox(DialogResult.OK)
        frm.删除选定DToolStripMenuItem.PerformClick()
        Assert.StartsWith("确定删除选中的记录？", BoxText)
        Assert.Equal(1, Rows(frm))
        Assert.Equal(1, Stored())
        Assert.Equal(0, Stored("uid = '1002'"))
    End Sub

    <Fact>
    Public Sub AdvancedExportWritesTheTickedColumnsAndRefusesUnregistered()
        NewTask("女装", 3)
        Dim frm As FrmGet = RunTask()
        frm.高级导出功能MToolStripMenuItem.PerformClick()
        Dim Export As FrmSaveData = GetTaobao.My.MyProject.Forms.FrmSaveData
        For i As Integer = 0 To Export.CLB_Columns.Items.Count - 1
            ' In the running tab's grid, index 1 is the shop name and 10 the phone, so only these
            ' two are ticked.
            Export.CLB_Columns.SetItemChecked(i, i = 1 Or i = 10)
        Next
        Dim OutFile As String = Path.Combine(Dir, "out.xls")
        ' Called directly to skip the save dialog that Btn_Save would open.
        Export.SaveData(OutFile)
        Assert.Equal({" 店铺名称" & vbTab & " 电话", "伊人女装旗舰店" & vbTab & "0249-62430558", "素雅女装小店" & vbTab & "0271-68075310", "晴川女装小店" & vbTab & "0263-79364361"},
                     File.ReadAllLines(OutFile, Text.Encoding.Default))
        SoftRegTrue = False
        AnswerBox(DialogResult.OK)
        ' The refusal comes before any file dialog, so the click returns once the box is answered.
        Export.Btn_Save.PerformClick()
        Assert.Equal("未注册，不能导出！", BoxText)
        Export.Close()
    End Sub
End Class
