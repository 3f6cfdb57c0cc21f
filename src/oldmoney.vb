''' <summary>
''' Looks up a card's balance by its key in a local Access database and returns the first matching
''' cardmoney value, with any failure shown in a message box.
''' </summary>
Public Class oldmoney
    Declare Function com_init Lib "api_com.dll" (ByVal com As Integer, ByVal baud As Integer) As Boolean
    Declare Function com_send Lib "api_com.dll" (ByVal buf As String, ByVal lens As Long) As Boolean
    Declare Function com_rest Lib "api_com.dll" () As Boolean
    Function oldmy(ByVal kh) As Decimal
        Dim mycn As OleDb.OleDbConnection
        Try '获取系统余额
            Dim mycm As OleDb.OleDbCommand
            Dim myread As OleDb.OleDbDataReader
            Dim mymoney As Decimal
            mycn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            mycn.Open()
            mycm = New OleDb.OleDbCommand
            mycm.Connection = mycn
            mycm.CommandText = "select cardmoney from huiyuanka where cardkey=@kh"
            ' The Jet OLE DB provider binds parameters by position, so this single parameter fills
            ' the only placeholder.
            mycm.Parameters.AddWithValue("@kh", kh)
            myread = mycm.ExecuteReader()
            ' If no card matches, Read returns False and the next line throws into the Catch.
            myread.Read()
            mymoney = myread(0)
            Return mymoney
        Catch ex As Exception
            ' After an error the function ends without a Return, so the caller gets 0.
            MessageBox.Show(ex.ToString)
        Finally
            If mycn IsNot Nothing Then mycn.Close()
        End Try
    End Function

End Class
