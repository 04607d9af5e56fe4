''' <summary>
''' Define main common resources for Client/Service
''' </summary>
''' <remarks></remarks>
Public Class Definitions

    ''' <summary>
    ''' Serialize writes this five-byte marker raw after each Authorisation message.
    ''' </summary>
    Public Shared EOL() As Byte = {35, 69, 79, 70, 35}



     ''' <summary>
     ''' Byte-sized message type codes, sent as a message's first byte; the Authorisation
     ''' constructor uses 200.
     ''' </summary>
     Public Enum MessageNumbers As Byte
        Authorisation = 200
        Subscribtion = 201

        CBOTInstumentData = 202
        CurrencyInstumentData = 203
        NewsData = 204
        ServiceInfo = 205
        Activity = 206
        Instruction = 207
        ActivityNumbers = 208
        ConnectionAndMemoryInfo = 209
        UsersDetails = 210
        ServiceServers = 211
        UserDetails = 212

        UserDisconnected = 213

        UserSubscriptions = 214
        UsersSubscriptions = 215

    End Enum

End Class
