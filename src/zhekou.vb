''' <summary>
''' The member card levels by total points: from 1000 points 银卡, from 3000 金卡, from 5000
''' 白金卡, below them 普通卡. The sale windows price each level.
''' </summary>
Public Class zhekou
    Function leixing(ByVal jifen As Integer) As String
        If jifen >= 5000 Then Return "白金卡"
        If jifen >= 3000 Then Return "金卡"
        If jifen >= 1000 Then Return "银卡"
        Return "普通卡"
    End Function
End Class
