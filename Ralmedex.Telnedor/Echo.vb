Imports System
''' <summary>
''' Carries four timestamps only; nothing here derives durations from them.
''' </summary>
<Serializable()> _
Public Class Echo
    Public UserSendTime As Date
    Public ServerReceiveTime As Date
    Public ServerSendTime As Date
    Public UserReceiveTime As Date
End Class
