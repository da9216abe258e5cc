' Serializable settings for one completion action: its type and whether it is shown and usable,
' with both off by default.
Imports System.Runtime.Serialization
<DataContract()>
Public Class BLInspectionCompleteSettings
    Inherits BaseBusiness
    <DataMember()> _
    Public Property ActionType As String
    <DataMember()> _
    Public Property Visible As Boolean = False
    <DataMember()> _
    Public Property Enabled As Boolean = False
End Class
