''' <summary>
''' The program's settings, each read from the registry under the program's name, section
''' zhucebiao (GetSetting). A value never saved gives the default written beside it.
''' </summary>
Public Class zhucebiao

    Private Function du(ByVal jian As String, ByVal moren As String) As String
        Return GetSetting("至赢服装销售管理系统", "zhucebiao", jian, moren)
    End Function

    ''' <summary>SQL Server connection prefix; the callers append "initial catalog = ...".</summary>
    Function str() As String
        Return du("str", "server=localhost;uid=sa;pwd=;")
    End Function

    ''' <summary>The operator. "001" is the one who sees cost prices.</summary>
    Function name() As String
        Return du("name", "001")
    End Function

    ''' <summary>The till number.</summary>
    Function tai() As String
        Return du("tai", "1")
    End Function

    ''' <summary>"是": member card levels give their discounts.</summary>
    Function jibie() As String
        Return du("jibie", "是")
    End Function

    ''' <summary>"yes": ask for the salesperson on each sale.</summary>
    Function shouhuo() As String
        Return du("shouhuo", "no")
    End Function

    ''' <summary>"是": ask for the payment code at checkout, else cash.</summary>
    Function fangshi() As String
        Return du("fangshi", "是")
    End Function

    ''' <summary>Stock at or below this level gives a warning after a sale.</summary>
    Function baojing() As String
        Return du("baojing", "3")
    End Function

    Function ruku() As String
        Return du("ruku", "")
    End Function

End Class
