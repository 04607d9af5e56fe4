Imports Ralmedex.Telnedor
Imports System.Messaging
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Collections.Generic
Imports Alvero.IP.ObjectModel
Imports System.IO
Imports System.Diagnostics

Imports Alvero.Messaging
Imports Alvero.Plugins.Interfaces
Imports Alvero.YieldX.Data
Imports Alvero.Safex.API
Imports Ralmedex.Bases
Imports Alvero.Compression


Partial Public Class frmMain
    Inherits BaseForm

    'Sierie vir aktiewe kliente

#Region " Check upgrade "

    Private Sub PluginSelected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim item As MenuItem = CType(sender, MenuItem)

            For Each p As PluginMenu In _plugins
                If Object.ReferenceEquals(p.Menu, item) Then
                    'OK, launch plugin...

                    Dim f As New frmPluginHost(p.Asm, p.FullName)
                    AddHandler f.RequestData, AddressOf PluginRequestData
                    f.Init()
                    f.MdiParent = Me
                    f.Show()

                End If
            Next


        Catch ex As Exception
            MessageBox.Show(Me, "Load addin error! " + ex.ToString, "Addin error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            AddError("Load addin error! " + ex.ToString)

        End Try

    End Sub

    Private Sub PluginRequestData(ByVal msg As Byte, ByVal obj As Alvero.Plugins.Interfaces.IPluginUpdate)

        Select Case msg
            Case TelnedorMessage.CBOTInstrumentAddTelnedorMessageType
                'GEt instruments
                For Each i As Alvero.InstrumentData.ObjectModel.Instrument In _instruments
                    obj.UpdateData(i)
                Next
            Case TelnedorMessage.InstrumentAddTelnedorMessageType
                'Get instruments
                For Each i As Alvero.InstrumentData.ObjectModel.Instrument In _instruments
                    obj.UpdateData(i)
                Next
            Case TelnedorMessage.NewsAddTelnedorMessageType
                For Each i As Alvero.NewsData.ObjectModel.News In _news
                    obj.UpdateData(i)
                Next

        End Select
    End Sub

    Private Sub DeleteOldFiles()
        Dim files As String() = Directory.GetFiles(Application.StartupPath)
        For i As Integer = 0 To files.Length - 1
            Dim s As String = files(i)
            Dim pair As String() = s.Split(".")
            If pair(pair.Length - 1) = "old" Then File.Delete(files(i))
        Next

    End Sub

    Private Sub CheckForSoftwareUpgrades(ByVal state As Object)
        Dim UC As UpgradeCheck = CType(state, UpgradeCheck)
        Try
            Dim upgradeDir As String = UC.Dir
            Dim upgrades As String = ""
            If CheckMustUpgrade(upgradeDir, upgrades) Then
                clientpath = upgradeDir
                upgradefiles = upgrades


                Me.BeginInvoke(New EmptyInvoker(AddressOf ShowDoUpgrade))

            Else
                If UC.ShowDialog Then

                    Me.BeginInvoke(New EmptyInvoker(AddressOf ShowVersionsOK))
                End If

            End If

        Catch ex As Exception
            upgradeException = ex

            ' A failed check that nobody asked for stays quiet, as a passed one does.
            If UC.ShowDialog Then Me.BeginInvoke(New EmptyInvoker(AddressOf ShowUpgradeError))

        End Try

    End Sub
    Private Sub ShowDoUpgrade()
        Dim result As DialogResult = MessageBox.Show(Me, "You have an old version of the software! Do you want to upgrade now? " & vbNewLine & upgradefiles, "Versions", MessageBoxButtons.YesNo, MessageBoxIcon.Information)


        Dim m_UpgradeQ As Boolean = False

        If result = Windows.Forms.DialogResult.Yes Then
            UpgradeApp(clientpath, upgradefiles)

        End If

    End Sub

    Private Sub ShowVersionsOK()
        MessageBox.Show(Me, "Upgrade check - versions ok!", "Version Check", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub
    Private Sub ShowUpgradeError()
        MessageBox.Show(Me, "Could not check for new software upgrades! - Error: " + upgradeException.Message, "Upgrades", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub


    Private Function CheckMustUpgrade(ByVal client As String, ByRef SendFiles As String) As Boolean
        Try
            Dim URL As String = CStr(Me.GetSetting("UpdateURL"))

            Dim p_Software As New seltevan.SeltevanSoftware
            p_Software.Url = URL

            ' set proxy
            If CBool(Me.GetSetting("UseProxy")) = True Then

                Dim netCredential As Net.NetworkCredential
                If Me.GetSetting("ProxyDomain") = "" Then
                    netCredential = New Net.NetworkCredential(CStr(Me.GetSetting("ProxyUserName")), CStr(Me.GetSetting("ProxyPassword")))
                Else
                    netCredential = New Net.NetworkCredential(CStr(Me.GetSetting("ProxyUserName")), CStr(Me.GetSetting("ProxyPassword")), CStr(Me.GetSetting("ProxyDomain")))
                End If

                Dim uriB As New System.UriBuilder()
                uriB.Host = CStr(Me.GetSetting("ProxyIP"))
                uriB.Port = CInt(Me.GetSetting("ProxyPort"))
                Dim proxy As New Net.WebProxy(uriB.Uri, True, Nothing, netCredential)
                p_Software.Proxy = proxy
            End If
            Dim str As String = p_Software.GetVersions(1, client)
            If str <> Nothing Then

                Dim localVersion As String = Me.GetLocalVersionInfo(Application.StartupPath)

                Dim pair As String() = str.Split(";")
                For Each p As String In pair
                    Dim ppair As String() = p.Split(":")
                    Dim majorminor As Boolean = False
                    Dim upgrade As Boolean = False
                    Dim versions As String() = localVersion.Split(";")
                    For Each v As String In versions
                        Dim vpair As String() = v.Split(":")
                        If vpair(0).ToLower = ppair(0).ToLower Then
                            upgrade = True
                            Dim vparts As String() = vpair(1).Split(".")
                            Dim pparts As String() = ppair(1).Split(".")
                            For i1 As Integer = 0 To vparts.Length - 1
                                If CInt(vparts(i1)) > CInt(pparts(i1)) Then Exit For
                                If CInt(vparts(i1)) < CInt(pparts(i1)) Then majorminor = True : Exit For
                            Next

                            Exit For
                        End If
                    Next

                    If upgrade Then
                        If majorminor Then SendFiles &= ppair(0) & ";"

                    Else
                        SendFiles &= ppair(0) & ";"

                    End If

                Next

            Else
                SendFiles = ""
                Return (False)
            End If


            If SendFiles <> "" Then
                SendFiles = SendFiles.Substring(0, SendFiles.Length - 1)
                Return True
            Else
                Return False

            End If

        Catch ex As Exception
            m_ErrorList.Add("CheckMustUpgrade :" & ex.ToString)
            Throw

        End Try

    End Function
    Private Function GetLocalVersionInfo(ByVal pPath As String) As String
        Dim versions As New Dictionary(Of String, String)
        Dim files As String() = Directory.GetFiles(pPath)
        Dim retval As String = ""
        For Each s As String In files
            Try
                Dim ver As String = ""
                Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(s)
                Dim pair As String() = s.Split(".")
                If pair(pair.Length - 1) <> "old" Then
                    Dim internal As String() = fvi.InternalName.Split(".")
                    If fvi.InternalName <> "" Then
                        If internal.Length > 0 Then
                            If internal(internal.Length - 1) = "dll" Or internal(internal.Length - 1) = "exe" Then
                                ver = fvi.InternalName & ":" & fvi.FileVersion
                            Else
                                Dim s1 As String() = fvi.FileName.Split("\")
                                ver = s1(s1.Length - 1) & ":" & fvi.FileVersion
                            End If

                        End If

                    Else
                        Dim s1 As String() = fvi.FileName.Split("\")
                        ver = s1(s1.Length - 1) & ":0"

                    End If

                End If
                If Not String.IsNullOrEmpty(ver) Then
                    If Not versions.ContainsKey(ver) Then versions.Add(ver, ver)
                End If
            Catch ex As Exception

            End Try
        Next

        If versions.Count > 0 Then
            For Each s As String In versions.Values
                retval = retval + s & ";"
            Next
            retval = retval.Substring(0, retval.Length - 1)
            Return retval
        Else
            Return Nothing
        End If

    End Function

    Private Sub UpgradeApp(ByVal client As String, ByVal sendfiles As String)
        Try
            general.Text = "Busy upgrading the application, Please be patient!"

            btnDisconnect.Enabled = False
            btnConnect.Enabled = False
            mnuConnect.Enabled = False
            mnuDisconnect.Enabled = False
            Disconnect()

            Dim URL As String = CStr(Me.GetSetting("UpdateURL"))

            Dim p_Software As New seltevan.SeltevanSoftware
            p_Software.Url = URL

            ' set proxy
            If CBool(Me.GetSetting("UseProxy")) = True Then

                Dim netCredential As Net.NetworkCredential
                If Me.GetSetting("ProxyDomain") = "" Then
                    netCredential = New Net.NetworkCredential(CStr(Me.GetSetting("ProxyUserName")), CStr(Me.GetSetting("ProxyPassword")))
                Else
                    netCredential = New Net.NetworkCredential(CStr(Me.GetSetting("ProxyUserName")), CStr(Me.GetSetting("ProxyPassword")), CStr(Me.GetSetting("ProxyDomain")))
                End If

                Dim uriB As New System.UriBuilder()
                uriB.Host = CStr(Me.GetSetting("ProxyIP"))
                uriB.Port = CInt(Me.GetSetting("ProxyPort"))
                Dim proxy As New Net.WebProxy(uriB.Uri, True, Nothing, netCredential)
                p_Software.Proxy = proxy
            End If
            Dim str1 As Byte() = p_Software.GetNewVersionsZip(1, client, sendfiles)
            Dim fileloc As String = Application.StartupPath & "\Upgrade.zip"
            Dim f As FileStream
            If Not File.Exists(fileloc) Then f = File.Create(fileloc) Else f = New FileStream(fileloc, FileMode.Truncate)
            f.Write(str1, 0, str1.Length)
            f.Close()
            'Unzip file
            Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"
            Dim unzip As String = Application.StartupPath & "\ZipFiles"
            Xceed.Zip.QuickZip.Unzip(fileloc, unzip, True, True, False, "*")
            'Verskuif al die lêers
            File.Delete(fileloc)
            Dim i As Integer
            Dim files1 As String() = Directory.GetFiles(Application.StartupPath & "\ZipFiles")
            Dim names(files1.Length - 1) As Object
            For i = 0 To files1.Length - 1
                Dim tmp As String() = files1(i).Split("\"c, "/"c)
                names(i) = tmp(tmp.Length - 1)
            Next
            For i = 0 To names.Length - 1
                Try
                    If File.Exists(Application.StartupPath & "\" + names(i)) Then File.Move(Application.StartupPath & "\" + names(i), Application.StartupPath & "\" + System.Guid.NewGuid.ToString & ".old")
                Catch ex As Exception
                    MessageBox.Show(Me, "Can not rename file! " & Application.StartupPath & "\" + names(i) & " " + ex.ToString, "Restarting Application", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try
                File.Move(Application.StartupPath & "\ZipFiles\" + names(i), Application.StartupPath & "\" + names(i))
            Next
            MessageBox.Show(Me, "Upgrading completed succesfully, the application will now restart!", "Restarting Application", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ' Start Client
            Process.Start(Application.ExecutablePath)
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(Me, "The Upgrade process failed! " + ex.ToString, "Restarting Application", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            general.Text = "Upgrade failed!"


        Finally

            btnDisconnect.Enabled = True
            btnConnect.Enabled = True
            mnuConnect.Enabled = True
            mnuDisconnect.Enabled = True

        End Try
    End Sub

#End Region

    Private Sub DepthFormError(ByVal pError As String)
        m_ErrorList.Add("DepthFormError : " & pError)

    End Sub

    Private Sub ChildFormError(ByVal pError As String)


        m_ErrorList.Add("ChildFormError : " & pError)

    End Sub
    Private Sub SuspendOrder(ByVal pSeq As Integer, ByVal bStoploss As Boolean)
        If Not m_Connected Then
            ShowNotConnectedMsg()
            Return

        End If


        SuspendOrder(pSeq)


    End Sub
    Private Sub EditOrder(ByVal pSeq As Long, ByVal account As String)
        If Not m_Connected Then
            ShowNotConnectedMsg()
            Return

        End If
        Dim accObj As Ralmedex.Telnedor.Account = m_Users.GetAccountForSAFEX(account)
        If accObj Is Nothing Then
            Return
        End If
        If accObj.TodaysActiveOrders.Contains(pSeq) Then

            Dim order As Order = accObj.TodaysActiveOrders(pSeq)

            Dim strMsg As String = "Enter a new order Quantity"


            Dim strTitle As String = "Edit Order"


            Dim defaultValue As String = order.Qty.ToString

            ' Display message.
            Dim returnValue As String = InputBox(strMsg, strTitle, defaultValue)

            If returnValue Is "" Then returnValue = defaultValue
            Dim quantitity As Integer
            If Not Integer.TryParse(returnValue, quantitity) Then Return

            If Not quantitity = order.Qty Then
                EditOrderReceived(order, quantitity)
            End If
        Else
            Return

        End If

    End Sub

    Private Sub m_ActiveOrders_CloseForm() Handles m_ActiveOrders.CloseForm
        m_ActiveOrders = Nothing
        mnuActiveOrders.Enabled = True
    End Sub

    Private Sub m_DealsForm_CloseForm() Handles m_DealsForm.CloseForm
        m_DealsForm = Nothing
        mnuDeals.Enabled = True

    End Sub


    Public Function ChangeTelnedorOrder(ByVal pOrder As TelnedorOrder) As PlaceOrder
        Dim order As New PlaceOrder
        With order
            .BidType = CType(pOrder.BidType.ToString, Char)
            If pOrder.Side = Side.Buy Then .BS = "B" Else .BS = "S"
            .ContractType = pOrder.ContractType
            .Contract = pOrder.Symbol
            .Price = pOrder.Price
            .Qty = pOrder.Qty
            .ReferenceCode = pOrder.UserCode
            .SAFEXCode = pOrder.Account

        End With
        Return order

    End Function
    Private Function GetOrderReplaceBuffer(ByVal order As Order, ByVal qty As Integer) As Byte()
        Dim p As New Alvero.YieldX.Data.CancelReplaceOrder

        With p
            .Account = order.Principle
            .ClientID = order.ReferenceCode
            .ClientOrderID = order.ReferenceCode
            .OrderId = order.ReferenceCode 'Dit blyk tog dat "order number" HIERdie is!!
            .OrderQuantity = qty
            .OrderPrice = order.OrderPrice
            .OriginalClientOrderID = order.ReferenceCode
            .Side = If(order.BuySell = "B", Alvero.YieldX.Data.Side.Buy, Alvero.YieldX.Data.Side.Sell)
            .Symbol = order.Contract
            .TransactTime = order.OrderTime
            .Broker = order.Member
            .TriggerPrice = 0
            .SecurityType = Alvero.YieldX.Data.SecurityType.future

            .IsReplace = True

        End With
        Dim buffer As Byte() = p.Encode
        buffer = CompressBuffer(buffer, Constants.commsCancelReplaceOrder)


        Return buffer

    End Function


    Private Sub EditOrderReceived(ByVal pOrder As Order, ByVal qty As Integer)
        Try
            SendData(GetOrderReplaceBuffer(pOrder, qty))
        Catch ex As Exception
            m_ErrorList.Add(("EditOrderReceived : " & ex.ToString))

        End Try


    End Sub

    Private Sub PlaceOrderReceived(ByVal pOrder As TelnedorOrder, ByVal showmargin As Boolean)
        Try
            Dim buffer As Byte()

            Dim user As User = m_Users.GetUserForSAFEX(pOrder.Account)
            Dim account As Ralmedex.Telnedor.Account

            If Not user Is Nothing Then
                If Not user.CanTrade And Not (m_LoginReply.IsDealer) Then
                    MessageBox.Show(Me, "View only clients can not place orders!", "Market Information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            Else
                MessageBox.Show(Me, "No account given for order!", "Market Information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            'Toets galslotsom?
            If showmargin Then
                account = GetAccountForSAFEX(pOrder.Account)
                Dim marginOrder As Ralmedex.Telnedor.PlaceOrder = ChangeTelnedorOrder(pOrder)

                Dim hasmargin As Boolean = account.IsMarginEnoughForThisOrder(marginOrder, Me.m_Contracts)
                MessageBox.Show(CType(hasmargin, String))
                Return
            End If

            If Me.GetSetting("ShowConfirmPlaceOrder") = True Then

                Dim sideText As String
                If pOrder.Side = Side.Buy Then
                    sideText = "Buy"


                Else
                    sideText = "Sell"

                End If
                Dim result As DialogResult = MessageBox.Show(Me, "Are you sure you want to place an order to " & sideText & " " & pOrder.Qty.ToString & " " & pOrder.Symbol & " contracts?", "Order Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = Windows.Forms.DialogResult.No Then Return
            End If

            buffer = GetTelnedorOrderBuffer(pOrder)
            SendData(buffer)
        Catch ex As Exception
            m_ErrorList.Add(("OrderReceived : " & ex.ToString))

        End Try

    End Sub

    Private Sub SaveContracts(ByVal c As Contracts)
        Dim bf As New BinaryFormatter
        Dim f As New FileStream("c:/contracts.bin", FileMode.Create)
        bf.Serialize(f, c)
        f.Close()
    End Sub


    Private Sub SaveDeals(ByVal c As Deals)
        Dim bf As New BinaryFormatter
        Dim f As New FileStream("c:/deals.bin", FileMode.Create)
        bf.Serialize(f, c)
        f.Close()
    End Sub
    'Serialiseer posisies vir later intydingsdoeleindes.
    Private Sub SavePositions(ByVal c As Positions)
        Dim bf As New BinaryFormatter
        Dim f As New FileStream("c:/positions.bin", FileMode.Create)
        bf.Serialize(f, c)
        f.Close()
    End Sub

    'Serialiseer Aktiewe Bestellings
    Private Sub SaveActiveOrders(ByVal c As Orders)
        Dim bf As New BinaryFormatter
        Dim f As New FileStream("c:/orders.bin", FileMode.Create)
        bf.Serialize(f, c)
        f.Close()
    End Sub

End Class
