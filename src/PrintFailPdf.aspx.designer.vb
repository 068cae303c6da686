Partial Public Class PrintFailPdf
End Class
