Partial Public Class PI_AdHocExecution

End Class
