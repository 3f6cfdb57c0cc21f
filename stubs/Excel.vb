' Stand-in for Microsoft Excel, which is not here (no Excel, no COM): only the members the exports
' call. It holds one sheet's cells and, each time cells are written, writes the sheet as a UTF-8
' CSV file, row 1 first, into the folder given by ZHIYING_EXCEL (default: the Excel folder beside
' the program), one file for each Application.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace Excel

    Public Class Application
        Friend ge As New Dictionary(Of Integer, Dictionary(Of Integer, Object))
        Private wenjian As String
        Public Visible As Boolean

        Public Sub New()
            Dim mulu As String = Environment.GetEnvironmentVariable("ZHIYING_EXCEL")
            If String.IsNullOrEmpty(mulu) Then mulu = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Excel")
            Directory.CreateDirectory(mulu)
            wenjian = Path.Combine(mulu, Now.ToString("yyyyMMdd_HHmmss_fffffff") & ".csv")
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return New Workbooks
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1)
            End Get
        End Property

        ''' <summary>A range that starts at a cell written as column letters and row, such as "A2".</summary>
        Public Function Range(ByVal dizhi As String) As Range
            Dim lie As Integer = 0
            Dim k As Integer = 0
            While Char.IsLetter(dizhi(k))
                lie = lie * 26 + (Asc(Char.ToUpper(dizhi(k))) - 64)
                k += 1
            End While
            Return New Range(Me, CInt(dizhi.Substring(k)), lie)
        End Function

        Friend Sub Xie(ByVal hang As Integer, ByVal lie As Integer, ByVal zhi As Object)
            If Not ge.ContainsKey(hang) Then ge(hang) = New Dictionary(Of Integer, Object)
            ge(hang)(lie) = zhi
        End Sub

        Friend Sub Baocun()
            Dim sb As New StringBuilder
            Dim zuida As Integer = 0
            For Each h As Dictionary(Of Integer, Object) In ge.Values
                For Each l As Integer In h.Keys
                    zuida = Math.Max(zuida, l)
                Next
            Next
            Dim hangs As New List(Of Integer)(ge.Keys)
            hangs.Sort()
            For Each h As Integer In hangs
                Dim zhis As New List(Of String)
                For l As Integer = 1 To zuida
                    Dim v As Object = Nothing
                    ge(h).TryGetValue(l, v)
                    Dim s As String = If(v Is Nothing, "", v.ToString())
                    If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then s = """" & s.Replace("""", """""") & """"
                    zhis.Add(s)
                Next
                sb.Append(String.Join(",", zhis)).Append(ControlChars.CrLf)
            Next
            File.WriteAllText(wenjian, sb.ToString(), New UTF8Encoding(False))
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Public Function Add(Optional ByVal template As Object = Nothing) As Object
            Return Nothing
        End Function
    End Class

    Public Class Range
        Private app As Application
        Private hang, lie As Integer
        Private hangshu, lieshu As Integer

        Friend Sub New(ByVal app As Application, ByVal hang As Integer, ByVal lie As Integer, Optional ByVal hangshu As Integer = 1, Optional ByVal lieshu As Integer = 1)
            Me.app = app
            Me.hang = hang
            Me.lie = lie
            Me.hangshu = hangshu
            Me.lieshu = lieshu
        End Sub

        ''' <summary>The cell at row, column counted from this range's first cell.</summary>
        Default Public WriteOnly Property Item(ByVal row As Object, ByVal col As Object) As Object
            Set(ByVal value As Object)
                app.Xie(hang + row - 1, lie + col - 1, value)
                app.Baocun()
            End Set
        End Property

        Public Function Resize(ByVal rows As Object, ByVal cols As Object) As Range
            Return New Range(app, hang, lie, rows, cols)
        End Function

        ''' <summary>Takes a 2-D array, cut to the range's size.</summary>
        Public WriteOnly Property Value As Object
            Set(ByVal zhi As Object)
                For r As Integer = 0 To Math.Min(hangshu, zhi.GetLength(0)) - 1
                    For c As Integer = 0 To Math.Min(lieshu, zhi.GetLength(1)) - 1
                        app.Xie(hang + r, lie + c, zhi(r, c))
                    Next
                Next
                app.Baocun()
            End Set
        End Property
    End Class

End Namespace
