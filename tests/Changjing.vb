Imports 至赢服装销售管理系统
Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test stands on: new data and export folders, the default settings, a way to put rows
''' into the databases and read them back, and answers for the dialogs a job passes through.
''' </summary>
Public MustInherit Class Changjing
    Implements IDisposable

    Protected Const App As String = "至赢服装销售管理系统"
    Protected ReadOnly Mulu As String = Path.Combine(Path.GetTempPath(), "zhiying-" & Guid.NewGuid().ToString("N"))
    ''' <summary>Caption and text of each dialog answered, in order.</summary>
    Protected ReadOnly Duihua As New List(Of String)
    Private ReadOnly daan As New Queue(Of Object)
    Private ReadOnly jiu As String(,) = GetAllSettings(App, "zhucebiao")
    Private ReadOnly kaishi As Date = Now
    Private ReadOnly wenhua As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private WithEvents jishiqi As Timer

    Protected Sub New()
        Environment.SetEnvironmentVariable("ZHIYING_DATA", Path.Combine(Mulu, "Data"))
        Environment.SetEnvironmentVariable("ZHIYING_EXCEL", Path.Combine(Mulu, "Excel"))
        If jiu IsNot Nothing Then DeleteSetting(App, "zhucebiao")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If jishiqi IsNot Nothing Then jishiqi.Stop()
        Threading.Thread.CurrentThread.CurrentCulture = wenhua
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            f.Dispose()
        Next
        If GetAllSettings(App, "zhucebiao") IsNot Nothing Then DeleteSetting(App, "zhucebiao")
        If jiu IsNot Nothing Then
            For k As Integer = 0 To jiu.GetLength(0) - 1
                SaveSetting(App, "zhucebiao", jiu(k, 0), jiu(k, 1))
            Next
        End If
        If Directory.Exists(Mulu) Then Directory.Delete(Mulu, True)
    End Sub

    ''' <summary>The machine writes dates day-first, as in Britain.</summary>
    Protected Shared Sub Rixianyuehou()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Protected Sub Sheding(ByVal jian As String, ByVal zhi As String)
        SaveSetting(App, "zhucebiao", jian, zhi)
    End Sub

    ''' <summary>Runs SQL on zhyof or elbefen (made from schema.sql when new), ? taking the values.</summary>
    Protected Function Sql(ByVal ku As String, ByVal yuju As String, ParamArray zhi() As Object) As DataTable
        Dim wenjian As String = Path.Combine(Mulu, "Data", ku & ".mdb")
        Dim xin As Boolean = Not File.Exists(wenjian)
        Directory.CreateDirectory(Path.GetDirectoryName(wenjian))
        Using cn As New SqliteConnection("Data Source=" & wenjian & ";Version=3;Journal Mode=Wal;")
            cn.Open()
            If xin Then
                Using c As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")), cn)
                    c.ExecuteNonQuery()
                End Using
            End If
            Using cmd As New SqliteCommand(yuju, cn)
                For Each v As Object In zhi
                    cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                Next
                Dim dt As New DataTable
                Using dr As SqliteDataReader = cmd.ExecuteReader()
                    dt.Load(dr)
                End Using
                Return dt
            End Using
        End Using
    End Function

    ''' <summary>A stock row in warehouse 01: cost 50, retail shoujia, wholesale 90.</summary>
    Protected Sub Kucun(ByVal ku As String, ByVal tiaoma As String, ByVal xiangmu As String, ByVal shuliang As Integer, Optional ByVal shoujia As Decimal = 100, Optional ByVal leibie As String = "上衣")
        Sql(ku, "insert into kucun values (?,?,?,'件','L','红',?,'品牌甲','供货商甲','01',?,50,?,?,?,90)",
            "B" & tiaoma, tiaoma, xiangmu, leibie, shuliang, shuliang * 50, shoujia, shuliang * shoujia)
    End Sub

    Protected Function Zhi(ByVal ku As String, ByVal yuju As String, ParamArray canshu() As Object) As Object
        Return Sql(ku, yuju, canshu).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Queues answers for the dialogs to come: an InputBox gets the text typed and OK; a message box
    ''' gets the button of that text (Yes, No, OK), or its first button for ""; an Action(Of Form)
    ''' works a window of the program shown with ShowDialog.
    ''' </summary>
    Protected Sub Huida(ParamArray zhi() As Object)
        For Each z As Object In zhi
            daan.Enqueue(z)
        Next
        Jishi()
    End Sub

    Private Sub jishiqi_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles jishiqi.Tick
        For Each f As Form In Application.OpenForms
            If Not f.Modal OrElse Not f.Visible OrElse f.Tag = "答" Then Continue For
            f.Tag = "答"
            Dim wenzi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Duihua.Add(f.Text & "|" & If(wenzi Is Nothing, "", wenzi.GetValue(f)))
            Dim z As Object = If(daan.Count > 0, daan.Dequeue(), "")
            If TypeOf z Is Action(Of Form) Then
                DirectCast(z, Action(Of Form))(f)
                Exit For
            End If
            Dim kuang As TextBox = Zhaodao(Of TextBox)(f).FirstOrDefault()
            Dim anniu As List(Of Button) = Zhaodao(Of Button)(f)
            If kuang IsNot Nothing Then
                kuang.Text = z
                f.DialogResult = DialogResult.OK
            Else
                Dim b As Button = anniu.FirstOrDefault(Function(a) a.Text.Replace("&", "") = z)
                If b Is Nothing Then b = anniu.First()
                b.PerformClick()
            End If
            Exit For
        Next
    End Sub

    Protected Shared Function Zhaodao(Of T As Control)(ByVal c As Control) As List(Of T)
        Dim jieguo As New List(Of T)
        For Each zi As Control In c.Controls
            If TypeOf zi Is T Then jieguo.Add(zi)
            jieguo.AddRange(Zhaodao(Of T)(zi))
        Next
        Return jieguo
    End Function

    ''' <summary>The lines of the CSV file the one export of this test wrote.</summary>
    Protected Function Daochu() As String()
        Dim wenjian() As String = Directory.GetFiles(Path.Combine(Mulu, "Excel"))
        Assert.Single(wenjian)
        Return File.ReadAllLines(wenjian(0))
    End Function

    ''' <summary>
    ''' The text of the pages this test printed: the PDF printer (cups-pdf) writes each job into
    ''' ~/PDF. With zhang 0 it waits a while and gives what came, so that no print can be checked.
    ''' </summary>
    Protected Function Dayin(Optional ByVal zhang As Integer = 1) As String
        Dim pdf As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim jieshu As Date = Now.AddSeconds(If(zhang = 0, 3, 30))
        Dim xin As New List(Of String)
        While Now < jieshu AndAlso (zhang = 0 OrElse xin.Count < zhang)
            Dengdai(200)
            If Directory.Exists(pdf) Then xin = Directory.GetFiles(pdf, "*.pdf").Where(Function(w) File.GetLastWriteTime(w) >= kaishi).OrderBy(Function(w) File.GetLastWriteTime(w)).ToList()
        End While
        Assert.Equal(If(zhang = 0, xin.Count, zhang), xin.Count)
        Dengdai(500)
        Return String.Join(vbLf, xin.Select(Function(w)
                                                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & w & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                                                Return p.StandardOutput.ReadToEnd()
                                            End Function))
    End Function

    ''' <summary>The rows a grid shows, each as its values joined by commas.</summary>
    Protected Shared Function Hang(ByVal grid As Object) As List(Of String)
        Return Biao(grid).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)).ToList()
    End Function

    Private Shared Function Biao(ByVal grid As Object) As DataTable
        If TypeOf grid.DataSource Is DataSet Then Return grid.DataSource.Tables(grid.DataMember)
        Return grid.DataSource
    End Function

    Protected Shared Function Lie(ByVal grid As Object) As String
        Return String.Join(",", Biao(grid).Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
    End Function

    Protected Shared Sub Dian(ByVal f As Form, ByVal anniu As String)
        DirectCast(Kongjian(f, anniu), Button).PerformClick()
        Dengdai(100)
    End Sub

    ''' <summary>The control of that name on the window.</summary>
    Protected Shared Function Kongjian(ByVal f As Form, ByVal name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Raises a protected On... event method, as a key, click or double-click would.</summary>
    Protected Shared Sub Shijian(ByVal c As Object, ByVal fangfa As String, ByVal e As EventArgs)
        c.GetType().GetMethod(fangfa, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    ''' <summary>Presses a key on the window, which hands it to its menu's shortcuts.</summary>
    Protected Shared Sub Anjian(ByVal f As Form, ByVal jian As Keys)
        f.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Message.Create(f.Handle, &H100, New IntPtr(jian), IntPtr.Zero), jian})
        Dengdai(100)
    End Sub

    Protected Shared Sub Huiche(ByVal c As Control)
        Shijian(c, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    Protected Shared Sub Shuangji(ByVal grid As DataGridView, ByVal hang As Integer)
        Shijian(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, hang))
    End Sub

    ''' <summary>Opens a window of the program as its menu would, and lets it load.</summary>
    Protected Function Dakai(Of T As {Form, New})() As T
        Return Xianshi(New T)
    End Function

    ''' <summary>
    ''' Shows a window and lets it load. Windows and the dialog timer belong to the thread that makes
    ''' them, so both are made on the test method's thread, never in a constructor.
    ''' </summary>
    Protected Function Xianshi(Of T As Form)(ByVal f As T) As T
        Jishi()
        f.Show()
        Dengdai()
        Return f
    End Function

    ''' <summary>Types the barcode in a sale window and double-clicks it in the list, as the window says to.</summary>
    Protected Shared Sub Maichu(ByVal f As Form, ByVal tiaoma As String)
        Kongjian(f, "bianhao").Text = tiaoma
        Dim grid As DataGridView = Kongjian(f, "DataGridView2")
        Shuangji(grid, grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) tiaoma.Equals(r.Cells(0).Value)).Index)
        Dengdai(100)
    End Sub

    ''' <summary>
    ''' 查找 as a user works it: Button2 opens shangpin, the first row holding the text is double-clicked,
    ''' and the window sells it.
    ''' </summary>
    Protected Sub Chazhao(ByVal f As Form, ByVal wenzi As String)
        Huida(New Action(Of Form)(Sub(w)
                                      Kongjian(w, "TextBox1").Text = wenzi
                                      Shuangji(Kongjian(w, "DataGridView1"), 0)
                                  End Sub))
        Dian(f, "Button2")
    End Sub

    Private Sub Jishi()
        If jishiqi Is Nothing Then jishiqi = New Timer With {.Interval = 50}
        jishiqi.Start()
    End Sub

    Protected Shared Sub Dengdai(Optional ByVal haomiao As Integer = 300)
        Dim jieshu As Date = Now.AddMilliseconds(haomiao)
        While Now < jieshu
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
End Class
