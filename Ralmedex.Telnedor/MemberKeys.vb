''' <summary>
''' A Hashtable subtype that adds no members of its own.
''' </summary>
Public Class MemberKeys
    Inherits Hashtable
End Class
