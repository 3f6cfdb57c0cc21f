Imports System.Globalization

''' <summary>
''' Writes an amount in Chinese capital numerals as on an invoice: "264" gives 贰佰陆拾肆元整,
''' "12.50" gives 壹拾贰元伍角. Set InputString, then read Valid and OutString.
''' </summary>
Public Class chinesenum
    Const shuzi As String = "零壹贰叁肆伍陆柒捌玖"
    Const wei As String = " 拾佰仟"
    Const jie As String = " 万亿"
    Dim jine As Decimal

    Public InputString As String

    ''' <summary>True when InputString is an amount that is not negative.</summary>
    Public ReadOnly Property Valid As Boolean
        Get
            Return Decimal.TryParse(InputString, NumberStyles.Number, CultureInfo.CurrentCulture, jine) AndAlso jine >= 0
        End Get
    End Property

    Public ReadOnly Property OutString As String
        Get
            If Not Valid Then Return ""
            Dim fen As Integer = CInt(Math.Round(jine * 100) Mod 100)
            Dim zheng As String = Decimal.Truncate(Math.Round(jine, 2)).ToString()
            Dim s As String = ""
            Dim ling As Boolean = False
            For k As Integer = 0 To zheng.Length - 1
                Dim wz As Integer = zheng.Length - 1 - k
                Dim d As Integer = AscW(zheng(k)) - 48
                If d = 0 Then
                    ling = True
                Else
                    If ling Then s &= "零"
                    ling = False
                    s &= shuzi(d) & wei(wz Mod 4).ToString().Trim()
                End If
                ' 万 and 亿 close a group of four digits that is not all zero.
                If wz Mod 4 = 0 AndAlso wz > 0 AndAlso CLng(zheng.Substring(Math.Max(0, k - 3), Math.Min(k, 3) + 1)) > 0 Then s &= jie(wz \ 4)
            Next
            If s <> "" Then s &= "元"
            If fen = 0 Then Return If(s = "", "零元", s) & "整"
            If fen >= 10 Then
                s &= shuzi(fen \ 10) & "角"
            ElseIf s <> "" Then
                s &= "零"
            End If
            If fen Mod 10 > 0 Then s &= shuzi(fen Mod 10) & "分"
            Return s
        End Get
    End Property
End Class
