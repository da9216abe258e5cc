Imports PI.TranslationLayer.BusinessEntities
Imports BralaVex
Imports SHLOK.Utilities
Imports PI.TranslationLayer.TLConstants
Imports PI.TranslationLayer.Interfaces
Imports SHLOK.Notifications
Imports PI.Utilities
Imports PI.Connector

Partial Public Class BLTransaction
    Inherits BaseBusiness

End Class
