''' <summary>
''' A dialog that lets a user reassign or split a deal by choosing a principle, an optional
''' sub-account, a quantity and a price, then raises AssignSplitDeal with an AssignDeal built from
''' the original deal and the edited values. The constructor fills the combo boxes from the account
''' codes of the supplied users. Dealers get separate principle and sub-account lists, split by code
''' length, and an editable price. btnOK checks the entries, raises the event and closes the form,
''' while the TextChanged handlers reject non-numeric text as it is typed.
''' </summary>
Public Class frmAssignSplitDeal
    Inherits System.Windows.Forms.Form


    Private _Deal As Ralmedex.Telnedor.Deal
    Private _Users As Ralmedex.Telnedor.Users 'list of bidders which are the principles or subaccounts
    ''' <summary>
    ''' Raised only from btnOK after every check passes, and the form closes straight after.
    ''' </summary>
    Public Event AssignSplitDeal(ByVal pAssDeal As Ralmedex.Telnedor.AssignDeal)

    Public Sub New(ByVal pDeal As Ralmedex.Telnedor.Deal, ByVal pUsers As Ralmedex.Telnedor.Users, ByVal pIsDealer As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me._Deal = pDeal
        Me._Users = pUsers
        'Populate the combo boxes
        Dim SafexList As New System.Collections.SortedList
        Dim SubAccSafexList As New System.Collections.SortedList
        ' The dealer's own member code goes in ahead of the sorted codes.
        If pIsDealer = True Then Me.cbPrinciple.Items.Add(pDeal.Member)

        For Each MyUser As Ralmedex.Telnedor.User In _Users
            For Each MyAccount As Ralmedex.Telnedor.Account In MyUser.Accounts
                If pIsDealer = True Then
                    ' For dealers, six-character codes become principles and five-character codes
                    ' become sub-accounts, and codes of any other length are left out. Non-dealers
                    ' take every code whatever its length.
                    If MyAccount.SAFEXCode.Length = 6 Then
                        If SafexList.Contains(MyAccount.SAFEXCode) = False Then
                            SafexList.Add(MyAccount.SAFEXCode, MyAccount.SAFEXCode)
                        End If
                    ElseIf MyAccount.SAFEXCode.Length = 5 Then
                        If SubAccSafexList.Contains(MyAccount.SAFEXCode) = False Then
                            SubAccSafexList.Add(MyAccount.SAFEXCode, MyAccount.SAFEXCode)
                        End If
                    End If
                Else
                    If SafexList.Contains(MyAccount.SAFEXCode) = False Then
                        SafexList.Add(MyAccount.SAFEXCode, MyAccount.SAFEXCode)
                    End If
                End If
            Next
        Next

        For Each MySafexCode As String In SafexList.Values
            'also want to add dealer there
            Me.cbPrinciple.Items.Add(MySafexCode)
        Next
        If pIsDealer = True Then
            For Each MySubSafexCode As String In SubAccSafexList.Values
                Me.cbSubAccount.Items.Add(MySubSafexCode)
            Next
            Me.cbSubAccount.Visible = True
            Me.lbsa.Visible = True

        Else
            ' Non-dealers cannot edit the price, so it stays at the deal's own price.
            Me.tbPrice.ReadOnly = True
            'not a dealer so readonly
        End If
        Me.tbExchangeRef.Text = pDeal.ExchangeRef
        Me.tbQty.Text = pDeal.Qty.ToString
        Me.cbPrinciple.Text = pDeal.Principle
        ' The sub-account box is only made visible for dealers, so this is a dealer check.
        If Me.cbSubAccount.Visible = True Then
            Me.cbSubAccount.Text = pDeal.SubAcc
        End If
        Me.tbPrice.Text = pDeal.Price.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim MyAssDeal As New Ralmedex.Telnedor.AssignDeal
            Dim NewQty As Integer
            Dim NewPrice As Double
            Dim FormatMask As String
            ' CInt and CDbl throw on empty or non-numeric text, which lands in the Catch below.
            ' CInt rounds decimals to the nearest even number, so 2.5 becomes 2.
            NewQty = CInt(tbQty.Text)
            FormatMask = String.Format("#.#0")
            NewPrice = CDbl(tbPrice.Text)
            If cbPrinciple.Text = "" Then
                MessageBox.Show("You must select a principle!", "Assign/Split Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The quantity must lie between 1 and the deal's quantity. On failure the box resets
            ' to the full deal quantity, so with a deal of 100, entering 150 or 0 puts 100 back.
            If NewQty > _Deal.Qty Then
                MessageBox.Show("You can not assign/split more than the deal qty of " & _Deal.Qty.ToString, "Assign/Split Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.tbQty.Text = _Deal.Qty.ToString
                Exit Sub
            ElseIf NewQty <= 0 Then
                MessageBox.Show("Quantity must be greater than zero!", "Assign/Split Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.tbQty.Text = _Deal.Qty.ToString
                Exit Sub
            End If
            ' A changed price needs confirmation, and answering No leaves the dialog open for
            ' editing.
            If NewPrice <> _Deal.Price Then
                Dim mdr As DialogResult = MessageBox.Show("Are you sure you want to assign/split this deal at a price of " & NewPrice.ToString, "Assign/Split Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If mdr = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            With MyAssDeal
                .Dealer = _Deal.Dealer
                .DealSeq = _Deal.DealSeq
                .ExchangeRef = _Deal.ExchangeRef
                .Price = NewPrice
                .Principle = Me.cbPrinciple.Text
                ' A principle equal to the member code with "M" appended maps back to the bare
                ' member code, so "ABCM" becomes "ABC".
                If .Principle = _Deal.Member & "M" Then .Principle = _Deal.Member
                .Qty = NewQty
                If Me.cbSubAccount.Visible = True Then
                    .SubAccount = Me.cbSubAccount.Text
                    If .SubAccount <> "" Then
                        'must fill in principle
                        If .SubAccount <> _Deal.SubAcc Then
                            If _Deal.Principle <> "" Then
                                .Principle = _Deal.Principle
                            End If
                        End If
                        If Me.cbPrinciple.Text <> _Deal.Principle Then
                            .SubAccount = ""
                        End If

                    End If

                Else
                    .SubAccount = ""
                End If
                ' A partial quantity is sent with NewSeq 0, and the full quantity keeps the deal's
                ' sequence. With a deal of 100, a quantity of 40 gives 0 and 100 gives DealSeq.
                If NewQty < _Deal.Qty Then
                    .NewSeq = 0
                Else
                    .NewSeq = _Deal.DealSeq
                End If
            End With
            RaiseEvent AssignSplitDeal(MyAssDeal)
            Me.Close()
        Catch ex As Exception
            ' Conversion errors and errors from event handlers show here, and the form stays open.
            MessageBox.Show("Error in assign/split : " & ex.ToString, "Assign/Split Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub tbQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbQty.TextChanged
        Try
            ' Empty text is allowed while the user retypes the value; btnOK checks it later.
            If Me.tbQty.Text = "" Then Exit Sub
            ' Setting Text to "0" fires this handler again, but "0" converts, so the reset does
            ' not repeat.
            Dim MyInt As Integer = CInt(Me.tbQty.Text)
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            Me.tbQty.Text = CStr(0)
            Me.tbQty.Focus()
            Exit Sub
        End Try
    End Sub

    Private Sub tbPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPrice.TextChanged
        Try
            If Me.tbPrice.Text = "" Then Exit Sub
            ' The price is tested with CInt like the quantity, and failures reset it to "0".
            Dim MyInt As Integer = CInt(Me.tbPrice.Text)
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            Me.tbPrice.Text = CStr(0)
            Me.tbPrice.Focus()
            Exit Sub
        End Try
    End Sub
End Class
