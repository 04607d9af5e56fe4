Public Class ConnectedEventArgs
  Public ConnectionID As Integer
  Public StatusCode As Integer 'Zero means OK, everything else is an error code.
  Public Description As String 'Status/error description.
End Class

Public Class DisconnectedEventArgs
  Public ConnectionID As Integer
  Public StatusCode As Integer 'Zero means OK, everything else is an error code.
  Public Description As String 'Status/error description.
End Class

Public Class DataInEventArgs
  Public ConnectionID As Integer
  Public EOL As Boolean
  ''' <summary>
  ''' Holds one message without its end marker.
  ''' </summary>
  Public Buffer() As Byte
End Class

Public Class ErrorEventArgs
  Public ErrorCode As Integer
  Public Description As String
End Class

Public Class AlveroTCPClient
  Private m_IPClient As System.Net.Sockets.TcpClient
  Private m_Data() As Byte
  Private m_Buffer() As Byte
  Private m_EOL() As Byte
  Private m_ConnectionID As Integer
  Private m_Connected As Boolean = False

  Public Event OnConnected(ByVal e As ConnectedEventArgs)
  Public Event OnDisconnected(ByVal e As DisconnectedEventArgs)
  Public Event OnDataIn(ByVal e As DataInEventArgs)
  Public Event OnError(ByVal e As ErrorEventArgs)
  Public Event OnPacketReceived(ByVal size As Integer)
  Public Event SendNotConnected()

  Public ReadOnly Property Connected() As Boolean
    Get
      Connected = m_Connected
    End Get
  End Property

  ''' <summary>
  ''' These properties forward to the TcpClient, which exists only after Connect has been called.
  ''' </summary>
  Public Property SendTimeOut() As Integer
    Get
      SendTimeOut = m_IPClient.SendTimeout
    End Get
    Set(ByVal Value As Integer)
      m_IPClient.SendTimeout = Value
    End Set
  End Property
  Public Property ConnectionID() As Integer
    Get
      ConnectionID = m_ConnectionID
    End Get
    Set(ByVal Value As Integer)
      m_ConnectionID = Value
    End Set
  End Property

  Public Property ReceiveBufferSize() As Integer
    Get
      ReceiveBufferSize = m_IPClient.ReceiveBufferSize
    End Get
    Set(ByVal Value As Integer)
      m_IPClient.ReceiveBufferSize = Value
    End Set
  End Property

  Public Property SendBufferSize() As Integer
    Get
      SendBufferSize = m_IPClient.SendBufferSize
    End Get
    Set(ByVal Value As Integer)
      m_IPClient.SendBufferSize = Value
    End Set
  End Property
  Public Property NoDelay() As Boolean
    Get
      Return m_IPClient.NoDelay
    End Get
    Set(ByVal Value As Boolean)
      m_IPClient.NoDelay = Value
    End Set
  End Property

  Public Property LingerState() As Boolean
    Get
      Return m_IPClient.LingerState.Enabled
    End Get
    Set(ByVal Value As Boolean)
      ' With a zero linger time, enabling this makes Close reset the connection and drop unsent
      ' data.
      Dim lVal As System.Net.Sockets.LingerOption = New System.Net.Sockets.LingerOption(Value, 0)
      m_IPClient.LingerState = lVal
    End Set
  End Property

  Private _stream As System.Net.Sockets.NetworkStream

  ''' <summary>
  ''' Failures are reported through OnError with code 0 rather than thrown.
  ''' </summary>
  Public Sub Close()
    Try
      _stream.Flush()
      _stream.Close()
      m_IPClient.Close()
      m_Connected = False
    Catch e As Exception
      RaiseError(e.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Any write failure, including having no stream before Connect, is reported only as
  ''' SendNotConnected.
  ''' </summary>
  Public Sub Send(ByVal Data() As Byte)
    Try
      SyncLock _stream
        _stream.Write(Data, 0, Data.Length)
      End SyncLock
    Catch e As Exception
      RaiseEvent SendNotConnected()
    End Try
  End Sub

  Public Sub BeginSend(ByVal Data() As Byte)
    Try
      SyncLock _stream
        _stream.BeginWrite(Data, 0, Data.Length, AddressOf EndSend, Nothing)
      End SyncLock
    Catch e As Exception
      RaiseEvent SendNotConnected()
    End Try

  End Sub

  Public Sub Connect(ByVal pIP As String, ByVal pPort As Integer, ByVal IsDNS As Boolean)
    Dim evnt As New ConnectedEventArgs()
    Dim ipAddress As System.Net.IPAddress

    Try
      ' Drops any partial message left from a previous connection.
      m_Buffer = Nothing
      m_IPClient = New System.Net.Sockets.TcpClient()

      m_IPClient.NoDelay = True

      Dim xPort As Integer = Integer.Parse(pPort)

      If IsDNS Then
        ipAddress = System.Net.Dns.Resolve(pIP).AddressList(0)
      Else
        ipAddress = System.Net.IPAddress.Parse(pIP)
      End If

      m_IPClient.Connect(ipAddress, xPort)

      evnt.StatusCode = 0

      ReDim m_Data(m_IPClient.ReceiveBufferSize - 1)
      _stream = m_IPClient.GetStream()

      SyncLock _stream
        _stream.BeginRead(m_Data, 0, m_IPClient.ReceiveBufferSize, AddressOf DoRead, Nothing)
      End SyncLock

      m_Connected = True
    Catch NETex As System.Net.Sockets.SocketException
      evnt.StatusCode = NETex.ErrorCode
      evnt.Description = NETex.ToString
      m_Connected = False
    End Try

    ' Raised both on success, with StatusCode 0, and on a caught socket failure.
    RaiseEvent OnConnected(evnt)

  End Sub

  ''' <summary>
  ''' Runs on an I/O callback thread, so OnPacketReceived, OnDataIn and OnDisconnected reach
  ''' handlers off the UI thread.
  ''' </summary>
  Private Sub DoRead(ByVal ar As IAsyncResult)

    Try
      Dim bytes_read As Integer
      SyncLock _stream
        bytes_read = _stream.EndRead(ar)
      End SyncLock

      ' Zero bytes means the peer closed the connection, and no further read is started.
      If bytes_read < 1 Then
        MarkAsDisconnected(0)
        Exit Sub
      End If

      RaiseEvent OnPacketReceived(bytes_read)

      ' Trims to the bytes actually read, so marker offsets and the trailing remainder count only
      ' received data.
      ReDim Preserve m_Data(bytes_read - 1)
      Dim ByeOffset() As Integer = GetEOLPosition(m_Data, m_EOL)

      Dim data As DataInEventArgs
      Dim x As Integer
      ' Each message runs from just after the previous marker (offset + 5) up to the current one.
      ' A leftover m_Buffer from earlier reads forms its front part.
      For x = 0 To ByeOffset.Length - 1
        If ByeOffset(x) > -1 Then
          data = New DataInEventArgs()
          data.EOL = True
          If m_Buffer Is Nothing Then
            If x = 0 Then
              ReDim m_Buffer(ByeOffset(x) - 1)
              System.Array.Copy(m_Data, 0, m_Buffer, 0, ByeOffset(x))
            Else
              ReDim m_Buffer(ByeOffset(x) - 1 - ByeOffset(x - 1) - 5)
              System.Array.Copy(m_Data, ByeOffset(x - 1) + 5, m_Buffer, 0, ByeOffset(x) - ByeOffset(x - 1) - 5)
            End If
            ' Handlers get a copy, since m_Buffer is cleared right after.
            data.Buffer = CType(m_Buffer.Clone, Byte())
            RaiseEvent OnDataIn(data)
            ReDim m_Buffer(0)
            m_Buffer = Nothing
          Else
            If x = 0 Then
              Dim Length As Integer = m_Buffer.Length
              ReDim Preserve m_Buffer(m_Buffer.Length + ByeOffset(x) - 1)
              System.Array.Copy(m_Data, 0, m_Buffer, Length, ByeOffset(x))
            Else
              Dim Length As Integer = m_Buffer.Length
              ReDim m_Buffer(m_Buffer.Length + ByeOffset(x) - 1 - ByeOffset(x - 1) - 5)
              System.Array.Copy(m_Data, ByeOffset(x - 1) + 5, m_Buffer, Length, ByeOffset(x) - ByeOffset(x - 1) - 5)
            End If
            data.Buffer = CType(m_Buffer.Clone, Byte())
            RaiseEvent OnDataIn(data)
            ReDim m_Buffer(0)
            m_Buffer = Nothing
          End If
        ElseIf m_Buffer Is Nothing Then
          If x = 0 Then
            ReDim m_Buffer(m_Data.Length - 1)
            System.Array.Copy(m_Data, 0, m_Buffer, 0, m_Data.Length)
          Else
            ReDim m_Buffer(m_Data.Length - 1 - ByeOffset(x - 1) - 5)
            System.Array.Copy(m_Data, ByeOffset(x - 1) + 5, m_Buffer, 0, m_Data.Length - ByeOffset(x - 1) - 5)
          End If
        Else
          Dim Length As Integer = m_Buffer.Length
          If x = 0 Then
            ReDim Preserve m_Buffer(m_Buffer.Length + m_Data.Length - 1)
            System.Array.Copy(m_Data, 0, m_Buffer, Length, m_Data.Length)
          Else
            ReDim Preserve m_Buffer(m_Buffer.Length + m_Data.Length - 1 - ByeOffset(x - 1) - 5)
            System.Array.Copy(m_Data, ByeOffset(x - 1) + 5, m_Buffer, Length, m_Data.Length - ByeOffset(x - 1) - 5)
          End If
        End If
      Next x

      ' A fresh full-size array is needed because m_Data was shrunk above.
      ReDim m_Data(0)
      m_Data = Nothing
      ReDim m_Data(m_IPClient.ReceiveBufferSize - 1)
      SyncLock _stream
        _stream.BeginRead(m_Data, 0, m_IPClient.ReceiveBufferSize, AddressOf DoRead, Nothing)
      End SyncLock
    Catch ex As Exception
      ' Any failure while reading or splitting ends the read loop and reports disconnect code 1.
      MarkAsDisconnected(1)
    End Try
  End Sub

  Private Sub MarkAsDisconnected(ByVal pErrorCode As Integer, Optional ByVal pError As String = "")
    Dim evnt As New DisconnectedEventArgs()
    evnt.StatusCode = pErrorCode
    evnt.Description = pError
    m_Connected = False

    RaiseEvent OnDisconnected(evnt)
  End Sub

  Private Sub RaiseError(ByVal pError As String)
    Dim evnt As New ErrorEventArgs()
    evnt.ErrorCode = 0
    evnt.Description = pError

    RaiseEvent OnError(evnt)
  End Sub

  ''' <summary>
  ''' Returns the start offset of each complete "#EOF#" marker in xb, in order. A final -1 means
  ''' bytes follow the last marker, and a lone -1 means no marker. Example: "AB#EOF#C" gives {2,
  ''' -1}.
  ''' </summary>
  Private Function GetEOLPosition(ByVal xb() As Byte, ByVal eol() As Byte) As Integer()
    Dim xbr As New IO.BinaryReader(New IO.MemoryStream(xb))
    Dim res(0) As Integer
    res(0) = -1

    Try
      While xbr.BaseStream.Position <> xbr.BaseStream.Length
        For x As Integer = 0 To eol.Length - 1
          If xbr.ReadByte = eol(x) Then
            If x = eol.Length - 1 Then
              ' Position is just past the marker, so subtracting its 5 bytes gives its start.
              res(res.Length - 1) = xbr.BaseStream.Position - 5
              If xbr.BaseStream.Position <> xbr.BaseStream.Length Then
                ReDim Preserve res(res.Length)
                res(res.Length - 1) = -1
              End If

            End If
          Else
            Exit For
          End If
        Next
      End While
    Catch
      xbr.Close()
      Return res
    End Try

    xbr.Close()

    Return res

  End Function

  Public Sub New()
    ' DoRead and GetEOLPosition assume this marker is 5 bytes long.
    m_EOL = System.Text.ASCIIEncoding.ASCII.GetBytes("#EOF#")
  End Sub

  ''' <summary>
  ''' Write errors at completion are ignored.
  ''' </summary>
  Private Sub EndSend(ByVal ar As IAsyncResult)
    Try
      SyncLock _stream
        _stream.EndWrite(ar)
        _stream.Flush()
      End SyncLock
    Catch
    End Try
  End Sub

End Class
