Imports System.Xml
Imports System.IO
Imports System.Data.OleDb
Module ModPublic
    '注册标志：程序中没有任何地方将其设为 True
    Public SoftRegTrue As Boolean = False
    Public DalvaBexTrue As Boolean = False
    Public S_UserCode As String = ""
    Public TT_True As Boolean = False
    Public aspcookies As String = ""
    '以下设置在启动时从 Setting.xml 读取
    Public VipUrl As String
    Public HttpTimeout As Integer
    Public GetNum As Integer
    Public JianGeTime As Integer
    Public DataNum As Integer
    Public IfTrySoft As Boolean
    Public chkUseProxy As Boolean
    Public txtProxyAddress As String
    Public txtProxyPort As Integer
    Public txtUserName As String
    Public txtPassword As String
    Public txtDomain As String
    ''' <summary>
    ''' The default is a Task folder beside the executable; the tests point it elsewhere before the
    ''' main window loads.
    ''' </summary>
    Public TaskDir As String = Path.Combine(Application.StartupPath, "Task")

    '任务数据库 DataList 表的结构，GetDateTime 在插入时取当前时间
    Const DataListSql As String = "CREATE TABLE [DataList] ([ShopTitle] TEXT, [ShopType] TEXT, [ShopUrl] TEXT, [WangWang] TEXT, [mainAuction] TEXT, [provcity] TEXT, [totalsold] TEXT, [procnt] TEXT, [goodratePercent] TEXT, [Tel] TEXT, [OpenTime] TEXT, [shopRate1] TEXT, [shopRate2] TEXT, [shopRate3] TEXT, [userRateUrl] TEXT, [GetUrl] TEXT, [GetDateTime] DATETIME DEFAULT (datetime('now','localtime')), [TaskName] TEXT, [uid] TEXT, [Address] TEXT)"

    ''' <summary>
    ''' Each InnerText is converted to the field's type on assignment, so "30000" becomes 30000. A
    ''' missing node or text that does not convert throws; fields set before it keep their new
    ''' values, later ones keep what they had, and one box shows the message.
    ''' </summary>
    Public Sub ReadSetting(ByVal fileName As String)
        Try
            Dim xmldoc As New XmlDocument()
            xmldoc.Load(fileName)
            VipUrl = xmldoc.SelectSingleNode("Setting/VipUrl").InnerText
            HttpTimeout = xmldoc.SelectSingleNode("Setting/HttpTimeout").InnerText
            GetNum = xmldoc.SelectSingleNode("Setting/GetNum").InnerText
            JianGeTime = xmldoc.SelectSingleNode("Setting/JianGeTime").InnerText
            DataNum = xmldoc.SelectSingleNode("Setting/DataNum").InnerText
            IfTrySoft = xmldoc.SelectSingleNode("Setting/IfTrySoft").InnerText
            chkUseProxy = xmldoc.SelectSingleNode("Setting/UseProxy").InnerText
            txtProxyAddress = xmldoc.SelectSingleNode("Setting/ProxyAddress").InnerText
            txtProxyPort = xmldoc.SelectSingleNode("Setting/ProxyPort").InnerText
            txtUserName = xmldoc.SelectSingleNode("Setting/UserName").InnerText
            txtPassword = xmldoc.SelectSingleNode("Setting/Password").InnerText
            txtDomain = xmldoc.SelectSingleNode("Setting/Domain").InnerText
        Catch ex As Exception
            MessageBox.Show(ex.Message, "加载设置出错！", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 写入任务状态：0 停止，1 运行，2 完成。FrmGet 的 TimerState 每秒读回。
    ''' </summary>
    Public Sub EditTaskState(ByVal fileName As String, ByVal State As Integer)
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(fileName)
            ' The element lookups give Nothing when Task or TaskState is missing, and the
            ' assignment then throws into the handler; the Integer goes in as text, so 2 is
            ' written as "2", and Save rewrites the whole file with every other field kept.
            xmlDoc("Task")("TaskState").InnerText = State
            xmlDoc.Save(fileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "非法操作.0091", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 任务的数据库文件不存在时按 DataList 表结构新建。
    ''' </summary>
    Public Sub CreateTaskDb(ByVal fileName As String)
        Try
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(fileName)
            Dim DbPath As String = xmlDoc.SelectSingleNode("Task/DbPath").InnerText
            ' Backslashes in the stored path become the platform separator only for this check; an
            ' existing file is taken as ready without looking for the table.
            If File.Exists(DbPath.Replace("\"c, Path.DirectorySeparatorChar)) Then Exit Sub
            ' The path goes into the connection string as written. Opening is what makes the file,
            ' since the connection hands on to SQLite, which creates a missing file on open.
            Dim con As New OleDbConnection("Provider = Microsoft.Jet.OLEDB.4.0;Data Source =" & DbPath)
            con.Open()
            Dim cmd As New OleDbCommand(DataListSql, con)
            ' Runs DataListSql to add the DataList table to the new file.
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            con.Close()
            con.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "创建数据库出错！", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Module
