' Runs one collection task described by an XML task file. On load it reads the task settings and
' then either shows the rows already saved in the Access database (VTrue) or starts a background
' thread. That thread walks the search list pages, fetches each new shop's page, pulls out 20
' fields, stores them and reports progress. The worker never touches controls itself: it passes a
' status key and a text payload to AddItem1, which marshals to the UI thread and updates the logs,
' the grid, FrmSetup's task list and the task file. Progress lives in fields shared by the worker
' and the timers (page, item, count, elapsed time) and is written back to the task file so a later
' run can resume. ReadXml must run before the worker starts, because SearchStart and SearchList
' read the XML_ fields it fills.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Management
Imports Sum.Strings
Public Class FrmGet
    ''' <summary>
    ''' When True, Load only shows the stored rows through LoadData and no collection thread is
    ''' started.
    ''' </summary>
    Public VTrue As Boolean
    ''' <summary>
    ''' Path of the task XML file. It is also the key matched against the Tag of FrmSetup.Lv_List
    ''' items and used to remove the task from FrmSetup.TaskHash.
    ''' </summary>
    Public TaskFilePath As String
    ''' <summary>
    ''' SearchList returns at once while this is False, so it must be set True before the worker
    ''' reaches its first page. TimerState sets it back to False when the task state leaves 1.
    ''' </summary>
    Public SoTrue As Boolean = False
    ''' <summary>
    ''' Jet OLE DB connection string built in Load from the task's DbPath. Each database method
    ''' opens and closes its own connection with it.
    ''' </summary>
    Dim strConTask As String
    ''' <summary>
    ''' Worker thread running SearchStart. It is aborted when the form closes and when TimerState
    ''' sees the task stopped.
    ''' </summary>
    Dim t As System.Threading.Thread
    Dim XML_SearchType As String
    Dim XML_TaskName As String
    Dim XML_AllNum As String
    Dim XML_FinishNum As String
    Dim XML_Plan As String
    Dim XML_LossTime As String
    Dim XML_ItemContext As String
    Dim XML_SoUrl As String
    Dim XML_DbPath As String
    Dim XML_TaskState As Integer
    Dim XML_PageNum As Integer
    Dim XML_InfoNum As Integer
    Dim XML_IfGetCompanyInfo As Boolean
    Dim CXTLink_Xnl, PTLink_Xnl As Xml.XmlNodeList
    Dim CompanyCXT_Xnl, CompanyPT_Xnl As Xml.XmlNodeList
    Dim PageUrl As String
    ''' <summary>
    ''' PageID is the zero-based list page being collected. InfoID is the index, within that page's
    ''' split pieces, of the last shop handled. Both are stored in the task file as PageNum and
    ''' InfoNum.
    ''' </summary>
    Dim PageID, InfoID As Double
    ''' <summary>
    ''' GetAllNum counts new shops across runs, because it starts from FinishNum. GetInfoNum numbers
    ''' the grid rows shown in this session. OpenWebNum counts fetches since the last throttle
    ''' pause.
    ''' </summary>
    Dim GetAllNum, GetInfoNum, OpenWebNum As Integer
    Dim GetPages As Double
    ''' <summary>
    ''' Fetches since the last non-empty response. OpenWeb raises it and the callers reset it to 0
    ''' when a response has content.
    ''' </summary>
    Dim ErrNum As Integer
    ''' <summary>
    ''' Delimiter fetched in SearchStart and used to split each list page into one piece per shop.
    ''' </summary>
    Dim PageListStr As String = ""
    ''' <summary>
    ''' Running count of shops skipped because their uid is already stored. It is shown only in the
    ''' error log.
    ''' </summary>
    Dim ReIDInt As Integer = 0, ReErrInt As Integer = 0
    ''' <summary>
    ''' Elapsed task time. It is seeded from LossTime in ReadXml and advanced by TimerRun.
    ''' </summary>
    Dim h, m, s As Integer
    ''' <summary>
    ''' Elapsed time formatted as hh:mm:ss. It is saved as LossTime whenever progress is written.
    ''' </summary>
    Dim DoTimes As String
    Dim IfHttps As Boolean = False
    Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    ''' <summary>
    ''' Percent-encodes text after turning it into bytes with the named encoding; unknown names use
    ''' the system default. Bytes 45–58 ('-', '.', '/', digits, ':'), letters and the four
    ''' characters in the inline comment are copied as they are. A space becomes '+', and any other
    ''' byte becomes '%' plus its hex value. For example "a b" gives "a+b". The whole result is
    ''' lowercased, so hex digits and any uppercase input letters come out lowercase.
    ''' </summary>
    Private Function URLEncode(ByVal strParameter As String, ByVal EncodingStr As String) As String
        On Error Resume Next
        Dim ReturnValue As String = ""
        Dim Ascodes As Integer, i As Integer
        Dim bs As Byte()
        Select Case EncodingStr.ToLower
            Case "gb2312"
                bs = System.Text.Encoding.Default.GetBytes(strParameter)
            Case "utf-8"
                bs = System.Text.Encoding.UTF8.GetBytes(strParameter)
            Case "utf32"
                bs = System.Text.Encoding.UTF32.GetBytes(strParameter)
            Case "big5"
                bs = System.Text.Encoding.BigEndianUnicode.GetBytes(strParameter)
            Case Else
                bs = System.Text.Encoding.Default.GetBytes(strParameter)
        End Select

        For i = 0 To UBound(bs)
            Ascodes = bs(i)
            If Ascodes >= 45 And Ascodes <= 58 Or Ascodes >= 65 And Ascodes <= 90 Or Ascodes >= 97 And Ascodes <= 122 Or Ascodes = 63 Or Ascodes = 38 Or Ascodes = 37 Or Ascodes = 61 Then  '字符 ? & % =不加密
                ReturnValue &= Chr(bs(i))
            ElseIf Ascodes = 32 Then
                ReturnValue &= "+"
            Else
                ReturnValue = ReturnValue & "%" & Hex(bs(i))
            End If
        Next
        Return ReturnValue.ToLower
    End Function

    ''' <summary>
    ''' Re-enables FrmSetup's scheduling timer only when the shared TT_True flag is set, then clears
    ''' the flag so later calls do nothing. It runs on completion and when repeated empty fetches
    ''' interrupt the task.
    ''' </summary>
    Private Sub TaskTimeTrue()
        On Error Resume Next
        If TT_True = True Then
            FrmSetup.Timer_TaskTime.Enabled = True
        End If
        TT_True = False
    End Sub

    Delegate Sub AddItemCallback(ByVal Str As String, ByVal Str2 As String)
    ''' <summary>
    ''' Single entry point for all worker output. Str selects the action and Str2 carries the text,
    ''' or 20 "||"-separated fields for the display key. Because Invoke blocks until the UI thread
    ''' has run the call, the worker waits here. Any state saved in these branches therefore
    ''' reflects the worker's fields at the moment of the call.
    ''' </summary>
    Private Sub AddItem1(ByVal Str As String, ByVal Str2 As String)
        On Error Resume Next
        ' Once the tab is closed the form is disposed, and a worker still running has nowhere to report.
        If IsDisposed Or Disposing Then Exit Sub
        If TextBox1.InvokeRequired Then
            Dim d As New AddItemCallback(AddressOf AddItem1)
            Invoke(d, New Object() {Str, Str2})
        Else
            Select Case Str
                Case "状态"
                    ' The status log is cleared once it passes 250000 characters, so its size
                    ' stays bounded during long runs.
                    If TextBox1.TextLength > 250000 Then TextBox1.Clear()
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                Case "显示"
                    ' When the grid holds more than DataNum rows it is emptied and numbering
                    ' restarts at 1, so only the most recent rows stay visible. All rows are still
                    ' kept in the database.
                    If DataGridView1.RowCount > DataNum Then
                        DataGridView1.Rows.Clear()
                        GetInfoNum = 1
                    End If

                    Dim Arr() As String = Split(Str2, "||")
                    ' Arr(0) to Arr(19) fill the 20 data columns after the row number, in the
                    ' order built in SearchList. A payload with fewer pieces fails here, and the
                    ' error is skipped under On Error Resume Next.
                    DataGridView1.Rows.Add(GetInfoNum, Arr(0), Arr(1), Arr(2), Arr(3), Arr(4), Arr(5), Arr(6), Arr(7), Arr(8), Arr(9), Arr(10), Arr(11), Arr(12), Arr(13), Arr(14), Arr(15), Arr(16), Arr(17), Arr(18), Arr(19))
                    DataGridView1.FirstDisplayedScrollingRowIndex = GetInfoNum - 1
                    ' Percentage of the target already collected, capped at 100. For 45 of 200 the
                    ' ratio gives 22.5, and converting that to Integer uses banker's rounding,
                    ' giving 22.
                    Dim BFB As Integer = Math.Round((GetAllNum / XML_AllNum) * 100, 2)
                    If BFB > 100 Then BFB = 100
                    Dim i As Integer
                    For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(i).SubItems(2).Text = GetAllNum
                            FrmSetup.Lv_List.Items(i).SubItems(3).Text = BFB & "%"
                        End If
                    Next
                    ' Progress is saved to the task file after every displayed shop, so an
                    ' interrupted run resumes near this point.
                    EditTaskXml(GetAllNum, BFB & "%", DoTimes, PageID, InfoID)

                Case "中断"
                    If TextBox1.TextLength > 250000 Then TextBox1.Clear()
                    TextBox1.AppendText(vbCrLf & Str2)
                    ' Clears the shared cookie string so the next request in the application
                    ' starts without the cookies from this session.
                    aspcookies = ""
                    Dim i As Integer
                    For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(i).ImageIndex = 0
                        End If
                    Next
                    Dim BFB As Integer = Math.Round((GetAllNum / XML_AllNum) * 100, 2)
                    If BFB > 100 Then BFB = 100
                    EditTaskXml(GetAllNum, BFB & "%", DoTimes, PageID, InfoID)
                    ' Sets the task to state 0, the same value that makes TimerState stop the
                    ' timers and abort the worker.
                    EditTaskState(TaskFilePath, 0)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                Case "完成"
                    If TextBox1.TextLength > 25000 Then TextBox1.Clear()
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                    TimerRun.Enabled = False
                    EditTaskState(TaskFilePath, 2)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                    Dim i As Integer
                    For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(i).ImageIndex = 2
                        End If
                    Next
                    ' The final count and 100% are written to the task file only when both
                    ' registration flags are set. Otherwise the file keeps the progress saved
                    ' after the last shown row.
                    If SoftRegTrue = True And DalvaBexTrue = True Then EditTaskXml(GetAllNum, "100%", DoTimes, PageID, InfoID)
                    TaskTimeTrue()
                Case "未注册"
                    If TextBox1.TextLength > 25000 Then TextBox1.Clear()
                    TextBox1.Text = TextBox1.Text & vbCrLf & Str2
                    TextBox1.SelectionStart = TextBox1.Text.Length
                    TextBox1.ScrollToCaret()
                    ' Sets state 0 as an interrupt does, but without saving progress.
                    EditTaskState(TaskFilePath, 0)
                    FrmSetup.TaskHash.Remove(TaskFilePath)
                    Dim i As Integer
                    For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                        If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                            FrmSetup.Lv_List.Items(i).ImageIndex = 0
                        End If
                    Next
                    FrmSetup.TxtBar.Text = "未注册(不保存进度)只能采集100条数据，请注册使用。"
                Case "出错"
                    If TextBox2.TextLength >= 330000 Then TextBox2.Clear()
                    TextBox2.AppendText(vbCrLf & Str2)
                    TextBox2.SelectionStart = TextBox2.Text.Length
                    TextBox2.ScrollToCaret()
            End Select
        End If
    End Sub

    Delegate Sub AddDataCallback(ByVal Str As String, ByVal Str2 As String)
    ''' <summary>
    ''' Writes one numbered row from the UI thread. The "完成" key only replaces the status text.
    ''' Otherwise Str is a 1-based row number placed in the first two cells. Cells 1 onward are then
    ''' overwritten from Arr(1) onward, so Arr(0) is never shown. It targets row CInt(Str)-1, so
    ''' calls must arrive numbered 1, 2, 3… on an initially empty grid.
    ''' </summary>
    Private Sub AddData(ByVal Str As String, ByVal Str2 As String)
        On Error Resume Next
        If DataGridView1.InvokeRequired Then
            Dim d As New AddDataCallback(AddressOf AddData)
            Invoke(d, New Object() {Str, Str2})
        Else
            If Str = "完成" Then
                TextBox1.Text = Str2
            Else
                TextBox1.Text = "正在输出 " & Str
                DataGridView1.Rows.Add(Str, Str)
                Dim Arr() As String = Split(Str2, "||")
                Dim i As Integer
                For i = 1 To UBound(Arr)
                    DataGridView1.Rows(CInt(Str) - 1).Cells(i).Value = Arr(i)
                Next
            End If
        End If
    End Sub

    Private Sub FrmGet_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        On Error Resume Next
        ' Stops the worker so it makes no more requests after the tab closes. When no thread was
        ' started, as in view mode or when blocked, the error is skipped.
        t.Abort()
    End Sub

    Private Sub FrmGet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Must come first: the connection string, the start check and the worker all read the
        ' fields ReadXml fills.
        ReadXml(TaskFilePath)
        strConTask = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source =" & XML_DbPath
        LoadDataGridView()
        If VTrue = False Then
            ' FinishNum is text compared with 100, so VB converts it to a number. A task that
            ' already holds 100 or more shops is not started unless both registration flags are
            ' set.
            If (SoftRegTrue = False Or DalvaBexTrue = False) And XML_FinishNum >= 100 Then
                TextBox1.Text = "未注册用户只能采集100条记录。"
                Dim i As Integer
                For i = 0 To FrmSetup.Lv_List.Items.Count - 1
                    If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                        FrmSetup.Lv_List.Items(i).ImageIndex = 0
                    End If
                Next
                FrmSetup.TxtBar.Text = "未注册(不保存进度)只能采集100条数据，且不保存、不能导出数据，请注册使用。"
                EditTaskState(TaskFilePath, 0)
                FrmSetup.TaskHash.Remove(TaskFilePath)
            Else
                TimerState.Enabled = True
                TimerRun.Enabled = True
                t = New System.Threading.Thread(AddressOf SearchStart)
                ' A background thread does not keep the process alive once the main window has
                ' closed.
                t.IsBackground = True
                t.Start()
            End If
        Else
            LoadData()
        End If
    End Sub

    ''' <summary>
    ''' Builds 21 unbound columns: a row number, then the 20 fields in the same order as the "||"
    ''' payload from SearchList. The widths index one higher than in LoadData because of the leading
    ''' ID column.
    ''' </summary>
    Private Sub LoadDataGridView()
        On Error Resume Next
        DataGridView1.Columns.Add("ID", "序号")
        DataGridView1.Columns.Add("ShopTitle", "店铺名称")
        DataGridView1.Columns.Add("ShopType", "店铺类型")
        DataGridView1.Columns.Add("ShopUrl", "店铺网址")
        DataGridView1.Columns.Add("WangWang", "旺旺号")
        DataGridView1.Columns.Add("mainAuction", "主营产品")
        DataGridView1.Columns.Add("provcity", "省份城市")
        DataGridView1.Columns.Add("totalsold", "销量")
        DataGridView1.Columns.Add("procnt", "宝贝数量")
        DataGridView1.Columns.Add("goodratePercent", "好评率")
        DataGridView1.Columns.Add("Tel", "电话")
        DataGridView1.Columns.Add("OpenTime", "开店时长")
        DataGridView1.Columns.Add("shopRate1", "描述相符")
        DataGridView1.Columns.Add("shopRate2", "服务态度")
        DataGridView1.Columns.Add("shopRate3", "物流服务")
        DataGridView1.Columns.Add("userRateUrl", "信用网址")
        DataGridView1.Columns.Add("GetUrl", "店铺网址(二级域名)")
        DataGridView1.Columns.Add("GetDateTime", "采集时间")
        DataGridView1.Columns.Add("TaskName", "任务名称")
        DataGridView1.Columns.Add("uid", "uid")
        DataGridView1.Columns.Add("Address", "地址")

        DataGridView1.Columns(1).Width = 120
        DataGridView1.Columns(3).Width = 220
        DataGridView1.Columns(15).Width = 220
        DataGridView1.Columns(16).Width = 220
    End Sub
    Private Sub LoadData()
        On Error Resume Next
        Dim con As New OleDbConnection(strConTask)
        con.Open()
        Dim SQLstr As String = "select ShopTitle,ShopType,ShopUrl,WangWang,mainAuction,provcity,totalsold,procnt,goodratePercent,Tel,OpenTime,shopRate1,shopRate2,shopRate3,userRateUrl,GetUrl,GetDateTime,TaskName,uid,Address from [DataList]"
        Dim da As New OleDbDataAdapter(SQLstr, con)
        Dim ds As New DataSet
        da.Fill(ds, "DataList")
        Dim dt As DataTable = ds.Tables("DataList")
        ' Removes the columns that LoadDataGridView already added, so that only the 20 columns
        ' bound from the table remain.
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = dt
        TextBox1.Text = "共有数据 " & DataGridView1.RowCount - 1 & " 条"
        DataGridView1.Columns(0).HeaderText = "店铺名称"
        DataGridView1.Columns(1).HeaderText = "店铺类型"
        DataGridView1.Columns(2).HeaderText = "店铺网址"
        DataGridView1.Columns(3).HeaderText = "旺旺号"
        DataGridView1.Columns(4).HeaderText = "主营产品"
        DataGridView1.Columns(5).HeaderText = "省份城市"
        DataGridView1.Columns(6).HeaderText = "销量"
        DataGridView1.Columns(7).HeaderText = "宝贝数量"
        DataGridView1.Columns(8).HeaderText = "好评率"
        DataGridView1.Columns(9).HeaderText = "电话"
        DataGridView1.Columns(10).HeaderText = "开店时长"
        DataGridView1.Columns(11).HeaderText = "描述相符"
        DataGridView1.Columns(12).HeaderText = "服务态度"
        DataGridView1.Columns(13).HeaderText = "物流服务"
        DataGridView1.Columns(14).HeaderText = "信用网址"
        DataGridView1.Columns(15).HeaderText = "店铺网址(二级域名)"
        DataGridView1.Columns(16).HeaderText = "采集时间"
        DataGridView1.Columns(17).HeaderText = "任务名称"
        DataGridView1.Columns(18).HeaderText = "uid"
        DataGridView1.Columns(19).HeaderText = "地址"
        dt.Dispose()
        DataGridView1.Columns(0).Width = 120
        DataGridView1.Columns(2).Width = 220
        DataGridView1.Columns(14).Width = 220
        DataGridView1.Columns(15).Width = 220
        con.Close()
        con.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the XML_ fields from fixed nodes under Task. A missing node or a value that does not
    ''' convert, such as non-numeric PageNum text, throws. The catch then shows a message box, and
    ''' every field after the failing one keeps its previous value.
    ''' </summary>
    Private Sub ReadXml(ByVal fileName As String)
        Try
            Dim xmldoc As New XmlDocument()
            xmldoc.Load(fileName)
            XML_SearchType = xmldoc.SelectSingleNode("Task/SearchType").InnerText
            XML_TaskName = xmldoc.SelectSingleNode("Task/TaskName").InnerText
            XML_AllNum = xmldoc.SelectSingleNode("Task/AllNum").InnerText
            XML_FinishNum = xmldoc.SelectSingleNode("Task/FinishNum").InnerText
            XML_Plan = xmldoc.SelectSingleNode("Task/Plan").InnerText
            XML_LossTime = xmldoc.SelectSingleNode("Task/LossTime").InnerText
            XML_ItemContext = xmldoc.SelectSingleNode("Task/ItemContext").InnerText
            XML_SoUrl = xmldoc.SelectSingleNode("Task/SoUrl").InnerText
            XML_IfGetCompanyInfo = xmldoc.SelectSingleNode("Task/IfGetCompanyInfo").InnerText
            XML_TaskState = xmldoc.SelectSingleNode("Task/TaskState").InnerText
            XML_PageNum = xmldoc.SelectSingleNode("Task/PageNum").InnerText
            XML_InfoNum = xmldoc.SelectSingleNode("Task/InfoNum").InnerText
            XML_DbPath = xmldoc.SelectSingleNode("Task/DbPath").InnerText
            ' LossTime "01:05:30" gives h=1, m=5, s=30, so TimerRun continues from that time. A
            ' value without ':' restarts the clock at zero.
            If InStr(XML_LossTime, ":") > 0 Then
                Dim Arr As String() = Split(XML_LossTime, ":")
                h = Arr(0)
                m = Arr(1)
                s = Arr(2)
            Else
                h = 0
                m = 0
                s = 0
            End If
            GetPages = CInt(XML_AllNum) / 30
            AddItem1("状态", "加载任务成功,请稍等......")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "加载任务出错！", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the task file on each call and overwrites only the five progress nodes before
    ''' saving. Nodes such as TaskState, which TimerState polls, are kept as they are on disk.
    ''' PageID and InfoID arrive as Doubles converted to text.
    ''' </summary>
    Public Sub EditTaskXml(ByVal FinishNum_Str As String, ByVal Plan_str As String, ByVal LossTime_Str As String, ByVal PageNum_Str As String, ByVal InfoNum_str As String)
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(TaskFilePath)
            xmlDoc("Task")("FinishNum").InnerText = FinishNum_Str
            xmlDoc("Task")("Plan").InnerText = Plan_str
            xmlDoc("Task")("LossTime").InnerText = LossTime_Str
            xmlDoc("Task")("PageNum").InnerText = PageNum_Str
            xmlDoc("Task")("InfoNum").InnerText = InfoNum_str
            xmlDoc.Save(TaskFilePath)
        Catch ex As Exception

            MessageBox.Show(ex.Message, "非法操作.0090", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Called after every page fetch. Once GetNum fetches have been made and JianGeTime is
    ''' positive, it sleeps on the worker thread for that many seconds and resets the count, so the
    ''' UI stays responsive.
    ''' </summary>
    Private Sub OpenWeb()
        On Error Resume Next
        OpenWebNum += 1
        If JianGeTime > 0 And OpenWebNum >= GetNum Then
            AddItem1("状态", "打开网页达到 " & GetNum & " 个,暂停 " & JianGeTime & " 秒后继续采集")
            Thread.Sleep(JianGeTime * 1000)
            OpenWebNum = 0
        End If
        ' Callers reset ErrNum only after this call, when the response has content. The interrupt
        ' therefore fires on the eleventh consecutive fetch that returned nothing. It reports the
        ' interrupt but does not stop SearchList by itself.
        ErrNum += 1
        If ErrNum > 10 Then
            AddItem1("中断", "连续访问10页,获取不到内容而停止.请检查网络访问是否正常?")
            TaskTimeTrue()
        End If
    End Sub

    Private Sub SearchStart()
        On Error Resume Next
        Dim ExSum As New SumGetCls
        ' The text between the dalvabex tags in this reply is the delimiter that splits every list
        ' page into shops. If it comes back empty, each list page yields a single piece and the
        ' task stops.
        Dim response As String = ExSum.GetPageCode(VipUrl & "/vip/VipCode_GetTaobao.asp?softname=GetTaobao&Regcode=" & S_UserCode, "Default", 120000, False, "", 0, "", "", "", Nothing)
        PageListStr = ExSum.GetContent(response, "<dalvabex>", "</dalvabex>", 0)
        If IfTrySoft = True Then AddItem1("状态", vbCrLf & "★★★ 采集分页字符串" & vbCrLf & PageListStr)
        ' Resume point taken from the task file: page, item within the page, and the total already
        ' collected.
        PageID = XML_PageNum
        InfoID = XML_InfoNum
        GetAllNum = XML_FinishNum

        PageUrl = XML_SoUrl
        ' With no URL the task is interrupted, which keeps the saved progress and stops the timers.
        If PageUrl = "" Then
            AddItem1("中断", Now & " 任务的搜索网址为空，无法采集。")
            Exit Sub
        End If
        ' Turns the escaped "&amp;" into "&".
        PageUrl = Replace(PageUrl, "amp;", "")

        SearchList(PageUrl)

    End Sub

    ''' <summary>
    ''' Handles one list page per call and then calls itself with PageID + 1. A run nests one call
    ''' per page, limited by the stop at page 100. It stops when SoTrue is False, when the target
    ''' count is reached, or when PageID reaches 100.
    ''' </summary>
    Private Sub SearchList(ByVal ListURL As String)
        On Error Resume Next
        If SoTrue = False Then Exit Sub
        If GetAllNum >= XML_AllNum Or PageID >= 100 Then
            Call AddItem1("完成", XML_TaskName & "任务采集完成。")
            Exit Sub
        End If

        ' Twenty shops per page: the third page (PageID 2) replaces "{page}" with 40. A URL
        ' without "{page}" leaves SearchURL empty, so nothing is fetched.
        Dim Offset As Integer = PageID * 20
        Dim SearchURL As String = ""

        If InStr(ListURL, "{page}") > 0 Then SearchURL = Replace(ListURL, "{page}", Offset)
        SearchURL = Replace(SearchURL, "amp;", "")
        Call AddItem1("状态", Now & " 开始采集列表页：" & SearchURL)
        Dim ExSum As New SumGetCls
        ' The first attempt uses the shared cookies. An empty reply is retried through GetPageCode
        ' with the configured timeout and proxy settings.
        Dim response As String = ExSum.GetHtmlCode(SearchURL, "utf8", aspcookies, SearchURL).Trim()
        OpenWeb()
        If response = "" Then
            If IfTrySoft = True Then AddItem1("状态", vbCrLf & "★★★ 第2次采集列表页" & vbCrLf)
            response = ExSum.GetPageCode(SearchURL, "utf8", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, aspcookies)
        End If
        If response <> "" Then ErrNum = 0
        If IfTrySoft = True Then
            AddItem1("状态", vbCrLf & "开始显示.列表页源码" & vbCrLf & response & vbCrLf & "结束显示.列表页源码" & vbCrLf)
        Else
            AddItem1("状态", Now & " " & PageID + 1 & ".采集店铺搜索列表页：" & SearchURL & vbCrLf)
        End If
        ' Keeps only the part between the shopItems list and mainInfo in the reply.
        response = ExSum.GetContent(response, "shopItems"":[", "mainInfo"":", 0)
        Dim FenListID As Integer = 0
        Dim Arr As String() = Split(response, PageListStr)
        ' No delimiter found means the page gave no shops. The task is interrupted and the worker
        ' ends here.
        If UBound(Arr) = 0 Then
            If IfTrySoft = True Then
                AddItem1("中断", Now & " 获取下一层出错，无法访问列表页，请检查网络链接，列表分隔ID：" & FenListID & vbCrLf & "Cookies" & vbCrLf & aspcookies & vbCrLf & "-------------------" & vbCrLf & response)
            Else
                AddItem1("中断", Now & " 获取下一层出错，列表分隔ID：" & FenListID & vbCrLf & vbCrLf & "无法访问列表页网址：(可复制以下网址到浏览器中访问核实是否能正常浏览到内容)" & vbCrLf & "可能是您的操作系统没有安装MSXML4.0组件，请到http://www.vendor.example/help.htm下载相应MSXML组件安装好后再使用软件。 " & vbCrLf & vbCrLf & "-------------------" & vbCrLf & SearchURL & vbCrLf & "-------------------" & vbCrLf)
            End If
            Exit Sub
        End If
        Dim UBoundID As Integer = UBound(Arr)

        Dim ListID, i As Integer
        ' Arr(0) is the text before the first delimiter, so shops run from 1 to UBoundID. With a
        ' saved InfoID of 7 on a 20-shop page, collection resumes at 8. An InfoID of 0 or 1, or
        ' one at or past the end, starts from shop 1.
        If InfoID > 1 And InfoID < UBoundID Then
            ListID = InfoID + 1
        Else
            ListID = 1
        End If
        For i = ListID To UBoundID
            Call AddItem1("状态", vbCrLf & Now & " 采集第 " & PageID + 1 & " 页，第 " & i & "/" & UBoundID & " 个店铺")
            Dim TempStr As String = Arr(i)

            ' The uid is the first quoted value after the first ':"' in the piece, whichever key
            ' comes first.
            Dim uid As String = ExSum.GetContent(TempStr, ":""", """", 0)
            Dim ShopTitle As String = ExSum.GetContent(TempStr, "title"":""", """", 0)
            Dim ShopType As String
            ' The shop type depends only on whether a title field holds the "天猫" label.
            If InStr(TempStr, "title"":""天猫""") > 0 Then
                ShopType = "天猫"
            Else
                ShopType = "淘宝"
            End If
            Dim ShopUrl As String = ExSum.GetContent(TempStr, "shopUrl"":""", """", 0)
            ' Adds the scheme, which gives a full address when the extracted value begins with
            ' "//".
            ShopUrl = "https:" & ShopUrl
            Dim WangWang As String = ExSum.GetContent(TempStr, "nick"":""", """", 0)
            Dim mainAuction As String = ExSum.GetContent(TempStr, "mainAuction"":""", """", 0)
            mainAuction = Strings.Left(mainAuction, 100)
            Dim provcity As String = ExSum.GetContent(TempStr, "provcity"":""", """", 0)
            ' Sales and item counts are unquoted numbers in the JSON, so their end marker is ',"'
            ' instead of a quote.
            Dim totalsold As String = ExSum.GetContent(TempStr, "totalsold"":", ",""", 0)
            Dim procnt As String = ExSum.GetContent(TempStr, "procnt"":", ",""", 0)
            Dim goodratePercent As String = ExSum.GetContent(TempStr, "goodratePercent"":""", """", 0)
            Dim userRateUrl As String = "https:" & ExSum.GetContent(TempStr, "userRateUrl"":""", """", 0)
            If IfTrySoft = True Then
                Call AddItem1("状态", " 列表类型：" & FenListID & vbCrLf & "店铺名称：" & ShopTitle & vbCrLf & "店铺网址：" & ShopUrl & vbCrLf & "uid：" & uid)
            Else
                Call AddItem1("状态", Now & " 店铺网址：" & ShopUrl)
            End If
            ' True means the uid is not yet stored. Only new shops are counted toward the target
            ' and have their shop page fetched.
            If SelectData(uid) = True Then
                GetAllNum += 1
                ' The shop page is fetched as gb2312, unlike the list page, which uses utf8.
                Dim response2 As String = ExSum.GetPageCode(ShopUrl, "gb2312", HttpTimeout, chkUseProxy, txtProxyAddress, txtProxyPort, txtUserName, txtPassword, txtDomain, aspcookies)
                OpenWeb()
                If response2 <> "" Then ErrNum = 0
                If IfTrySoft = True Then
                    Call AddItem1("状态", Now & " 网店：" & ShopUrl & vbCrLf & "源码：" & vbCrLf & vbCrLf & response2 & vbCrLf & vbCrLf)
                End If
                Dim Tel As String = ExSum.GetContent(response2, "<li>联系电话：", "</li>", 0)
                Dim Address As String = ExSum.GetContent(response2, " <li>联系地址：", "</li>", 0)
                ' Two page layouts are tried for the shop age. The second is used only when the
                ' first gives nothing.
                Dim OpenTime As String = ExSum.GetContent(response2, "<span class=""open-time"">", "</span>", 0).Trim()
                If OpenTime = "" Then
                    OpenTime = ExSum.GetContent(response2, "<span class=""tm-shop-age-content"">", "</span>", 0).Trim()
                End If


                ' Each rating is taken in two steps: first a fragment after the label, in either
                ' of two layouts, then the title attribute inside that fragment.
                Dim shopRate1 As String = ExSum.GetContent(response2, "描述相符：", "</em>", 0)
                If shopRate1 = "" Then shopRate1 = ExSum.GetContent(response2, "描述相符<em class=", "</li>", 0)
                shopRate1 = ExSum.GetContent(shopRate1, "title=""", """", 0)

                Dim shopRate2 As String = ExSum.GetContent(response2, "服务态度：", "</em>", 0)
                If shopRate2 = "" Then shopRate2 = ExSum.GetContent(response2, "服务态度<em class=", "</li>", 0)
                shopRate2 = ExSum.GetContent(shopRate2, "title=""", """", 0)

                Dim shopRate3 As String = ExSum.GetContent(response2, "发货速度：", "</em>", 0)
                If shopRate3 = "" Then shopRate3 = ExSum.GetContent(response2, "物流服务<em class=", "</li>", 0)
                shopRate3 = ExSum.GetContent(shopRate3, "title=""", """", 0)

                '截取二级域名
                Dim GetUrl As String = ExSum.GetContent(response2, "<meta property=""og:url"" content=""", """>", 0)

                ' When the og:url meta tag is absent, the address is taken from the link in the
                ' shop-name span and given the https: scheme.
                If GetUrl = "" Then
                    GetUrl = ExSum.GetContent(response2, "<span class=""shop-name"">", "</a>", 0)
                    GetUrl = ExSum.GetContent(GetUrl, "<a href=""", """", 0)
                    If GetUrl <> "" Then GetUrl = "https:" & GetUrl
                End If

                Dim GetDateTime As DateTime = Now()
                Dim TaskName As String = XML_TaskName
                ' The field order must match the columns in LoadDataGridView and the 20 indices
                ' read in the display branch of AddItem1.
                Dim str As String = ShopTitle & "||" & ShopType & "||" & ShopUrl & "||" & WangWang & "||" & mainAuction & "||" & provcity & "||" & totalsold & "||" & procnt & "||" & goodratePercent & "||" & Tel & "||" & OpenTime & "||" & shopRate1 & "||" & shopRate2 & "||" & shopRate3 & "||" & userRateUrl & "||" & GetUrl & "||" & GetDateTime & "||" & TaskName & "||" & uid & "||" & Address
                ' Incremented before display, so the first row in a session is numbered 1.
                GetInfoNum += 1
                Call AddItem1("显示", str)
                Call AddItem1("状态", Now & " 采集会员联系资料 >> 成功!")
                ' Stored after display, so a failed insert still leaves the row on screen and in
                ' GetAllNum.
                SaveToData(ShopTitle, ShopType, ShopUrl, WangWang, mainAuction, provcity, totalsold, procnt, goodratePercent, Tel, OpenTime, shopRate1, shopRate2, shopRate3, userRateUrl, GetUrl, GetDateTime, TaskName, uid, Address)
            Else
                ReIDInt += 1
                Call AddItem1("出错", "重复累计数：" & ReIDInt & ". 店铺名称：" & ShopTitle & "；店铺网址：" & ShopUrl & " 已经存在数据库中，不进行重复采集，存在于第 " & PageID & " 页，第 " & i & " 条，可复查列表页：" & SearchURL & vbCrLf)
            End If
            ' The display branch saved progress before this assignment, so the stored InfoID
            ' belongs to the previous shop. A resumed run starts again at the last shop shown, and
            ' SelectData then skips it if it was stored.
            InfoID = i
            ' Without both registration flags, collection stops after the 100th new shop
            ' (GetAllNum 100), and the unregistered branch sets the task state to 0.
            If (SoftRegTrue = False Or DalvaBexTrue = False) And GetAllNum > 99 Then
                Call AddItem1("未注册", "未注册(不保存进度)只能采集100条数据,请联示例公司注册（QQ:10000001、10000002，微信号:ExampleVendor）或登录网址查看注册事宜：http://www.vendor.example")
                Call AddItem1("出错", "未注册(不保存进度)只能采集100条数据,请联系示例公司注册（QQ:10000001、10000002，微信号:ExampleVendor）或登录网址查看注册事宜：http://www.vendor.example")
                Exit Sub
            Else
                If GetAllNum >= XML_AllNum Or PageID >= 100 Then
                    Call AddItem1("完成", XML_TaskName & "任务采集完成")
                    Exit Sub
                End If
            End If
        Next i
        ' Moves to the next page and recurses with the original URL template, not the substituted
        ' URL.
        PageID += 1
        SearchList(ListURL)
    End Sub

    ''' <summary>
    ''' Returns True when no row has this uid. ExecuteScalar gives Nothing for an empty result. If
    ''' opening or querying fails, obj stays Nothing under On Error Resume Next, so the shop is
    ''' treated as new.
    ''' </summary>
    Private Function SelectData(ByVal uid As String) As Boolean
        On Error Resume Next
        Dim con As New OleDbConnection(strConTask)
        con.Open()
        Dim SQLstr As String = "select * from [DataList] where uid = ?"
        Dim cmd As New OleDbCommand(SQLstr, con)
        cmd.Parameters.AddWithValue("?", If(uid, ""))
        Dim obj As Object = cmd.ExecuteScalar()
        con.Close()
        con.Dispose()
        Return obj Is Nothing
    End Function

    ''' <summary>
    ''' Inserts a row only when both registration flags are set. OleDb binds the '?' markers by
    ''' position, so the value array must list the same 19 columns in the same order as the INSERT.
    ''' A failed insert is logged and collection continues with the next shop.
    ''' </summary>
    Private Sub SaveToData(ByVal ShopTitle As String, ByVal ShopType As String, ByVal ShopUrl As String, ByVal WangWang As String, ByVal mainAuction As String, ByVal provcity As String, ByVal totalsold As String, ByVal procnt As String, ByVal goodratePercent As String, ByVal Tel As String, ByVal OpenTime As String, ByVal shopRate1 As String, ByVal shopRate2 As String, ByVal shopRate3 As String, ByVal userRateUrl As String, ByVal GetUrl As String, ByVal GetDateTime As String, ByVal TaskName As String, ByVal uid As String, ByVal Address As String)
        If SoftRegTrue = True And DalvaBexTrue = True Then
            Dim con As New OleDbConnection(strConTask)
            Try
                con.Open()
                Dim SQLstr As String = "INSERT INTO [DataList] (ShopTitle,ShopType,ShopUrl,WangWang,mainAuction,provcity,totalsold,procnt,goodratePercent,Tel,OpenTime,shopRate1,shopRate2,shopRate3,userRateUrl,GetUrl,TaskName,uid,Address) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                Dim cmd As New OleDbCommand(SQLstr, con)
                For Each ParamValue As String In New String() {ShopTitle, ShopType, ShopUrl, WangWang, mainAuction, provcity, totalsold, procnt, goodratePercent, Tel, OpenTime, shopRate1, shopRate2, shopRate3, userRateUrl, GetUrl, TaskName, uid, Address}
                    cmd.Parameters.AddWithValue("?", If(ParamValue, ""))
                Next
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                con.Close()
                con.Dispose()
                Call AddItem1("状态", Now & " 保存到数据库 >> 成功!" & vbCrLf)
            Catch ex As Exception
                con.Dispose()
                Call AddItem1("出错", Now & " 保存到数据库 >> 失败！" & uid & " 出错原因：" & vbCrLf & vbCrLf & "－－－－－－－－－－－－－－" & vbCrLf & ex.Message & vbCrLf & "－－－－－－－－－－－－－－" & vbCrLf)
            End Try
        Else
            Call AddItem1("出错", "未注册(不保存进度)只能采集100条数据,请联系作者注册（QQ:10000002，微信号:ExampleVendor）或登录网址查看注册事宜：http://www.vendor.example")
        End If
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing or empty input. Otherwise it trims the text and applies the quote
    ''' replacement twice, so one ' becomes four.
    ''' </summary>
    Private Function replaceStr(ByVal Str As String) As String
        On Error Resume Next
        If Str = "" Or Str Is Nothing Then
            replaceStr = ""
        Else
            Dim s As String
            s = Str.Trim()
            s = Replace(s, "'", "''")
            s = Replace(s, "'", "''")
            replaceStr = s
        End If
    End Function
    ''' <summary>
    ''' Each tick adds one second and carries into minutes and hours: s going from 59 to 60 becomes
    ''' 0 and adds one to m. With h=1, m=5, s=7 the text is "01:05:07". Hours above 99 show all
    ''' their digits.
    ''' </summary>
    Private Sub TimerRun_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRun.Tick
        On Error Resume Next
        s += 1
        If s = 60 Then
            m += 1
            s = 0
        End If
        If m = 60 Then
            h += 1
            m = 0
        End If
        If s > 9 Then
            DoTimes = s
        Else
            DoTimes = "0" & s
        End If
        If m > 9 Then
            DoTimes = m & ":" & DoTimes
        Else
            DoTimes = "0" & m & ":" & DoTimes
        End If
        If h > 9 Then
            DoTimes = h & ":" & DoTimes
        Else
            DoTimes = "0" & h & ":" & DoTimes
        End If

        Dim i As Integer
        For i = 0 To FrmSetup.Lv_List.Items.Count - 1
            If FrmSetup.Lv_List.Items(i).Tag = TaskFilePath Then
                ' Shows the elapsed time in the fifth column of this task's row in the list. The
                ' value reaches the task file the next time progress is saved.
                FrmSetup.Lv_List.Items(i).SubItems(4).Text = DoTimes
            End If
        Next

    End Sub

    ''' <summary>
    ''' Polls the task file for its state. 1 keeps the task running. 0 or 2 stop both timers, clear
    ''' SoTrue and abort the worker. Any other value, or a read error, leaves everything running.
    ''' </summary>
    Private Sub TimerState_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerState.Tick
        On Error Resume Next
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(TaskFilePath)
        Dim State As Integer = xmlDoc.SelectSingleNode("Task/TaskState").InnerText
        If State = 1 Then
            Exit Sub
        ElseIf State = 0 Or State = 2 Then
            TimerRun.Enabled = False
            TimerState.Enabled = False
            SoTrue = False
            t.Abort()
        End If
    End Sub

    Private Sub 关闭该任务_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 关闭该任务.Click
        On Error Resume Next
        ' Closing the tab closes this form, and FormClosing then aborts the worker.
        FrmSetup.TabPageClose()
    End Sub

    ''' <summary>
    ''' Writes a tab-separated file: one line of header texts, then one line per grid row.
    ''' GetEncoding(0) selects the system's default ANSI code page. A cell with no value throws on
    ''' ToString; the statement is skipped, so only its separating tab is written.
    ''' </summary>
    Private Sub 输出到Txt文本ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        If DataGridView1.RowCount < 1 Then Exit Sub
        If SoftRegTrue = False Or DalvaBexTrue = False Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Title = "导出为Txt文本格式..."
            saveFileDialog1.Filter = "导出为Txt文本(*txt)|*.txt|文本文档(*.txt)|*.TXT"
            If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
            saveFileDialog1.FilterIndex = 0
            saveFileDialog1.RestoreDirectory = True
            saveFileDialog1.CreatePrompt = True
            Dim myStream As Stream = saveFileDialog1.OpenFile()
            Dim sw As New StreamWriter(myStream, System.Text.Encoding.GetEncoding(0))
            Dim str As String = ""
            Dim s As String
            Dim i As Integer
            Dim j As Integer
            For i = 0 To DataGridView1.ColumnCount - 1
                If i > 0 Then
                    str = str & vbTab
                End If
                str = str & DataGridView1.Columns(i).HeaderText
            Next
            sw.WriteLine(str)
            For j = 0 To DataGridView1.Rows.Count - 1
                s = ""
                For i = 0 To DataGridView1.Columns.Count - 1
                    If i > 0 Then
                        s = s & vbTab
                    End If
                    s = s & Me.DataGridView1.Rows(j).Cells(i).Value.ToString
                Next
                sw.WriteLine(s)
            Next
            sw.Close()
            myStream.Close()
            MessageBox.Show("成功导出文本文件!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Writes the same tab-separated text as the text export, with a space before each header, into
    ''' a file given the .xls extension. It is plain text in the system default encoding, not a
    ''' binary workbook.
    ''' </summary>
    Private Sub SaveToExcelOk()
        On Error Resume Next
        If DataGridView1.RowCount < 1 Then Exit Sub
        If SoftRegTrue = False Or DalvaBexTrue = False Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Title = "导出为Excel工作表..."
            saveFileDialog1.Filter = "Execl files (*.xls)|*.xls"
            If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
            saveFileDialog1.FilterIndex = 0
            saveFileDialog1.RestoreDirectory = True
            saveFileDialog1.CreatePrompt = True
            Dim myStream As Stream = saveFileDialog1.OpenFile()
            Dim sw As New StreamWriter(myStream, System.Text.Encoding.Default)
            Dim str As String = ""
            Dim s As String
            Dim i As Integer
            Dim j As Integer
            For i = 0 To DataGridView1.ColumnCount - 1
                If i > 0 Then
                    str = str & vbTab
                End If
                str = str & " " & DataGridView1.Columns(i).HeaderText
            Next
            sw.WriteLine(str)
            For j = 0 To DataGridView1.Rows.Count - 1
                s = ""
                For i = 0 To DataGridView1.Columns.Count - 1
                    If i > 0 Then
                        s = s & vbTab
                    End If
                    s = s & Me.DataGridView1.Rows(j).Cells(i).Value.ToString
                Next
                sw.WriteLine(s)
            Next
            sw.Close()
            myStream.Close()
            MessageBox.Show("成功导出Excel!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub 删除选定DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除选定DToolStripMenuItem.Click
        On Error Resume Next
        ' Lets pending window messages run before the confirmation dialog opens.
        System.Windows.Forms.Application.DoEvents()
        If DataGridView1.RowCount = 0 Then Exit Sub
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        If MessageBox.Show("确定删除选中的记录？" & vbCrLf & vbCrLf & "点""确定""将删除所有选中记录，点""取消""返回。", "警告！", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then Exit Sub

        Dim i As Integer
        ' Walks backwards so that removing a row does not shift the indices of rows not yet
        ' visited.
        For i = DataGridView1.RowCount - 1 To 0 Step -1
            If DataGridView1.Rows(i).Selected = True Then
                Dim ShopUrl As Object = DataGridView1.Rows(i).Cells("ShopUrl").Value
                DataGridView1.Rows.RemoveAt(i)
                ' The database delete matches by ShopUrl, so every stored row with that address is
                ' removed, not only the one shown.
                DelData(ShopUrl)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Deletes by parameter. A Nothing address is sent as an empty string.
    ''' </summary>
    Private Sub DelData(ByVal ShopUrl As String)
        On Error Resume Next
        Dim con As New OleDbConnection(strConTask)
        con.Open()
        Dim SQLstr As String = "Delete from [DataList] where ShopUrl=?"
        Dim cmd As New OleDbCommand(SQLstr, con)
        cmd.Parameters.AddWithValue("?", If(ShopUrl, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        con.Close()
        con.Dispose()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ViewCells()
    End Sub
    ''' <summary>
    ''' Builds one "Header:Value" line per column for the first selected row and shows them in
    ''' FrmView, owned by this form.
    ''' </summary>
    Private Sub ViewCells()
        On Error Resume Next
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim properties As String = ""
        Dim i As Integer = DataGridView1.SelectedRows(0).Index

        Dim j As Integer
        For j = 0 To DataGridView1.ColumnCount - 1
            properties = properties & vbCrLf & DataGridView1.Columns(j).HeaderText & ":" & DataGridView1.Rows(i).Cells(j).Value
        Next
        FrmView.TextBox1.Text = properties
        FrmView.Owner = Me
        FrmView.Show()
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        On Error Resume Next
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim Url As String = DataGridView1.SelectedRows(0).Cells("ShopUrl").Value
        ' Opens the shop address with the shell's default handler for that URL.
        Process.Start(Url)
    End Sub

    Private Sub 高级导出功能MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 高级导出功能MToolStripMenuItem.Click
        ' Hands this grid to FrmSaveData for export. That form is owned by FrmSetup, so it is not
        ' tied to this tab.
        FrmSaveData.MyDataGridView = DataGridView1
        FrmSaveData.Owner = FrmSetup
        FrmSaveData.Show()
    End Sub

    Private Sub 快速输出至ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 快速输出至ExcelToolStripMenuItem.Click
        ' Same as the quick Excel export above: tab-separated text written to an .xls file.
        SaveToExcelOk()
    End Sub
End Class
