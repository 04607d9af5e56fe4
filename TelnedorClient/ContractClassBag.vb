Public Class ContractClassBag
    Inherits PropertyBag
    Private _ctr As Ralmedex.Telnedor.Contract
    ''' <summary>
    ''' Exposes one contract as property sheet entries. Values are read from the contract each time
    ''' they are requested, not copied here.
    ''' </summary>
    Public Sub New(ByVal ctr As Ralmedex.Telnedor.Contract)
        _ctr = ctr
        Dim propSpec As PropertySpec
        ' Each name here must match a Case label in Me_GetValue exactly. A name without a matching
        ' Case gets no value from the handler.
        propSpec = New PropertySpec("Contract", GetType(String), "Detail", "Name of futures contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Description", GetType(String), "Detail", "Description")
        Me.Properties.Add(propSpec)
        ' Nominal is the only entry typed Integer. The other entries are declared as strings even
        ' where the source value may not be text.
        propSpec = New PropertySpec("Nominal", GetType(Integer), "Detail", "Nominal")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Fixed Margin", GetType(String), "Fees and Margins", "Fixed SAFEX margin required")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Spread Margin", GetType(String), "Fees and Margins", "Spread SAFEX margin required")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Last Trade Date", GetType(String), "Detail", "Last trade date for futures contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Booking Fee", GetType(String), "Fees and Margins", "SAFEX booking fee")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Strike Interval", GetType(String), "Fees and Margins", "Strike interval for options contracts on this future contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Mark to Market", GetType(String), "Trade Data", "Last mark to market for futures contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Last Trade", GetType(String), "Trade Data", "Last trade price for futures contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("Last Trade Time", GetType(String), "Trade Data", "Last trade time for futures contract")
        Me.Properties.Add(propSpec)
        propSpec = New PropertySpec("NE", GetType(String), "NE", "NE for futures contract")
        Me.Properties.Add(propSpec)

        ' Values are produced on demand through this handler, so the bag has no fields per
        ' property to keep in sync.
        AddHandler GetValue, AddressOf Me_GetValue

    End Sub

    Private Sub Me_GetValue(ByVal sender As Object, ByVal e As TelnedorClient.PropertySpecEventArgs)
        Select Case e.Property.Name
            Case "Contract"
                e.Value = Me._ctr.ContractName
            Case "Description"
                e.Value = Me._ctr.Description
            Case "Fixed Margin"
                e.Value = Me._ctr.IMR
            Case "Spread Margin"
                e.Value = Me._ctr.SSMR
            Case "Last Trade Date"
                e.Value = Me._ctr.SettlementDate
            Case "Nominal"
                e.Value = Me._ctr.Nominal
            Case "Booking Fee"
                e.Value = Me._ctr.BookingFee
            Case "Strike Interval"
                e.Value = Me._ctr.StrikeInterval
            Case "Mark to Market"
                ' Mark-to-market and depth data can be absent for a contract, so "No Data" is
                ' shown instead of dereferencing Nothing.
                If Not Me._ctr.MarkToMarket Is Nothing Then
                    e.Value = Me._ctr.MarkToMarket.MarkTo
                Else
                    e.Value = "No Data"
                End If
            Case "Last Trade"
                If Not Me._ctr.Depth Is Nothing Then
                    e.Value = Me._ctr.Depth.Last
                Else
                    e.Value = "No Data"
                End If
            Case "Last Trade Time"
                If Not Me._ctr.Depth Is Nothing Then
                    e.Value = Me._ctr.Depth.LastTime
                Else
                    e.Value = "No Data"
                End If
            Case "NE"
                e.Value = Me._ctr.NE
        End Select
    End Sub

End Class
