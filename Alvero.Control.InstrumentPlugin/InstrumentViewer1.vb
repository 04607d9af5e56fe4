' Shows a live grid of instrument quotes fed by broadcast messages, and briefly highlights the
' price cells that change. Init registers onMsgArrived as a broadcast listener, creates the
' synchronized reset table and starts the reset thread. Each message goes to UpdateData, which
' adds one row per instrument ID the first time it is seen and afterwards rewrites only the cells
' whose values differ. A changed price cell raises ChangedEvent, is coloured light blue and gets a
' deadline five seconds ahead. The background reset thread turns it white again once that deadline
' passes, with the _modifying flag shared between both paths.
Imports Alvero.Plugins
Imports Alvero.Plugins.Interfaces
Imports Alvero.Broadcast
Imports Alvero.InstrumentData.ObjectModel
Imports System.Drawing
Imports GlacialComponents.Controls

Partial Public Class InstrumentViewer1
    Inherits Plugin
    Implements IPluginUpdate
    Implements IReceiver

    ''' <summary>
    ''' Holds the delegate passed to AddListener in Init.
    ''' </summary>
    Private _BroadcasterDelegate As Broadcast.Broadcaster.OnMsgArrivedDel

    ''' <summary>
    ''' Keys join a cell's Tag and its row's instrument ID, e.g. "Bid" + "42" gives "Bid42". Values
    ''' are ResetItem entries.
    ''' </summary>
    Private _resetList As Hashtable
    ''' <summary>
    ''' Pairs a highlighted cell with the time its highlight should be cleared.
    ''' </summary>
    Private Class ResetItem
        Public subItem As GLSubItem
        Public resetTime As DateTime
    End Class

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        PluginName = "Instruments"
    End Sub

    Private Sub onMsgArrived(ByVal obj As IBroadcast)
        UpdateData(obj)
    End Sub

#Region " Receivers "
    ''' <summary>
    ''' A new list holding Stock and StockFastFeed is built on each read. The setter discards
    ''' whatever is assigned.
    ''' </summary>
    Public Property Receivers() As Broadcast.Codes Implements Broadcast.IReceiver.Receivers
        Get
            Dim _Receiverlist As Codes = New Codes
            _Receiverlist.Add(Alvero.Broadcast.BroadcastCode.Stock)
            _Receiverlist.Add(Alvero.Broadcast.BroadcastCode.StockFastFeed)
            Return _Receiverlist
        End Get
        Set(ByVal Value As Codes)
        End Set
    End Property
#End Region

#Region " Init "

    Public Function Init() As Interfaces.InitData Implements IPluginUpdate.Init
        _BroadcasterDelegate = New Broadcast.Broadcaster.OnMsgArrivedDel(AddressOf Me.onMsgArrived)
        Broadcast.Broadcaster.AddListener(_BroadcasterDelegate)
        Dim i As Interfaces.InitData = New Interfaces.InitData
        i.Msg = Receivers
        i.Ref = Me
        ' Wrapped as synchronized because both the cell event handler and the reset thread read
        ' and change it.
        _resetList = Hashtable.Synchronized(New Hashtable)
        StartResetThread()

        Return i
    End Function

    Private _modifying As Boolean = False

    ''' <summary>
    ''' Only the Low, High, Bid, Offer and Last cells get this handler. While _modifying is set,
    ''' this class is changing a cell's colour here or in RunReset, so the handler returns at once.
    ''' </summary>
    Private Sub SubItemTextChanged(ByVal source As Object, ByVal e As GlacialComponents.Controls.GLChangedEventArgs)
        If _modifying Then Exit Sub

        ' Colours are compared by ARGB value. Both branches push the deadline forward, but only a
        ' cell that is not already blue gets recoloured.
        If Not e.SubItem.BackColor.ToArgb = Color.LightBlue.ToArgb Then
            _modifying = True
            e.SubItem.BackColor = Color.LightBlue
            AddToResetList(e.Item, e.SubItem)
            _modifying = False
        Else
            _modifying = True
            AddToResetList(e.Item, e.SubItem)
            _modifying = False
        End If
    End Sub

    Private _modifyingchange As Boolean = False
    Private Enum ChangeDirection As Byte
        Up = 1
        Down = 2
        NoChange = 3
    End Enum

    ''' <summary>
    ''' Down uses image 0, Up uses image 1 and NoChange sets -1. The _modifyingchange flag makes
    ''' nested calls return without acting.
    ''' </summary>
    Private Sub SetChangedIcon(ByVal subitem As GLSubItem, ByVal direction As ChangeDirection)
        If _modifyingchange Then Exit Sub
        _modifyingchange = True
        Select Case direction
            Case ChangeDirection.Down
                subitem.ImageIndex = 0
            Case ChangeDirection.NoChange
                subitem.ImageIndex = -1
            Case ChangeDirection.Up
                subitem.ImageIndex = 1
        End Select
        _modifyingchange = False
    End Sub

    ''' <summary>
    ''' A repeated change extends the highlight. For example, changes at t and t+3 leave the cell
    ''' blue until t+8.
    ''' </summary>
    Private Sub AddToResetList(ByVal item As GLItem, ByVal subitem As GLSubItem)
        SyncLock _resetList.SyncRoot
            If _resetList.ContainsKey(subitem.Tag + CStr(item.Tag)) Then
                Dim resetitem As ResetItem = CType(_resetList(subitem.Tag + CStr(item.Tag)), ResetItem)
                resetitem.resetTime = Now.AddSeconds(5)
            Else
                Dim resetitem As New ResetItem
                resetitem.subItem = subitem
                resetitem.resetTime = Now.AddSeconds(5)
                _resetList.Add(subitem.Tag + CStr(item.Tag), resetitem)
            End If
        End SyncLock
    End Sub

    Public Sub UpdateData(ByVal data As Broadcast.IBroadcast) Implements Plugins.Interfaces.IPluginUpdate.UpdateData
        ' Assumes every broadcast received is an Instrument.
        Dim p As Instrument = CType(data, Instrument)
        Dim row As GLItem = FindItem(p.ID)
        If row Is Nothing Then
            row = New GLItem()
            row.Tag = p.ID
            row.Text = p.InstrumentName
            Me.GlacialList1.Items.Add(row)

            ' The Else branch reads Low at SubItems(2) through Time at SubItems(8), so this order
            ' of adds fixes those indices.
            Dim cell As GLSubItem = New GLSubItem()
            cell.Text = p.Symbol
            cell.Tag = "Symbol"
            row.SubItems.Add(cell)

            cell = New GLSubItem()
            cell.Text = p.Low.ToString
            cell.Tag = "Low"
            row.SubItems.Add(cell)
            AddHandler cell.ChangedEvent, AddressOf SubItemTextChanged

            cell = New GLSubItem()
            cell.Text = p.Hi.ToString
            cell.Tag = "High"
            row.SubItems.Add(cell)
            AddHandler cell.ChangedEvent, AddressOf SubItemTextChanged

            cell = New GLSubItem()
            cell.Text = p.Bid.ToString
            cell.Tag = "Bid"
            row.SubItems.Add(cell)
            AddHandler cell.ChangedEvent, AddressOf SubItemTextChanged

            cell = New GLSubItem()
            cell.Text = p.Offer.ToString
            cell.Tag = "Offer"
            row.SubItems.Add(cell)
            AddHandler cell.ChangedEvent, AddressOf SubItemTextChanged

            cell = New GLSubItem()
            cell.Text = p.Last.ToString
            cell.Tag = "Last"
            row.SubItems.Add(cell)
            AddHandler cell.ChangedEvent, AddressOf SubItemTextChanged

            cell = New GLSubItem()
            ' Change starts at 0 with no icon. Symbol, Change and Time get no handler, so they
            ' never flash.
            cell.Text = 0
            cell.Tag = "Change"
            row.SubItems.Add(cell)
            SetChangedIcon(cell, ChangeDirection.NoChange)

            cell = New GLSubItem()
            cell.Text = p.LastTradeTime
            cell.Tag = "Time"
            row.SubItems.Add(cell)
        Else
            ' Holds the difference between the new and shown Last, not the old value itself.
            Dim old As Single

            ' Each cell is rewritten only when its parsed text differs from the new value, so
            ' unchanged values raise no highlight.
            If CType(row.SubItems(2).Text, Single) <> p.Low Then
                row.SubItems(2).Text = p.Low.ToString
            End If

            If CType(row.SubItems(3).Text, Single) <> p.Hi Then
                row.SubItems(3).Text = p.Hi.ToString
            End If

            If CType(row.SubItems(4).Text, Single) <> p.Bid Then
                row.SubItems(4).Text = p.Bid.ToString
            End If

            If CType(row.SubItems(5).Text, Single) <> p.Offer Then
                row.SubItems(5).Text = p.Offer.ToString
            End If

            If CType(row.SubItems(6).Text, Single) <> p.Last Then
                ' If the cell shows 10.5 and Last is 10.75, old is 0.25 and shown as "0.2500" with
                ' the Up icon. A fall to 10.25 gives "-0.2500" and Down.
                old = (CType(p.Last, Single) - CType(row.SubItems(6).Text, Single))
                row.SubItems(6).Text = p.Last.ToString
                ' 3 is NoChange, 1 is Up and 2 is Down. A zero difference keeps NoChange.
                Dim blah As ChangeDirection = 3
                If old > 0 Then
                    blah = 1
                ElseIf old < 0 Then
                    blah = 2
                End If

                row.SubItems(7).Text = old.ToString("#0.0000")
                SetChangedIcon(row.SubItems(7), blah)

            End If

            ' Time is compared as a Date parsed from the cell text.
            If CType(row.SubItems(8).Text, Date) <> p.LastTradeTime Then
                row.SubItems(8).Text = p.LastTradeTime
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans rows in order, matching the row Tag as a Long. Returns Nothing when no row matches,
    ''' and UpdateData then creates the row.
    ''' </summary>
    Private Function FindItem(ByVal key As Long) As GLItem
        For Each p As GLItem In GlacialList1.Items
            If CType(p.Tag, Long) = key Then Return p
        Next
        Return Nothing
    End Function
#End Region

    Private Sub StartResetThread()
        Dim start As New Threading.ThreadStart(AddressOf RunReset)
        Dim t As New Threading.Thread(start)
        ' Runs as a background thread, so it does not keep the process alive after other
        ' foreground threads end.
        t.Priority = Threading.ThreadPriority.Highest
        t.Name = "Reset Thread"
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub RunReset()
        While True
            SyncLock _resetList.SyncRoot
                ' Loops over a copy of the table so that Remove inside the loop does not disturb
                ' the enumeration.
                For Each entry As DictionaryEntry In New Hashtable(_resetList)
                    Dim key As ResetItem = CType(entry.Value, ResetItem)
                    If Now >= key.resetTime Then
                        _modifying = True
                        key.subItem.BackColor = Color.White
                        _resetList.Remove(entry.Key)
                        _modifying = False
                    End If
                Next
            End SyncLock
            ' With a 100 ms poll, a highlight clears at most about 100 ms after its five seconds
            ' end.
            Threading.Thread.Sleep(100)
        End While
    End Sub

    Private Sub InstrumentViewer1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub


End Class
