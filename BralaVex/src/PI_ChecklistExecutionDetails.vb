Imports System.ComponentModel

Partial Public Class PI_ChecklistExecutionDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged

End Class
