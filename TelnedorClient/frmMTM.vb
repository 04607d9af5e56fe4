' Shows one list-view row per contract of mark-to-market data, using the contract string stored in
' each row's Tag as the key. SetData updates that contract's existing row or adds a new one, and
' DeleteData removes a row; both report exceptions through MTMFormError instead of throwing. The
' sort direction and column are saved with SaveSetting and read back with GetSetting.
' LoadLayoutAndSettings and column clicks build the sorter from those saved values.
Imports Ralmedex.Bases

Partial Public Class frmMTM

#Region " Events "

#Region " Closing Event "
	Public Delegate Sub CloseFormEventHandler()
	Public Event CloseForm As CloseFormEventHandler
#End Region

#Region " Error Event "
	Public Delegate Sub MTMFormErrorEventHandler(ByVal pError As String)
	Public Event MTMFormError As MTMFormErrorEventHandler
#End Region

#End Region

#Region " Private Vars "
	''' <summary>
	''' Holds "ASC", "DESC", or nothing until settings are loaded or a column is clicked.
	''' </summary>
	Private mMTMSortOrder As String
#End Region

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		InitListView()
	End Sub

#Region " Public Methods "
	Public Sub SetData(ByVal pMTM As Ralmedex.Telnedor.MarkToMarket)
		Try

			' Rows are matched by contract, so repeated data for the same contract overwrites one
			' row instead of adding more.
			Dim Item As ListViewItem = FindRow(pMTM.Contract)
			If Not Item Is Nothing Then
				UpdateItem(pMTM, Item)
			Else
				AddItem(pMTM)
			End If

		Catch ex As Exception
			RaiseEvent MTMFormError(ex.ToString)
		End Try
	End Sub
#End Region

#Region " Private Methods "
	Private Sub InitListView()
		Dim lvh As ColumnHeader

		lvh = New ColumnHeader
		lvh.Text = "Contract"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "MTM"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Volatility"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Volume"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Open Interest"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Last Bid"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Last Offer"
		lv.Columns.Add(lvh)

		lvh = New ColumnHeader()
		lvh.Text = "Previous MTM"
		lv.Columns.Add(lvh)

	End Sub

	Public Sub DeleteData(ByVal pKey As String)
		' Locks only removals; SetData takes no lock.
		SyncLock Me
			Try
				RemoveItem(pKey)
			Catch ex As Exception
				RaiseEvent MTMFormError(ex.ToString)
			End Try
		End SyncLock
	End Sub

	Private Sub frmMTM_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		RaiseEvent CloseForm()
	End Sub

	Private Function FindRow(ByVal pKey As String) As ListViewItem
		For Each objItem As ListViewItem In lv.Items
			' Scans every row and returns the first whose Tag equals the key, or Nothing if none
			' does.
			If objItem.Tag = pKey Then
				Return objItem
			End If
		Next
		Return Nothing
	End Function

	Private Sub AddItem(ByVal item As Ralmedex.Telnedor.MarkToMarket)
		lv.BeginUpdate()
		Dim objListViewItem As ListViewItem = New ListViewItem(item.Contract)
		objListViewItem.Tag = item.Contract
		' With "#.#0", 3.456 becomes "3.46" and 0.5 becomes ".50" because the integer digit is
		' optional.
		objListViewItem.SubItems.Add(item.MarkTo.ToString("#.#0"))
		objListViewItem.SubItems.Add(item.Volatility.ToString("#.#0"))
		objListViewItem.SubItems.Add(item.DaysVolume.ToString)
		objListViewItem.SubItems.Add(item.OpenInterest.ToString)
		objListViewItem.SubItems.Add(item.LastBid.ToString("#.#0"))
		objListViewItem.SubItems.Add(item.LastOffer.ToString("#.#0"))
		objListViewItem.SubItems.Add(item.PreviousClose.ToString("#.#0"))

		lv.Items.Add(objListViewItem)
		lv.Sort()
		lv.EndUpdate()
	End Sub

	Private Sub UpdateItem(ByVal item As Ralmedex.Telnedor.MarkToMarket, ByVal lvitem As ListViewItem)
		lv.BeginUpdate()

		' SubItems 1 to 7 follow the column order built in InitListView; SubItem 0, the contract,
		' stays unchanged because it is the key.
		lvitem.SubItems(1).Text = item.MarkTo.ToString("#.#0")
		lvitem.SubItems(2).Text = item.Volatility.ToString("#.#0")
		lvitem.SubItems(3).Text = item.DaysVolume.ToString
		lvitem.SubItems(4).Text = item.OpenInterest.ToString
		lvitem.SubItems(5).Text = item.LastBid.ToString("#.#0")
		lvitem.SubItems(6).Text = item.LastOffer.ToString("#.#0")
		lvitem.SubItems(7).Text = item.PreviousClose.ToString("#.#0")

		lv.Sort()
		lv.EndUpdate()
	End Sub

	Private Sub RemoveItem(ByVal pKey As String)
		lv.BeginUpdate()
		For Each objItem As ListViewItem In lv.Items
			If objItem.Tag = pKey Then
				objItem.Remove()
				' Leaving at once removes only the first match and stops enumerating the
				' collection that was just changed.
				Exit For
			End If
		Next
		lv.EndUpdate()
	End Sub

	Private Sub lvMTM_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
		'set the sort order
		lv.BeginUpdate()
		' An empty value becomes ascending, and each later click flips the direction, even when a
		' different column is clicked.
		If mMTMSortOrder = "" Then
			mMTMSortOrder = "ASC"
		ElseIf mMTMSortOrder = "DESC" Then
			mMTMSortOrder = "ASC"
		ElseIf mMTMSortOrder = "ASC" Then
			mMTMSortOrder = "DESC"
		End If

		'save the settings
		SaveSetting("SortOrder", mMTMSortOrder)
		SaveSetting("SortColumn", e.Column)

		' The sorter is built from the values just saved, so what is stored is what takes effect.
		lv.ListViewItemSorter = New MTMListViewSort(CType(GetSetting("SortOrder"), String), CType(GetSetting("SortColumn"), Integer))
		lv.Sort()
		lv.EndUpdate()
	End Sub
#End Region

#Region " Public Methods "
	Public Sub LoadLayoutAndSettings()
		MyBase.LoadLayoutAndSettings("")

		' With no saved order, the default is descending on column 4, Open Interest.
		If GetSetting("SortOrder") = Nothing Then
			SaveSetting("SortOrder", "DESC")
			SaveSetting("SortColumn", 4)
		End If
		mMTMSortOrder = CType(GetSetting("SortOrder"), String)

		lv.ListViewItemSorter = New MTMListViewSort(mMTMSortOrder, CType(GetSetting("SortColumn"), Integer))
		lv.Sort()

	End Sub
#End Region

End Class
