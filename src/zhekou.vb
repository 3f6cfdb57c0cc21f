''' <summary>
''' The member card levels by total points: from yinka points 银卡, from jinka 金卡, from baijin
''' 白金卡, below them 普通卡. The sale windows price each level.
''' </summary>
Public Class zhekou
    Public yinka As Integer = 1000
    Public jinka As Integer = 3000
    Public baijin As Integer = 5000

    Function leixing(ByVal jifen As Integer) As String
        If jifen >= baijin Then Return "白金卡"
        If jifen >= jinka Then Return "金卡"
        If jifen >= yinka Then Return "银卡"
        Return "普通卡"
    End Function
End Class
