' Stand-in for System.Data.OleDb with the Jet provider, which Mono does not have: the classes and
' members the program calls, handing the SQL on to SQLite (Mono.Data.Sqlite). The file named by
' "Data Source" is opened by its name in the folder given by ZHIYING_DATA (default: the Data folder
' beside the program); a missing file is made from schema.sql. What the given SQL relies on from
' Jet is done here: ? and @name markers, and names that name no column, take the parameters by
' position; #date# literals are read month-first, as Jet reads them; day(), month() and year(). As
' in Jet, a reader left open does not stop other connections' writes: the file keeps SQLite's WAL
' journal.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend sqlite As SqliteConnection
        Private wenjian As String

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(RiHanshu))
            SqliteFunction.RegisterFunction(GetType(YueHanshu))
            SqliteFunction.RegisterFunction(GetType(NianHanshu))
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase)
            wenjian = Path.GetFileName(m.Groups(1).Value.Trim().Replace("\", "/"))
        End Sub

        Public Sub Open()
            Dim mulu As String = Environment.GetEnvironmentVariable("ZHIYING_DATA")
            If String.IsNullOrEmpty(mulu) Then mulu = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
            Directory.CreateDirectory(mulu)
            Dim lujing As String = Path.Combine(mulu, wenjian)
            Dim xin As Boolean = Not File.Exists(lujing)
            sqlite = New SqliteConnection("Data Source=" & lujing & ";Version=3;Journal Mode=Wal;")
            sqlite.Open()
            If xin Then
                Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")), sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            If sqlite IsNot Nothing Then sqlite.Close()
            sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Return AddWithValue(name, Nothing)
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter(name, value)
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Public Connection As OleDbConnection
        Public CommandText As String
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' Runs the statement on SQLite. A name SQLite finds in no table is a parameter in Jet, so it
        ''' is made a marker and the statement tried again.
        ''' </summary>
        Private Function Zhixing(Of T)(ByVal run As Func(Of SqliteCommand, T)) As T
            Dim sql As String = CommandText
            Do
                Using cmd As SqliteCommand = Zhunbei(sql)
                    Try
                        Return run(cmd)
                    Catch ex As SqliteException
                        Dim m As Match = Regex.Match(ex.Message, "no such column: (\S+)")
                        If Not m.Success Then Throw
                        Dim xin As String = Waimian(sql, Function(s) Regex.Replace(s, "(?<![\w@.\[])" & Regex.Escape(m.Groups(1).Value) & "(?![\w\]])", "?"))
                        If xin = sql Then Throw
                        sql = xin
                    End Try
                End Using
            Loop
        End Function

        ''' <summary>Applies f to the parts of the statement outside quoted strings.</summary>
        Private Shared Function Waimian(ByVal sql As String, ByVal f As Func(Of String, String)) As String
            Dim bufen() As String = sql.Split("'"c)
            For k As Integer = 0 To bufen.Length - 1 Step 2
                bufen(k) = f(bufen(k))
            Next
            Return String.Join("'", bufen)
        End Function

        Private Function Zhunbei(ByVal sql As String) As SqliteCommand
            Dim shu As Integer = 0
            sql = Waimian(sql, Function(s) Regex.Replace(s, "#([^#]+)#|\?|@\w+", Function(m)
                                                                                     If m.Groups(1).Success Then Return "'" & Riqi(Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)) & "'"
                                                                                     shu += 1
                                                                                     Return "?"
                                                                                 End Function))
            If shu > Parameters.Count Then Throw New InvalidOperationException("No value given for one or more required parameters.")
            Dim cmd As New SqliteCommand(sql, Connection.sqlite)
            For k As Integer = 0 To shu - 1
                Dim v As Object = Parameters(k).Value
                If v Is Nothing Then v = DBNull.Value
                If TypeOf v Is Date Then v = Riqi(v)
                cmd.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            Return cmd
        End Function

        Friend Shared Function Riqi(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return Zhixing(Function(cmd) New OleDbDataReader(cmd.ExecuteReader()))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Zhixing(Function(cmd) cmd.ExecuteNonQuery())
        End Function
    End Class

    Public Class OleDbDataReader
        Private dr As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            dr = reader
        End Sub

        Public Function Read() As Boolean
            Return dr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return dr.GetValue(i)
            End Get
        End Property

        Public Sub Close()
            dr.Close()
        End Sub

        ''' <summary>Every row, for Fill.</summary>
        Friend Function Hang(ByRef mingzi() As String) As List(Of Object())
            ReDim mingzi(dr.FieldCount - 1)
            For k As Integer = 0 To dr.FieldCount - 1
                mingzi(k) = dr.GetName(k)
            Next
            Dim rows As New List(Of Object())
            While dr.Read()
                Dim v(dr.FieldCount - 1) As Object
                dr.GetValues(v)
                rows.Add(v)
            End While
            dr.Close()
            Return rows
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        ''' <summary>
        ''' Adds the selected rows to the named table. A column of sums may hold whole and decimal
        ''' numbers in one result, so it takes Decimal; the connection is opened if it is closed.
        ''' </summary>
        Public Function Fill(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Dim guan As Boolean = SelectCommand.Connection.sqlite Is Nothing
            If guan Then SelectCommand.Connection.Open()
            Dim mingzi() As String = Nothing
            Dim rows As List(Of Object()) = SelectCommand.ExecuteReader().Hang(mingzi)
            If guan Then SelectCommand.Connection.Close()
            If Not ds.Tables.Contains(srcTable) Then ds.Tables.Add(srcTable)
            Dim dt As DataTable = ds.Tables(srcTable)
            For k As Integer = 0 To mingzi.Length - 1
                If dt.Columns.Contains(mingzi(k)) Then Continue For
                Dim lei As Type = Nothing
                For Each r As Object() In rows
                    If r(k) Is DBNull.Value Then Continue For
                    If lei Is Nothing OrElse lei Is r(k).GetType() Then lei = r(k).GetType() Else lei = GetType(Decimal)
                Next
                If lei Is GetType(Double) Then lei = GetType(Decimal)
                dt.Columns.Add(mingzi(k), If(lei, GetType(String)))
            Next
            For Each r As Object() In rows
                dt.Rows.Add(r)
            Next
            Return rows.Count
        End Function
    End Class

    ''' <summary>
    ''' Jet's day(), month() and year() of a date column, which SQLite lacks. They give text, since the
    ''' code compares them with quoted numbers.
    ''' </summary>
    Public MustInherit Class RiqiHanshu
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Then Return DBNull.Value
            Return Qu(Date.Parse(args(0).ToString(), CultureInfo.InvariantCulture)).ToString()
        End Function

        Protected MustOverride Function Qu(ByVal d As Date) As Integer
    End Class

    <SqliteFunction(Name:="day", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class RiHanshu
        Inherits RiqiHanshu
        Protected Overrides Function Qu(ByVal d As Date) As Integer
            Return d.Day
        End Function
    End Class

    <SqliteFunction(Name:="month", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class YueHanshu
        Inherits RiqiHanshu
        Protected Overrides Function Qu(ByVal d As Date) As Integer
            Return d.Month
        End Function
    End Class

    <SqliteFunction(Name:="year", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class NianHanshu
        Inherits RiqiHanshu
        Protected Overrides Function Qu(ByVal d As Date) As Integer
            Return d.Year
        End Function
    End Class

End Namespace
