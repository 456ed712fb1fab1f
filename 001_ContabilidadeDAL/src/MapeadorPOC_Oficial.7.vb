Partial Public Class MapeadorPOC_Oficial

End Class
