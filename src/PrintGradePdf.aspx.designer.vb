Partial Public Class PrintGradePdf
End Class
