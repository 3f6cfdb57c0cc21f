''' <summary>
''' Values the windows hand to each other: sptiaoma is the barcode chosen in shangpin, the others
''' hold totals and lines for the print handlers.
''' </summary>
Public Module quanju
    Public sptiaoma, prdazhe, yinhang, xianjin, chuzhi, guazhang, hzshijian, hzname As String
    Public ppshishou, ppzhaoling, phuohao, pguige, pyanse As String
End Module
