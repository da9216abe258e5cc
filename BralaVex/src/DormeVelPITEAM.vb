Partial Public Class DormeVelPITEAM

End Class
