    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;

    using Microsoft.VisualBasic.CompilerServices;

namespace Alvero.IP {
public class Client {

public Client(Socket client, bool noDelay, bool keepAlive, int packetSize) {
PacketSize = 4096;
NoDelay = false;
KeepAlive = false;
_newmsg = true;
    try {
        // Store the size of the message that we're going to receive.
        PacketSize = packetSize;

        // Record the date and time when the client connected to the server.
        IPAddress = ((IPEndPoint)(object)client.RemoteEndPoint).Address.ToString();
        Port = ((IPEndPoint)(object)client.RemoteEndPoint).Port;
        ConnectionTime = DateTime.Now;
        _receiveData = new byte[packetSize - 1 + 1];

        // Initialize socket.
        this._client = client;
        lock (_client)
        {
            this._client.BeginReceive(_receiveData, 0, packetSize, SocketFlags.None, new AsyncCallback(ReceiveDelegate), null);
        }
    }
    catch (Exception ex) {
        throw new Exception("Error creating client", ex);
    }
}

public Client(string address, int port, bool noDelay, bool keepAlive, int pPacketSize) {
PacketSize = 4096;
NoDelay = false;
KeepAlive = false;
_newmsg = true;
    this.IPAddress = address;
    this.Port = port;
    this.NoDelay = noDelay;
    this.PacketSize = pPacketSize > 0 ? pPacketSize : this.PacketSize;
    this.KeepAlive = keepAlive;
    ConnectSocket(address, port, noDelay, keepAlive, this.PacketSize);
}

public Client() {
PacketSize = 4096;
NoDelay = false;
KeepAlive = false;
_newmsg = true;
}


    public delegate void ClientEventDelegate(
    ClientEventType type, Client sender, EventArgs e);


public string Key;
public int ID;
public string IPAddress;
public int Port;
public byte[] EOLB;

// Packet length in bytes.
public int PacketSize;
private int _ReceiveBufferSize;
private int _SendBufferSize;
private byte[] _ReceiveBuffer;
private byte[] _SendBuffer;

// Date and time when the client connected.
public DateTime ConnectionTime;
public bool NoDelay = false;
public bool KeepAlive = false;
// Socket used for communicating with the client.
private Socket _client;
// Incoming data buffer.
private byte[] _receiveData;
private byte[] _buffer;
// Event Handler for this client when event happens
public ClientEventDelegate onClientEvent;



private MemoryStream _ms;
private MemoryStream _msrem;
private bool _newmsg;
private int _remainingbyte;
private int _msglength;
private byte _messagenumber;

private void RaiseClientEvent(
ClientEventType type, Client sender, EventArgs e) {
    if (onClientEvent != null) {
        ClientEventDelegate cv;
        Delegate[] invkList = onClientEvent.GetInvocationList();
        var tempDelegate = invkList;
        for (int i = 0; i < tempDelegate.Length; i++) {
            cv = (ClientEventDelegate)tempDelegate[i];
            try {
                cv.BeginInvoke(type, sender, e, null, null);
            }
            catch (Exception ex) {
            }
        }
    }
}

public void AddClientEvent(ClientEventDelegate cv) {
    onClientEvent += cv;
}

public void RemoveClientEvent(ClientEventDelegate cv) {
    onClientEvent -= cv;
}

public void TestEvent() {
}

// Reconnects using the stored address, port and options.
public void Connect() {
    _ms = null;
    _msrem = null;
    _remainingbyte = 0;
    _msglength = 0;
    _newmsg = true;
    _messagenumber = 0;
    ConnectSocket(IPAddress, Port, NoDelay, KeepAlive, PacketSize);
}


private void ConnectSocket(string address, int port, bool noDelay, bool keepAlive, int pPacketSize) {
    try {
        // Creates a IPEndPoint properly representing the server's adress.
        IPEndPoint clientIPE;

        // Creates a IPAdress where the information supplied form the client
        // will be stored.
        // Creates a bool where the result of the attempted parse will be
        // stored.
        string[] sArr;
        int octet;
        IPAddress ipAddr;
        bool fail = false;
        try {
            sArr = address.Split(new[] { '.' });
            octet = Conversions.ToInteger(sArr[0]);
        }
        catch (Exception ex) {
            fail = true;
        }
        if (fail) {
            ipAddr = Dns.Resolve(address).AddressList[0];
        }
        else {
            ipAddr = System.Net.IPAddress.Parse(address);
        }

        clientIPE = new IPEndPoint(ipAddr, port);

        Socket clientSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
        _receiveData = new byte[PacketSize - 1 + 1];

        clientSocket.Connect(clientIPE);
        this._client = clientSocket;
        lock (_client)
        {
            this._client.BeginReceive(_receiveData, 0, PacketSize, SocketFlags.None, new AsyncCallback(ReceiveDelegate), null);
        }
    }
    catch (Exception ex) {
        throw new Exception("Error creating client", ex);
    }
}

// Closes the client socket.
public void Close() {
    lock (_client)
    {
        this._client.Close();
    }
}

public bool IsConnected() {
    if (_client == null)
        return false;
    try {
        bool part1 = _client.Poll(1, SelectMode.SelectRead);
        if (_client == null)
            return false;
        int part2 = _client.Available;
        if ((part1 && part2 == 0))
            return false;
        return true;
    }
    catch (Exception ex) {
        return false;
    }
}

// Sends a message to the client socket.
public void Send(byte[] data) {
    lock (_client)
    {
        this._client.BeginSend(data, 0, data.Length, SocketFlags.None, new AsyncCallback(EndSend), null);
    }
}

// Callback from sent messages is handled here. The length of the successfullly sent packet is returned.
private void EndSend(IAsyncResult ar) {
    try {
        lock (_client)
        {
            int sent = this._client.EndSend(ar);
            var tmpp =
                Thread.CurrentThread.Name + " " + Thread.CurrentThread.IsThreadPoolThread.ToString();
        }
    }
    catch (Exception ex) {
    }
}

// Handles incoming data and passes it on to OnReceive. When the connection ends
// or fails, the Disconnected event is raised.
private void ReceiveDelegate(IAsyncResult ar) {
    try {
        int sizeofReceivedPacket;
        lock (_client)
        {
            sizeofReceivedPacket = this._client.EndReceive(ar);
        }
        //' Check for the client terminating the connection
        if (sizeofReceivedPacket < 1) {
            RaiseClientEvent(ClientEventType.Disconnected, this, new DisconnectedEventArgs());
            return;
        }
        // We have received a valid message from the client.
        lock (_client)
        {
            // Now we need to resize our _receiveData.
            _receiveData = (byte[])Utils.CopyArray(_receiveData, new byte[sizeofReceivedPacket - 1 + 1]);

            OnReceive(_receiveData, 0);

            // Clear the buffer for new data.
            this._receiveData = new byte[PacketSize - 1 + 1];
            // Listen for more data.
            this._client.BeginReceive(_receiveData, 0, PacketSize, SocketFlags.None, new AsyncCallback(ReceiveDelegate), null);
        }
    }
    catch (Exception ex) {
        RaiseClientEvent(ClientEventType.Disconnected, this, new DisconnectedEventArgs());
    }
}










public void OnReceive(byte[] recvbyte, int offset) {
    RaiseClientEvent(ClientEventType.PacketReceived, this, new PacketReceivedEventArgs(recvbyte.Length));
    if (offset >= recvbyte.Length)
        return;



    if (_newmsg) {
        if (_msrem != null) {
            _msrem.Write(recvbyte, 0, recvbyte.Length);
            recvbyte = _msrem.ToArray();
            _msrem.Close();
            _msrem = null;
        }

        BinaryReader bsbr = new BinaryReader(new MemoryStream(recvbyte));
        bsbr.BaseStream.Position = offset;

        int remainingmsgsize = (int)(recvbyte.Length - offset);

        if (remainingmsgsize<(4+1)) { //右側のマジックナンバーは記録データのルール説明に従う
            //後続に割れたメッセージあり
            _newmsg = true;
            _msrem = new MemoryStream();
            _msrem.Write(recvbyte, offset, (int)(recvbyte.Length - offset));
            return;
        } else {
        _messagenumber = bsbr.ReadByte();
        _msglength = bsbr.ReadInt32();

        //for now, 202,203 and 204 messages need 2 extra bytes for the size
        //not with the format with more 4 bytes for the size
        if ((_messagenumber == 202 || _messagenumber == 203 || _messagenumber == 204))
            _msglength += 2;

        if (_msglength < 0 || _msglength > int.MaxValue - 5)
            throw new InvalidDataException("Invalid message length");

        offset += 5;

        // received whole message
        if ((_msglength + 5) <= (recvbyte.Length - offset)) {
            byte[] xbuffer = {};
            xbuffer = new byte[_msglength - 1 + 1];
            Array.Copy(recvbyte, offset, xbuffer, 0, _msglength);
            RaiseClientEvent(ClientEventType.DataReceived, this, new DataReceivedEventArgs(xbuffer, _messagenumber));
            OnReceive(recvbyte, (int)(offset + _msglength + 5));
        } else {
            _remainingbyte = _msglength + 5 - (recvbyte.Length - offset);
            _newmsg = false;
            _ms = new MemoryStream();
            _ms.Write(recvbyte, offset, (int)(recvbyte.Length - offset));
        }
        //endif remaining message size to be read>=4 and contains number, size
        }
    } else //not new message, use savings instead of params
    {
        if (_remainingbyte > recvbyte.Length) {
            _ms.Write(recvbyte, 0, recvbyte.Length);
            _remainingbyte -= recvbyte.Length;
        } else {
            _ms.Write(recvbyte, offset, _remainingbyte);
            byte[] xbuffer = {};
            xbuffer = new byte[_msglength - 1 + 1];
            _ms.Seek(0, SeekOrigin.Begin);
            _ms.Read(xbuffer, 0, _msglength);
            _ms.Close();
            RaiseClientEvent(ClientEventType.DataReceived, this, new DataReceivedEventArgs(xbuffer, _messagenumber));
            _newmsg = true;
            OnReceive(recvbyte, (int)(offset + _remainingbyte));
        }
    }
}

// get eol positions in one pass over the buffer
private int[] GetEOLPosition(byte[] xb, byte[] eol) {
    int[] iret = {
        -1
    };
    try {
        for (int i = 0; i <= xb.Length - 1; i++) {
            if (xb[i] == eol[eol.Length - 1])
                if (i > 4)
                    //check if its all eol to make sure its not inside binary data
                    if ((xb[i - 1] == eol[eol.Length - 2]) & (xb[i - 2] == eol[eol.Length - 3]) & (xb[i - 3] == eol[eol.Length - 4]) & (xb[i - 4] == eol[eol.Length - 5])) {
                        iret[iret.Length - 1] = i + 1 - eol.Length;
                        //more than 1 eol found
                        if (i < xb.Length - 1) {
                            iret = (int[])Utils.CopyArray(iret, new int[iret.Length + 1]);
                            iret[iret.Length - 1] = -1;
                        }
                    }
        }
        return iret;
    }
    catch (Exception ex) {
    }
    return iret;
}
}


public class DisconnectedEventArgs : EventArgs {
public DisconnectedEventArgs() {
}
}

public class DataReceivedEventArgs : EventArgs {
public byte[] Data;
public byte Nr;

public DataReceivedEventArgs(byte[] data, byte nr) {
Data = data;
Nr = nr;
}
}

public class PacketReceivedEventArgs : EventArgs {
public int Size;

public PacketReceivedEventArgs(int size) {
Size = size;
}
}

public class SocketErrorEventArgs : EventArgs {
    public string Message;
    public Exception Exception;

    public SocketErrorEventArgs(string msg, Exception ex) {
        Message = msg;
        Exception = ex;
    }
}

public class InfoEventArgs : EventArgs {
public string Message;

public InfoEventArgs(string msg) {
Message = msg;
}
}
}

namespace Alvero.IP {
    public enum ClientEventType {
        DataReceived,
        Disconnected,
        PacketReceived,
        SocketError,
        InfoMessage
    }
}
