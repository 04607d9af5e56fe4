' Reads per-client margin and cash balances from several file layouts into a Balances collection,
' one public function per layout. Each function builds Balance objects holding a client code,
' margin balance, cash balance and balance date, then returns the collection. The XML readers
' catch every exception and return whatever was gathered so far. The other readers catch only
' selected per-line failures, and the RMB readers close the file in a Finally block. The RMB text
' reader relies on GetAmount and GetMonthNumber to turn bracketed negatives and month
' abbreviations into numbers, and no state is kept between calls.
Imports System.Xml
Imports System.IO
Imports Ralmedex.Telnedor

Public Class ReadAccountBalances

    ''' <summary>
    ''' Loads the file through a DataSet, so the XML becomes tables (Member, Client and the Total
    ''' table reached through the Client_Total relation) rather than nodes. Because ls is filled
    ''' only in the final loop, any exception before that loop returns an empty collection.
    ''' </summary>
    Public Function ReadABSAXMLOld(ByVal pPath As String) As Balances
        Dim ls As New Balances
        Try
            Dim ds As New DataSet("xml")
            Dim settings As New XmlReaderSettings
            settings.DtdProcessing = DtdProcessing.Parse
            ' DTDs are parsed, but with no resolver no external DTD or entity files are fetched.
            settings.XmlResolver = Nothing
            Using reader As XmlReader = XmlReader.Create(pPath, settings)
                ds.ReadXml(reader)
            End Using

            Dim h As New Hashtable
            Dim tbMember As DataTable = ds.Tables("Member")

            ' Only the first Member row supplies the date; a file with no Member table fails here
            ' and the empty collection is returned.
            Dim r As DataRow = tbMember.Rows(0)
            Dim sdate As String = CStr(r("Date"))

            ' The year is taken to be the first slash-separated part longer than two characters;
            ' after the early Exit For, i equals that index.
            Dim parts() As String = sdate.Split("/"c)

            Dim yearIndex As Integer
            Dim i As Integer
            For i = 0 To parts.Length - 1
                If parts(i).Length > 2 Then
                    yearIndex = i
                    Exit For
                End If
            Next

            Dim d As DateTime
            ' Year first, e.g. "2019/03/15", is read as year, month, day, giving 15 March 2019.
            If yearIndex = 0 Then
                d = New DateTime(CInt(parts(0)), CInt(parts(1)), CInt(parts(2)))
            ElseIf yearIndex = i Then
                d = New DateTime(CInt(parts(2)), CInt(parts(1)), CInt(parts(0)))
            Else
                d = DateTime.Today
            End If

            Dim tbClient As DataTable = ds.Tables("Client")
            ' ReadXml builds this relation from Total elements nested inside Client elements, so
            ' each total row carries its client's data through the relation.
            Dim tbTotal As DataTable = tbClient.ChildRelations("Client_Total").ChildTable

            For Each r In tbClient.Rows
                Dim client As ClientBalances = New ClientBalances
                ' Codes are trimmed to match the trimmed codes of the total rows; a repeated code
                ' makes Hashtable.Add throw, and the empty collection is returned.
                client.Code = CStr(r("ClientRegCode")).Trim
                h.Add(client.Code, client)
            Next

            For Each r In tbTotal.Rows

                ' A total row whose code has no Client row yields Nothing here, so the next
                ' assignment throws and the whole read returns empty.
                Dim acc As ClientBalances = CType(h(CStr(r("ClientRegCode")).Trim), ClientBalances)
                ' ClientAcctBal is preferred and CallAccountBalance is the fallback; if neither
                ' column exists, the cash balance keeps its default.
                Dim tt As String = "ClientAcctBal"
                If Not tbTotal.Columns.Contains(tt) Then
                    tt = "CallAccountBalance"
                End If
                If tbTotal.Columns.Contains(tt) Then
                    If Not r(tt) Is DBNull.Value Then
                        Dim s As String = CStr(r(tt)).Trim
                        ' Only the text before any opening bracket is used and its sign is
                        ' flipped, e.g. "1500.00(x)" gives -1500 and "-250" gives 250.
                        Dim pr() As String = s.Split("("c)
                        acc.CashBalance = -CDbl(pr(0).Trim)
                    Else
                        acc.CashBalance = 0
                    End If
                End If

                If Not r("TotalMargin") Is DBNull.Value Then
                    acc.MarginBalance = CDbl(CStr(r("TotalMargin")).Trim)
                Else
                    acc.MarginBalance = 0
                End If
                ' Stores the same object back under its key; its fields were already updated
                ' through the reference.
                h.Item(CStr(r("ClientRegCode")).Trim) = acc

            Next

            Dim cb As ClientBalances
            ' Hashtable order is unspecified, so the balances are not returned in file order, and
            ' every one gets the single Member date.
            For Each cb In h.Values
                Dim b As New Balance
                b.SAFEXCode = cb.Code
                b.CashBalance = cb.CashBalance
                b.MarginBalance = cb.MarginBalance
                b.BalanceDate = d
                ls.Add(b)
            Next

            Return ls
        Catch ex As Exception
            Return ls
        End Try

    End Function

    ''' <summary>
    ''' Walks the document nodes directly instead of using a DataSet, and on any exception returns
    ''' the balances added up to that point.
    ''' </summary>
    Public Function ReadABSAXML(ByVal pPath As String) As Balances
        Dim ls As New Balances
        Try
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(pPath)

            Dim mnod As XmlNodeList = doc.GetElementsByTagName("Member")

            Dim node, subnode As Xml.XmlNode
            Dim d As DateTime
            ' Each Member's first Date child is parsed with the current culture. With several
            ' Members the last one wins, and with none d keeps DateTime's default value.
            For Each node In mnod
                For Each subnode In node.ChildNodes
                    If subnode.Name = "Date" Then
                        d = DateTime.Parse(subnode.InnerText)
                        Exit For
                    End If
                Next subnode
            Next node

            Dim cnod As XmlNodeList = doc.GetElementsByTagName("Client")
            Dim client As Xml.XmlNode
            Dim sub_client As Xml.XmlNode
            ' Within a Client, the ClientRegCode child must come before the elements holding the
            ' totals, because the amounts are looked up by the code seen so far and the Member
            ' date.
            For Each client In cnod
                Dim clientCode As String = ""
                For Each sub_client In client.ChildNodes
                    If sub_client.Name = "ClientRegCode" Then
                        Dim b As New Balance
                        b.SAFEXCode = sub_client.InnerText
                        b.BalanceDate = d
                        ls.Add(b)
                        clientCode = b.SAFEXCode
                    Else
                        ' Only grandchildren of the Client are searched, so TotalMargin and
                        ' CallAccountBalance are found one level below a sibling of ClientRegCode.
                        For Each child As XmlNode In sub_client.ChildNodes
                            If child.Name = "TotalMargin" Then
                                Dim b As Balance = ls(clientCode, d)
                                ' The Single conversion keeps about seven significant digits, e.g.
                                ' 12345678.9 is stored as 12345679.
                                b.MarginBalance = CSng(Double.Parse(child.InnerText))
                            ElseIf child.Name = "CallAccountBalance" Then
                                Dim b As Balance = ls(clientCode, d)
                                b.CashBalance = CSng(Double.Parse(child.InnerText))
                            End If
                        Next
                    End If
                Next
            Next
            Return ls
        Catch ex As Exception
            Return ls
        End Try
    End Function

    ''' <summary>
    ''' Uses the same node walk as ReadABSAXML for a layout with ClientCode, InitialMarg and
    ''' NewCurrAcctTOT and no date element, so every balance is dated today.
    ''' </summary>
    Public Function ReadStandardXML(ByVal pPath As String) As Balances
        Dim ls As New Balances
        Try
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(pPath)

            Dim mnod As XmlNodeList = doc.GetElementsByTagName("Client")

            Dim node As Xml.XmlNode
            Dim sub_node As Xml.XmlNode
            Dim child_node As Xml.XmlNode
            Dim d As DateTime = DateTime.Today
            For Each node In mnod
                Dim clientCode As String = ""
                For Each sub_node In node.ChildNodes
                    If sub_node.Name = "ClientCode" Then
                        Dim b As New Balance
                        b.SAFEXCode = sub_node.InnerText
                        b.BalanceDate = d
                        ls.Add(b)
                        clientCode = b.SAFEXCode
                    Else
                        For Each child_node In sub_node.ChildNodes
                            If child_node.Name = "InitialMarg" Then
                                Dim b As Balance = ls(clientCode, d)
                                b.MarginBalance = CSng(Double.Parse(child_node.InnerText))
                            ElseIf child_node.Name = "NewCurrAcctTOT" Then
                                Dim b As Balance = ls(clientCode, d)
                                b.CashBalance = CSng(Double.Parse(child_node.InnerText))
                            End If
                        Next
                    End If
                Next
            Next
            Return ls
        Catch ex As Exception
            Return ls
        End Try
    End Function

    ''' <summary>
    ''' Parses a whitespace-separated report whose first line ends with day, month abbreviation and
    ''' year. Each later line starts with a client code and ends with two margin amounts and a cash
    ''' amount.
    ''' </summary>
    Public Function ReadRMBTextFile(ByVal pPath As String) As Balances


        ' The file is opened before the Try, so a missing file throws to the caller; once it is
        ' open, the Finally closes it on every exit.
        Dim myStreamReader As StreamReader = File.OpenText(pPath)
        Dim i As Integer = 1
        Dim aTime As DateTime
        Dim b As Balances = New Balances
        Try
        While myStreamReader.Peek() >= 0
            Dim aRecord As String = myStreamReader.ReadLine
            ' Split with no arguments breaks on each whitespace character, so runs of spaces
            ' produce empty entries; only the first and the trailing tokens are read.
            Dim theParts() As String = aRecord.Split()

            Dim theLetters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Dim theNumbers As String = "1234567890"

            If i = 1 Then
                'probably date row
                Dim day As Integer = CInt(theParts(theParts.Length - 3))
                Dim month As Integer = GetMonthNumber(theParts(theParts.Length - 2))
                Dim year As Integer = CInt(theParts(theParts.Length - 1))
                aTime = New DateTime(year, month, day)

            Else
                'Not first row so probably standard data
                'must be at least 4 char long to be a broker its can't have multiple spaces
                If theParts(0).IndexOfAny(theNumbers) >= 0 AndAlso (theParts(0).Length >= 4 And theParts(0).Length <= 5) Then
                    Dim correct As Boolean = False
                    If theParts(0).Length = 5 Then
                        'length = 5 so first char should be A -Z
                        If theParts(0).IndexOfAny(theLetters) >= 0 Then correct = True
                    Else
                        correct = True
                    End If
                    If correct Then
                        ' Any conversion failure on a qualifying line stops reading altogether, so
                        ' all later lines are ignored.
                        Try
                            Dim b2 As New Balance
                            With b2
                                .SAFEXCode = theParts(0)
                                ' Margin is the sum of the third-last and second-last amounts, and
                                ' cash is the last, e.g. "100.00 (20.00) (5.50)" gives margin 80
                                ' and cash -5.5.
                                .MarginBalance = CSng(GetAmount(theParts(theParts.Length - 3)))
                                Dim test As Single
                                test = CSng(GetAmount(theParts(theParts.Length - 2)))
                                .MarginBalance = .MarginBalance + test
                                .CashBalance = CSng(GetAmount(theParts(theParts.Length - 1)))
                                .BalanceDate = aTime
                            End With
                            b.Add(b2)
                        Catch ex As Exception
                            'probably an extra line at the end
                            Exit While
                        End Try
                    End If
                End If
            End If
            i = i + 1
        End While
        Finally
            myStreamReader.Close()
        End Try
        Return b
    End Function

    ''' <summary>
    ''' Scans the file line by line as text rather than parsing it as XML, so each AccountCode,
    ''' IMBalance and CashBalance element must sit on a single line.
    ''' </summary>
    Public Function ReadRMBXML(ByVal pPath As String) As Balances
        Dim chineseXMLBalance As New Balances

        Dim myStreamReader As StreamReader = File.OpenText(pPath)

        Dim sl As New SortedList
        Try
        Do While myStreamReader.Peek() >= 0
            Dim aRecord As String = myStreamReader.ReadLine

            Dim i As Integer
            If aRecord.IndexOf("<AccountCode>") >= 0 Then
                Dim b As New Balance
                ' The value is the text between the first ">" and the next "<" on the line, e.g.
                ' "<AccountCode> 1234 </AccountCode>" gives "1234".
                Dim p1 As Integer = aRecord.IndexOf(">") + 1
                Dim p2 As Integer = aRecord.IndexOf("<", p1)
                Dim acct As String = aRecord.Substring(p1, p2 - p1)
                acct = acct.Trim()
                b.SAFEXCode = acct
                ' Lines are read until one contains </MemberAccount>, which must appear before the
                ' end of the file because ReadLine then returns Nothing. A closing tag on the
                ' AccountCode line itself skips this loop.
                Do While aRecord.IndexOf("</MemberAccount>") < 0
                    aRecord = myStreamReader.ReadLine
                    If aRecord.IndexOf("<IMBalance>") >= 0 Then
                        p1 = aRecord.IndexOf(">") + 1
                        p2 = aRecord.IndexOf("<", p1)
                        Dim im As String = aRecord.Substring(p1, p2 - p1)

                        'Clean text by removing multiple spaces
                        Dim parts() As String = im.Split(" "c)
                        ' Joining the space-split parts removes every space, e.g. "1 234 567.89"
                        ' becomes "1234567.89" before the Single conversion.
                        im = ""
                        For i = 0 To parts.Length - 1
                            im = im + parts(i)
                        Next
                        b.MarginBalance = CSng(im)
                    ElseIf aRecord.IndexOf("<CashBalance>") >= 0 Then
                        p1 = aRecord.IndexOf(">") + 1
                        p2 = aRecord.IndexOf("<", p1)
                        Dim ca As String = aRecord.Substring(p1, p2 - p1)

                        'Clean text by removing multiple spaces
                        Dim parts() As String = ca.Split(" "c)
                        ca = ""
                        For i = 0 To parts.Length - 1
                            ca = ca + parts(i)
                        Next
                        b.CashBalance = CSng(ca)
                    End If
                Loop
                ' No date is read from this layout, so each balance is dated today.
                b.BalanceDate = DateTime.Today
                chineseXMLBalance.Add(b)
            End If
        Loop
        Finally
            myStreamReader.Close()
        End Try
        Return chineseXMLBalance
    End Function

    ''' <summary>
    ''' Reads lines holding code, margin and cash separated by commas, e.g. "AB12,1500.5,-200",
    ''' dating every balance today and keeping the code field untrimmed.
    ''' </summary>
    Public Function ReadCSV(ByVal ppath As String) As Balances
        Dim myStreamReader As StreamReader = File.OpenText(ppath)
        Dim i As Integer = 1
        Dim b As New Balances
        Dim aTime As DateTime = DateTime.Today
        While myStreamReader.Peek() >= 0
            Dim aRecord As String = myStreamReader.ReadLine
            Dim theParts() As String = aRecord.Split(","c)
            Dim b2 As Balance
            ' Lines without exactly three comma fields are skipped. A three-field header would
            ' fail CDbl and is skipped as well.
            If theParts.Length = 3 Then
                Try
                    b2 = New Balance
                    With b2
                        .SAFEXCode = theParts(0)
                        .MarginBalance = CDbl(theParts(1))
                        .CashBalance = CDbl(theParts(2))
                        .BalanceDate = aTime
                    End With
                    b.Add(b2)
                Catch ex As Exception
                    'probably a header or an extra line, so skip it
                    Continue While
                End Try
            End If
        End While
        myStreamReader.Close()
        Return b
    End Function

    ''' <summary>
    ''' An amount with ")" after its first character counts as bracketed. Its first and last
    ''' characters are dropped and the rest is negated, e.g. "(1,250.00)" gives -1250 under a
    ''' culture using comma group separators; otherwise the text is converted as is.
    ''' </summary>
    Private Function GetAmount(ByVal pAmount As String) As Double
        If pAmount.IndexOf(")") > 0 Then
            Dim theStr As String = pAmount.Substring(1, pAmount.Length - 2)
            Return -CDbl(theStr)
        End If
        Return CDbl(pAmount)
    End Function

    ''' <summary>
    ''' Maps a three-letter English month abbreviation in any case to 1 through 12; anything else
    ''' falls through and returns Integer's default, 0.
    ''' </summary>
    Private Function GetMonthNumber(ByVal Month As String) As Integer
        Select Case Month.ToUpper
            Case "JAN"
                Return 1
            Case "FEB"
                Return 2
            Case "MAR"
                Return 3
            Case "APR"
                Return 4
            Case "MAY"
                Return 5
            Case "JUN"
                Return 6
            Case "JUL"
                Return 7
            Case "AUG"
                Return 8
            Case "SEP"
                Return 9
            Case "OCT"
                Return 10
            Case "NOV"
                Return 11
            Case "DEC"
                Return 12
        End Select
    End Function

End Class
