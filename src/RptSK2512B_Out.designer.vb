Partial Public Class RptSK2512B_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

End Class
