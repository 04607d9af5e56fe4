' Loads tick-level trades from comma-separated text files into a Group → Instrument → TradeData →
' Tradex tree, then merges the per-file trees across years. ReadTickFiles walks each year's
' Extracted folder and calls ReadTickFile once per file with that year. It then folds each
' returned GroupList into one result keyed by group name, symbol and trading date. Each trade's
' date comes from the file name plus the year argument, and only its clock time comes from the
' row.
Imports System.IO

Public Class DataSync

    Public LastDate As DateTime

    ''' <summary>
    ''' Each row needs at least four quoted fields: a colon-separated time, the group text, a record
    ''' type, and a space-separated value field whose second and fourth tokens are price and volume.
    ''' Rows whose type is not "Trade", or whose price is zero, are skipped.
    ''' </summary>
    Private Function ReadTickFile(ByVal fname As String, ByVal year As Integer) As GroupList
        Dim pathParts() As String = fname.Split("\")

        Dim filename As String
        Dim filedate As String
        Dim day As String
        Dim fs As FileStream
        Dim sr As StreamReader
        Dim line As String
        Dim fields() As String
        Dim trimout As Char() = {Chr(34)}
        Dim xx As Integer
        Dim nfields() As String
        Dim symbol, groupText, code As String
        Dim time As DateTime
        Dim price As Single
        Dim datafields() As String
        Dim volume As Integer
        Dim oGroup As Group
        Dim oInstrument As Instrument
        Dim oTrade As Tradex
        Dim oTradeData As TradeData
        Dim oTradeDate As DateTime
        Dim oGroupList As GroupList

        ' The last path segment is the bare file name. Its characters 0-1 are the month and 2-3
        ' are the day, so a name starting "0314" gives 14 March of the given year.
        filename = pathParts(UBound(pathParts))
        filedate = filename.Substring(0, 2)
        day = filename.Substring(2, 2)
        ' The stream is opened before the Try, so the Finally only closes a stream that exists. It
        ' is closed there even when a row fails to parse.
        fs = New FileStream(fname, FileMode.Open)
        Try
        sr = New StreamReader(fs)
        oGroupList = New GroupList

        Do While sr.Peek >= 0
            line = sr.ReadLine
            fields = line.Split(",")
            For xx = 0 To 3
                fields(xx) = fields(xx).Trim(trimout)
            Next
            nfields = fields(3).Split(" ")
            If fields(2) = "Trade" Then
                datafields = fields(0).Split(":")
                groupText = fields(1)
                ' Example: group text "AB   CDE123" gives Substring(5,3) "CDE", Substring(8,3)
                ' "123" and code "AB", so the symbol is "CDE0123 AB". Group text shorter than
                ' eleven characters throws.
                symbol = groupText.Substring(5, 3) & "0" & groupText.Substring(8, 3).Trim & " " & groupText.Substring(0, 5).Trim
                price = nfields(1)
                volume = nfields(3)
                code = groupText.Substring(0, 5).Trim
                oTradeDate = New DateTime(year, CInt(filedate), CInt(day))
                time = New DateTime(year, CInt(filedate), CInt(day), datafields(0), datafields(1), datafields(2))
                If price <> 0 Then
                    oTrade = New Tradex
                    With oTrade
                        .Price = price
                        .Volume = volume
                        .Time = time
                    End With
                    ' Groups, instruments and day buckets are created on first use and given
                    ' back-references to their parent. So every group returned has a non-empty
                    ' Instruments list and every instrument has a non-empty TradeData list, which
                    ' ReadTickFiles relies on.
                    If oGroupList.Contains(code) Then
                        oGroup = oGroupList.Item(code)
                    Else
                        oGroup = New Group
                        oGroup.Name = code
                        oGroupList.Add(oGroup)
                    End If
                    If Not oGroup.Instruments Is Nothing Then
                        If oGroup.Instruments.Contains(symbol) Then
                            oInstrument = oGroup.Instruments.Item(symbol)
                        Else
                            oInstrument = New Instrument
                            oInstrument.Symbol = symbol
                            oInstrument.Group = oGroup
                            oGroup.Instruments.Add(oInstrument)
                        End If
                    Else
                        oGroup.Instruments = New InstrumentList
                        oInstrument = New Instrument
                        oInstrument.Symbol = symbol
                        oInstrument.Group = oGroup
                        oGroup.Instruments.Add(oInstrument)
                    End If

                    If Not oInstrument.TradeData Is Nothing Then
                        If oInstrument.TradeData.Contains(oTradeDate) Then
                            oTradeData = oInstrument.TradeData.Item(oTradeDate)
                        Else
                            oTradeData = New TradeData
                            oTradeData.Date = oTradeDate
                            oTradeData.Instrument = oInstrument
                            oInstrument.TradeData.Add(oTradeData)
                        End If
                    Else
                        oInstrument.TradeData = New TradeDataList
                        oTradeData = New TradeData
                        oTradeData.Date = oTradeDate
                        oTradeData.Instrument = oInstrument
                        oInstrument.TradeData.Add(oTradeData)
                    End If

                    ' Trades are appended in file order. TradeList.BuildBars opens bars as trade
                    ' times pass each boundary, so it expects rows in time order.
                    If oTradeData.Trades Is Nothing Then
                        oTradeData.Trades = New TradeList
                    End If
                    oTrade.TradeData = oTradeData
                    oTradeData.Trades.Add(oTrade)

                End If
            End If
        Loop
        Finally
            fs.Close()
        End Try
        Return oGroupList
    End Function

    ''' <summary>
    ''' The year range is inclusive; if fromyear is greater than toyear, an empty list is returned.
    ''' </summary>
    Public Function ReadTickFiles(ByVal fromyear As Integer, ByVal toyear As Integer) As GroupList
        Dim year As Integer
        Dim filearray() As String
        Dim filename As String
        Dim oGroupList As GroupList
        Dim returnList As New GroupList
        Dim oGroup As Group
        Dim oInstrument As Instrument
        Dim oTradeData As TradeData

        For year = fromyear To toyear
            filearray = Directory.GetFiles("c:\safexdata\" & year.ToString & "\Extracted")
            For Each filename In filearray
                oGroupList = ReadTickFile(filename, year)
                ' The merge is first-wins: a group, symbol or date already in returnList is kept,
                ' and a later file's TradeData for the same instrument and date is dropped, not
                ' appended. Moved objects keep their back-reference to the tree of the file they
                ' came from.
                For Each oGroup In oGroupList
                    If Not returnList.Contains(oGroup.Name) Then
                        returnList.Add(oGroup)
                    Else
                        Dim savedGroup As Group = returnList.Item(oGroup.Name)
                        For Each oInstrument In oGroup.Instruments
                            If Not savedGroup.Instruments.Contains(oInstrument.Symbol) Then
                                savedGroup.Instruments.Add(oInstrument)
                            Else
                                Dim SavedInstrument As Instrument = savedGroup.Instruments.Item(oInstrument.Symbol)
                                For Each oTradeData In oInstrument.TradeData
                                    If Not SavedInstrument.TradeData.Contains(oTradeData.Date) Then
                                        SavedInstrument.TradeData.Add(oTradeData)
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            Next
        Next
        Return returnList
    End Function
End Class
