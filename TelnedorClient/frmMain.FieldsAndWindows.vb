' Holds the state of the main MDI window and opens its child windows. Trading collections (users,
' contracts, depths, mark-to-market rows) and the YieldX dictionaries keyed by integer or string
' ids sit here as form fields, so the child windows read from one shared copy. The constructor
' builds the controls and then subscribes to broadcast messages. Each menu click calls a Show
' routine, which creates a child form, fills it from these collections, attaches it to this form
' and then loads its saved layout.
Option Explicit On 

Imports System.Resources
Imports System.Threading
Imports System.ComponentModel

Imports Ralmedex.Bases
Imports Ralmedex.Telnedor
Imports Ralmedex.Telnedor.Enums
Imports Alvero.Telnedor.[Shared]
Imports Ralmedex.Telnedor.Controls
Imports Alvero.IP
Imports Alvero.YieldX.Data
Imports Alvero.Safex.API

Imports Alvero.NewsData.ObjectModel
Imports Alvero.InstrumentData.ObjectModel

Imports Bamboo.Prevalence.Collections

Partial Public Class frmMain
	Inherits BaseForm


#Region "Variables"
	Public m_KeepAliveTimerState As New TimerState
	Public m_HeartBeatTimer As System.Threading.Timer
	Public WithEvents DisChkTimer As Timers.Timer

	Private m_Connected As Boolean = False
	Private m_InInit As Boolean = True
	Private m_Fin As Boolean = False
	Private m_StartTime As Int32 = 0

	Private m_SaveDealsToFile As Boolean = False





	Private m_Graphs As New Graphs
	Private m_Contracts As New Contracts
	Private m_Depths As New Depths
	Private m_MarkToMarkets As New MarkToMarkets
	Private m_Chats As New ChatMessages

	Private m_Users As New Users
	Private m_Dealers As New TelnedorDealers

	Private m_ErrorList As New ArrayList

	Private m_SiloAuctions As New List(Of SiloAuction)
	Private m_SiloAuctionOrders As New List(Of SiloAuctionOrder)

	Private unmatchedDeals As New Hashtable


#End Region

#Region "Properties"

	Private _BaseDir As String = "SECRET_PLACEHOLDER"
	Dim _plugins As New ArrayList
	Public Plugins As ArrayList
	Dim _news As New NewsItems
	Dim _instruments As New InstrumentItems
	Private _useCommandline As Boolean = False
	Public UnknownRate As Double

	Private _ContractKeys As New Hashtable
	Private _MemberKeys As New MemberKeys

	Dim quotes As New Dictionary(Of String, CurrencyFutureQuote)
	Dim reports As New Dictionary(Of String, ExecutionReport)

	#End Region

#Region "YieldX variables"
	''' <summary>
	''' Each group is keyed by itself, so the dictionary serves as a set of groups that can also
	''' return the stored instance.
	''' </summary>
	Public subscriptionGroups As New Dictionary(Of SubscribeGroup, SubscribeGroup)

	Public subscriptions As New Dictionary(Of String, String)

	Public spotActiveOrders As New Dictionary(Of Int32, SiloCertificateActiveSpotOrder)

	'Deal
	Public spotDeals As New Dictionary(Of Int32, SiloCertificateSpotDeal)

	Public spotPositions As New Dictionary(Of Int32, SiloCertificatePosition)

	Public spotContracts As New Dictionary(Of Int32, SiloCertificateSpotContract)
	Public spotSiloCertificates As New Dictionary(Of Int32, SiloCertificate)

	Public siloOwners As New Dictionary(Of Int32, SiloOwner)
	Public siloLocations As New Dictionary(Of Int32, SiloLocation)
	Public siloOrigins As New Dictionary(Of Int32, Alvero.Safex.API.SiloCertificateOrigin)
	Public siloGrades As New Dictionary(Of Int32, Alvero.Safex.API.SiloCertificateGrade)

	Public clients As New Dictionary(Of Int32, Alvero.Safex.API.Client)
	Public logdepthon As Boolean = True 'log depth?
	Dim nis As New NewsInstrumentsSerializer 'Auxiliary class for data files handling


	Public countries As New Dictionary(Of Integer, Country)

	Public spotFiles As New SpotFileMessage

	Public priceUpdates As New Dictionary(Of String, PriceUpdate)


#End Region

#Region "Methods"

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Controls are built first so the broadcast handler never runs against an unbuilt form.
		BroadcastEvent.Connect(New BroadcastEvent.OnMsgArrivedDel(AddressOf onBroadcastEvent))
	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private Sub ShowDealsForm(Optional ByVal pSettings As WindowSettings = Nothing)
		' The menu item is disabled before the form is created, so further clicks do nothing until
		' it is enabled again and only one deals window is opened this way.
		If mnuDeals.Enabled Then
			mnuDeals.Enabled = False

			Dim isDealer As Boolean = False
			' With no login reply yet, the window opens in non-dealer mode.
			If Not (m_LoginReply Is Nothing) Then
				isDealer = m_LoginReply.IsDealer
			End If

			m_DealsForm = New frmNewDeals(isDealer, False)
			m_DealsForm.Accounts = GetAccounts()

			' The grid is seeded with today's deals from every account of every known user. For
			' example, two users with three accounts each give six TodaysDeals lists.
			For Each user As Ralmedex.Telnedor.User In m_Users
				For Each account As Ralmedex.Telnedor.Account In user.Accounts
					For Each deal As Ralmedex.Telnedor.Deal In account.TodaysDeals
						m_DealsForm.SetData(deal)
					Next
				Next
			Next

			m_DealsForm.MdiParent = Me
			m_DealsForm.Show()
			' Layout is applied after Show, once the form is part of the MDI parent.
			m_DealsForm.LoadLayoutAndSettings()
		End If
	End Sub

	Private Sub mnuPositions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPositions.Click
		Me.ShowPositionsForm(Nothing)
	End Sub

	Private Sub mnuDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeals.Click
		Me.ShowDealsForm()
	End Sub

	Private Sub mnuBalances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBalances.Click
		Me.ShowMarginCash()
	End Sub

	Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
		MessageBox.Show(Me, "This feature is not implemented yet!", "Coming soon", MessageBoxButtons.OK, MessageBoxIcon.Information)
	End Sub

	Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
		MessageBox.Show(Me, "This feature is not implemented yet!", "Coming soon", MessageBoxButtons.OK, MessageBoxIcon.Information)
	End Sub

	Private Sub ShowMarginCash()
		If mnuBalances.Enabled Then
			mnuBalances.Enabled = False
			' The form gets the shared user and contract collections, plus the DefaultAccount
			' setting converted to a string.
			m_MarginCash = New frmMarginCash(m_Users, m_Contracts, CStr(MyBase.GetSetting("DefaultAccount")))
			m_MarginCash.MdiParent = Me
			m_MarginCash.Show()
			m_MarginCash.LoadLayoutAndSettings("")
		End If
	End Sub

	''' <summary>
	''' Unlike the other Show routines there is no menu guard, so each call opens another chart
	''' window, and its layout is loaded before Show.
	''' </summary>
	Private Sub ShowNewGraphs(ByVal caption As String)
		Dim charts As New frmNewChart
		charts.MdiParent = Me
		charts.LoadLayoutAndSettings(caption)

		charts.Show()
	End Sub

	Public Function DeleteGraphsNotFutures(ByVal grs As Graphs)
		' Matches are gathered first and removed afterwards, because removing from grs inside its
		' own For Each would break the enumeration.
		Dim toRemove As New List(Of Graph)
		For Each g As Graph In grs
			If IsNotValid(g.Contract) Then
				toRemove.Add(g)
			End If
		Next
		For Each g As Graph In toRemove
			grs.Remove(g)
		Next
	End Function

	Private Function IsNotValid(ByVal pContract As String) As Boolean
		' Only a match after the first character counts, since IndexOf returns 0 for a match at
		' the start. "GOLD C" gives 4, so it is flagged, and "JUN-SEP" is flagged by the dash.
		' "-X", with its dash at index 0, is not flagged.
		If pContract.IndexOf(" P") > 0 Or pContract.IndexOf(" C") > 0 Then
			Return True
		ElseIf pContract.IndexOf("-") > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	Private Sub ShowMTMForm(Optional ByVal pSettings As WindowSettings = Nothing)
		If mnuMTM.Enabled Then
			mnuMTM.Enabled = False
			m_MTMForm = New frmMTM
			' The shared list is sorted in place, so the window receives its rows in sorted order
			' and the list stays sorted afterwards.
			m_MarkToMarkets.Sort()
			For Each item As MarkToMarket In m_MarkToMarkets
				m_MTMForm.SetData(item)
			Next
			m_MTMForm.MdiParent = Me
			m_MTMForm.Show()
			m_MTMForm.LoadLayoutAndSettings()
		End If
	End Sub

	Private Sub mnuCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCascade.Click
		Cascade()
	End Sub

	Private Sub mnuTile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTile.Click
		Tile()
	End Sub

	Private Sub Tile()
		' Arranges all open MDI children in horizontal tiles, sizing each to share the client
		' area.
		Me.LayoutMdi(MdiLayout.TileHorizontal)
	End Sub

	Private Sub Cascade()
		Me.LayoutMdi(MdiLayout.Cascade)
	End Sub

#End Region

#Region "Non-Designer added Members"

#End Region

End Class
