' Builds printable and previewable reports with ReportLibraryVB: today's deals across all users'
' accounts, deals from a supplied collection, mark-to-market figures, and market depth filtered by
' contract type. Each Create function builds one ReportGroup row per record out of ReportText
' cells placed at running x offsets. It also hooks a NewPage handler that draws the matching
' column headings on each page, so the offsets in a row builder and its header handler must change
' together. The preview and print wrappers create a report, hand it to the library, dispose it and
' show any exception in a message box. The menu handlers call those wrappers. The builders sort
' the form's shared collections (m_Users' account deals, m_MarkToMarkets, m_Depths) or the
' caller's collection in place before reading them.
Imports Ralmedex.Bases
Imports Ralmedex.Telnedor
Imports Ralmedex.Telnedor.Controls
Imports Ralmedex.Telnedor.ObjectModel
Imports Ralmedex.Telnedor.Shared
Imports Bamboo.Prevalence.Collections
Imports ReportLibraryVB
Imports System.Messaging
Imports Ralmedex.Plugins.Interfaces

Partial Public Class frmMain
	Inherits BaseForm

#Region " Report "

	''' <summary>
	''' Walks every user, then every account, then each of today's deals, emitting one row per deal.
	''' Column left edges come out as 10, 190, 270, 345, 420, 450, 570 and 645, and
	''' DealReportNewPage must keep the same steps. Ends with a separator line and a totals row
	''' holding the summed quantity.
	''' </summary>
	Private Function CreateDealReport() As Report

		Dim report As New Report()
		' Running sum of Qty over all deals printed; buys and sells are added alike with no sign
		' applied.
		Dim totalqty As Integer = 0

		report.DefaultPageSettings.Landscape = False
		report.Title = "Deals Report"
		report.SubTitle = "(C) " & System.DateTime.Today.Year.ToString()
		' Headings are not part of the items list; the library raises NewPage and the handler
		' inserts them, so rows here carry data only.
		AddHandler report.NewPage, AddressOf DealReportNewPage

		Dim reportitem As ReportText

		For Each user As User In m_Users
			For Each account As Account In user.Accounts
				' Sorts the account's own TodaysDeals collection, so the new order persists after
				' the report is built and is seen by other code using it.
				account.TodaysDeals.Sort()
				For Each deal As Deal In account.TodaysDeals
					Dim group As New ReportGroup()
					' x restarts at 10 for every row; each following step must equal the matching
					' step in the header handler or values drift from their headings.
					Dim x As Single = 10

					reportitem = New ReportText(deal.Contract, x)

					x += 180
					reportitem.Alignment = HorizontalAlignment.Left
					group.Items.Add(reportitem)

					reportitem = New ReportText(deal.BuySell, x)
					x += 80
					reportitem.Alignment = HorizontalAlignment.Center
					group.Items.Add(reportitem)

					reportitem = New ReportText(deal.Qty.ToString(), x)
					x += 75
					totalqty += deal.Qty
					reportitem.Alignment = HorizontalAlignment.Right
					group.Items.Add(reportitem)


					reportitem = New ReportText(deal.Price.ToString(), x)
					x += 75
					reportitem.Alignment = HorizontalAlignment.Right
					group.Items.Add(reportitem)

					' Hour is not padded but minutes are, e.g. 9 hours 5 minutes becomes "9:05"
					' and 14:30 stays "14:30".
					Dim temp As String = deal.Time.Hour.ToString() & ":" & deal.Time.Minute.ToString("00")

					reportitem = New ReportText(temp, x)
					' Only 30 units separate the right-aligned time at 420 from the exchange
					' reference at 450.
					x += 30
					reportitem.Alignment = HorizontalAlignment.Right
					group.Items.Add(reportitem)

					reportitem = New ReportText(deal.ExchangeRef, x)
					x += 120
					reportitem.Alignment = HorizontalAlignment.Left
					group.Items.Add(reportitem)

					reportitem = New ReportText(deal.Principle.ToString(), x)
					x += 75
					reportitem.Alignment = HorizontalAlignment.Left
					group.Items.Add(reportitem)

					reportitem = New ReportText(deal.SubAcc.ToString(), x)
					reportitem.Alignment = HorizontalAlignment.Left
					group.Items.Add(reportitem)

					report.Items.Add(group)
				Next
			Next
		Next

		' create a separator
		report.Items.Add(New ReportHorizontalLine(0, report.Width, 2))

		' Totals row sits below the separator; it is built after the loop so totalqty already
		' holds the full sum.
		Dim totalsgroup As New ReportGroup()

		' totals
		reportitem = New ReportText("Totals", 10)
		totalsgroup.Items.Add(reportitem)

		' 270 is 10 + 180 + 80, the Qty column's offset, so the right-aligned total lines up under
		' the quantities.
		reportitem = New ReportText(totalqty.ToString(), 270)
		reportitem.Alignment = HorizontalAlignment.Right
		totalsgroup.Items.Add(reportitem)

		report.Items.Add(totalsgroup)


		Return report

	End Function

	''' <summary>
	''' Raised by the report for each new page; adds a gray, bordered band the full report width and
	''' 20 high with the same column offsets as CreateDealReport, then a ReportGroup(5) after it.
	''' The DirectCast throws if sender is not a Report.
	''' </summary>
	Private Sub DealReportNewPage(ByVal sender As Object, ByVal items As ReportItemCollection, ByVal page As Integer)

		Dim group As New ReportGroup(0, DirectCast(sender, Report).Width, 20)
		group.BorderPen = New Pen(Brushes.Gray, 2)
		group.BackColor = Brushes.LightGray
		group.Margin.Top = 2

		Dim x As Single = 10

		Dim reportitem As New ReportText("Contract", x)
		x += 180
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Buy/Sell", x)
		x += 80
		reportitem.Alignment = HorizontalAlignment.Center
		group.Items.Add(reportitem)

		reportitem = New ReportText("Qty", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Price", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Time", x)
		x += 30
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Exch Ref", x)
		x += 120
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Principle", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Sub/Acc", x)
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		items.Add(group)
		items.Add(New ReportGroup(5))

	End Sub

	''' <summary>
	''' Preview runs inside Try/Finally so the report is disposed even when Preview throws; the
	''' outer Catch then shows the full exception text, including stack trace, to the user.
	''' </summary>
	Private Sub PrintPreviewDealReport()
		Try
			Dim report As Report = Me.CreateDealReport()
			Try
				report.Preview(Me.Icon, "Deals Report Preview")
			Finally
				report.Dispose()
			End Try
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not display report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Builds a fresh report, prints through a new PrintDialog and disposes it once Print returns;
	''' any exception from building or printing ends in the message box.
	''' </summary>
	Private Sub PrintDealReport()
		Try
			Dim report As Report = Me.CreateDealReport()
			report.Print(New PrintDialog())
			report.Dispose()
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not print report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Same layout idea as CreateDealReport but for a caller-supplied Deals collection, with a date
	''' instead of a time, an added Dealer column and narrower steps. Left edges: 10, 190, 250, 310,
	''' 385, 445, 545, 575 and 650, mirrored by MemberDealReportNewPage.
	''' </summary>
	Private Function CreateMemberDealReport(ByVal pdeals As Deals) As Report

		Dim report As New Report()
		Dim totalqty As Integer = 0

		report.DefaultPageSettings.Landscape = False
		report.Title = "Deals Report"
		report.SubTitle = "(C) " & System.DateTime.Today.Year.ToString()
		AddHandler report.NewPage, AddressOf MemberDealReportNewPage

		Dim reportitem As ReportText
		' Sorts the caller's collection in place; the caller sees the sorted order afterwards.
		pdeals.Sort()

		For Each deal As Deal In pdeals
			Dim group As New ReportGroup()
			Dim x As Single = 10

			reportitem = New ReportText(deal.Contract, x)

			x += 180
			reportitem.Alignment = HorizontalAlignment.Left
			group.Items.Add(reportitem)

			reportitem = New ReportText(deal.BuySell, x)
			x += 60
			reportitem.Alignment = HorizontalAlignment.Center
			group.Items.Add(reportitem)

			reportitem = New ReportText(deal.Qty.ToString(), x)
			x += 60
			totalqty += deal.Qty
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)


			' Custom format "#.#0" forces two decimals and drops a leading zero, e.g. 12.3 gives
			' "12.30" and 0.5 gives ".50".
			reportitem = New ReportText(deal.Price.ToString("#.#0"), x)
			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			' Year/month/day with no zero padding on month or day, so cell width varies with
			' single-digit months and days.
			Dim temp As String = deal.Time.Year.ToString() & "/" & deal.Time.Month.ToString() & "/" & deal.Time.Day.ToString()

			reportitem = New ReportText(temp, x)
			x += 60
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(deal.ExchangeRef, x)
			x += 100
			reportitem.Alignment = HorizontalAlignment.Left
			group.Items.Add(reportitem)

			' Dealer sits centered at 545 with only 30 units before the principle column at 575.
			reportitem = New ReportText(deal.Dealer, x)
			x += 30
			reportitem.Alignment = HorizontalAlignment.Center
			group.Items.Add(reportitem)

			reportitem = New ReportText(deal.Principle.ToString(), x)
			x += 75
			reportitem.Alignment = HorizontalAlignment.Left
			group.Items.Add(reportitem)

			reportitem = New ReportText(deal.SubAcc.ToString(), x)
			reportitem.Alignment = HorizontalAlignment.Left
			group.Items.Add(reportitem)

			report.Items.Add(group)
		Next

		' create a separator
		report.Items.Add(New ReportHorizontalLine(0, report.Width, 2))

		Dim totalsgroup As New ReportGroup()

		' totals
		reportitem = New ReportText("Totals", 10)
		totalsgroup.Items.Add(reportitem)

		' 250 is 10 + 180 + 60, the Qty column's offset in this layout, matching the right-aligned
		' quantities.
		reportitem = New ReportText(totalqty.ToString(), 250)
		reportitem.Alignment = HorizontalAlignment.Right
		totalsgroup.Items.Add(reportitem)

		report.Items.Add(totalsgroup)

		Return report

	End Function

	''' <summary>
	''' Header band for CreateMemberDealReport; offsets and the extra "Dlr" heading must track that
	''' function's column steps.
	''' </summary>
	Private Sub MemberDealReportNewPage(ByVal sender As Object, ByVal items As ReportItemCollection, ByVal page As Integer)

		Dim group As New ReportGroup(0, DirectCast(sender, Report).Width, 20)
		group.BorderPen = New Pen(Brushes.Gray, 2)
		group.BackColor = Brushes.LightGray
		group.Margin.Top = 2

		Dim x As Single = 10

		Dim reportitem As New ReportText("Contract", x)
		x += 180
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Buy/Sell", x)
		x += 60
		reportitem.Alignment = HorizontalAlignment.Center
		group.Items.Add(reportitem)

		reportitem = New ReportText("Qty", x)
		x += 60
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Price", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Time", x)
		x += 60
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Exch Ref", x)
		x += 100
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Dlr", x)
		x += 30
		reportitem.Alignment = HorizontalAlignment.Center
		group.Items.Add(reportitem)

		reportitem = New ReportText("Principle", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("Sub/Acc", x)
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		items.Add(group)
		items.Add(New ReportGroup(5))

	End Sub

	''' <summary>
	''' Passes pdeals through to the builder, which sorts it in place; dispose is reached only when
	''' Preview returns normally.
	''' </summary>
	Private Sub PrintPreviewMemberDealReport(ByVal pdeals As Deals)
		Try
			Dim report As Report = Me.CreateMemberDealReport(pdeals)

			report.Preview(Me.Icon, "Deals Report Preview")
			report.Dispose()
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not display report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Prints the member deal report via a new PrintDialog; errors from building or printing are
	''' reported in a message box.
	''' </summary>
	Private Sub PrintMemberDealReport(ByVal pdeals As Deals)
		Try
			Dim report As Report = Me.CreateMemberDealReport(pdeals)
			report.Print(New PrintDialog())
			report.Dispose()
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not print report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Menu entry that prints today's deals for all users.
	''' </summary>
	Private Sub mnuPrintDeals_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrintDeals.Click
		Me.PrintDealReport()
	End Sub

	''' <summary>
	''' Menu entry that previews today's deals for all users.
	''' </summary>
	Private Sub mnuViewDeals_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewDeals.Click
		Me.PrintPreviewDealReport()
	End Sub

	''' <summary>
	''' Builds and previews the mark-to-market report, disposing it after Preview returns.
	''' </summary>
	Private Sub PrintPreviewMTMReport()
		Try
			Dim report As Report = Me.CreateMTMReport()

			report.Preview(Me.Icon, "MTM Report Preview")
			report.Dispose()
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not display report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Builds and prints the mark-to-market report through a new PrintDialog.
	''' </summary>
	Private Sub PrintMTMReport()
		Try
			Dim report As Report = Me.CreateMTMReport()
			report.Print(New PrintDialog())
			report.Dispose()
		Catch ex As Exception
			MessageBox.Show(Me, "Error occurred, can not print report! " & ex.ToString(), "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Menu entry that prints the mark-to-market report.
	''' </summary>
	Private Sub mnuPrintMTM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrintMTM.Click
		Me.PrintMTMReport()
	End Sub

	''' <summary>
	''' Menu entry that previews the mark-to-market report.
	''' </summary>
	Private Sub mnuViewMTM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewMTM.Click
		Me.PrintPreviewMTMReport()
	End Sub

	'------------------------------------------------------------------------------------------

	Private Function CreateMTMReport() As Report

		' One row per entry in m_MarkToMarkets, with contract at 10 then seven right-aligned
		' numbers at 190, 265, 340, 415, 490, 565 and 640, matching MTMReportNewPage.
		Dim report As New Report()

		report.DefaultPageSettings.Landscape = False
		report.Title = "MTM Report"
		report.SubTitle = "(C) " & System.DateTime.Today.Year.ToString()
		AddHandler report.NewPage, AddressOf MTMReportNewPage

		Dim reportitem As ReportText
		' Sorts the form's shared m_MarkToMarkets list in place, so the order persists after the
		' report.
		m_MarkToMarkets.Sort()
		For Each mtm As MarkToMarket In m_MarkToMarkets
			Dim group As New ReportGroup()
			Dim x As Single = 10

			reportitem = New ReportText(mtm.Contract, x)

			x += 180
			reportitem.Alignment = HorizontalAlignment.Left
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.MarkTo.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.PreviousClose.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.LastBid.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.LastOffer.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.Volatility.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.DaysVolume.ToString(), x)

			x += 75
			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			reportitem = New ReportText(mtm.OpenInterest.ToString(), x)

			reportitem.Alignment = HorizontalAlignment.Right
			group.Items.Add(reportitem)

			report.Items.Add(group)
		Next

		' create a separator
		report.Items.Add(New ReportHorizontalLine(0, report.Width, 2))

		' No totals row here; the report ends with the separator, and an empty list yields just
		' headings and that line.
		Return report

	End Function

	''' <summary>
	''' Header band for CreateMTMReport; "Prev MTM" heads the PreviousClose column, and every step
	''' is 75 after the 180-wide contract column.
	''' </summary>
	Private Sub MTMReportNewPage(ByVal sender As Object, ByVal items As ReportItemCollection, ByVal page As Integer)

		Dim group As New ReportGroup(0, DirectCast(sender, Report).Width, 20)
		group.BorderPen = New Pen(Brushes.Gray, 2)
		group.BackColor = Brushes.LightGray
		group.Margin.Top = 2

		Dim x As Single = 10

		Dim reportitem As New ReportText("Contract", x)
		x += 180
		reportitem.Alignment = HorizontalAlignment.Left
		group.Items.Add(reportitem)

		reportitem = New ReportText("MTM", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Prev MTM", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Last Bid", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Last Offer", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Volatility", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("Volume", x)
		x += 75
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		reportitem = New ReportText("OI", x)
		reportitem.Alignment = HorizontalAlignment.Right
		group.Items.Add(reportitem)

		items.Add(group)
		items.Add(New ReportGroup(5))

	End Sub

	'---------------------------------------------------------------------------

	Private Function CreateContractReport(ByVal pInstrType As ContractTypes) As Report

		Dim report As New Report()

		' Landscape because eleven columns are laid out, reaching an offset of 865 for Volume.
		report.DefaultPageSettings.Landscape = True
		' Any contract type other than the four listed leaves Title as whatever Report sets by
		' default.
		Select Case pInstrType
			Case ContractTypes.Future
				report.Title = "Futures Report"
			Case ContractTypes.Option
				report.Title = "Options Report"
			Case ContractTypes.Delta
				report.Title = "Deltas Report"
			Case ContractTypes.Spread
				report.Title = "Spreads Report"
		End Select
		report.SubTitle = "(C) " & System.DateTime.Today.Year.ToString()
		' Headings for this report come from ContractReportNewPage, which must keep these offsets
		' in step.
		AddHandler report.NewPage, AddressOf ContractReportNewPage

		Dim reportitem As ReportText
		' Sorts the shared m_Depths list in place, then keeps only rows whose ContractType
		' matches; if none match, the report holds only the separator.
		m_Depths.Sort()
		For Each contract As Depth In m_Depths
			If contract.ContractType = pInstrType Then

				Dim group As New ReportGroup()
				' Left edges run 10 for the contract, then 190 and every 75 after it: bid 190, bid
				' qty 265, offer 340, offer qty 415, last 490, last time 565, change 640, high
				' 715, low 790, volume 865.
				Dim x As Single = 10

				reportitem = New ReportText(contract.Contract, x)

				x += 180
				reportitem.Alignment = HorizontalAlignment.Left
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Bid.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.BidQty.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Offer.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.OfferQty.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Last.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				' LastTime uses its default ToString, so the text follows the current culture's
				' format.
				reportitem = New ReportText(contract.LastTime.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Change.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.High.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Low.ToString(), x)

				x += 75
				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				reportitem = New ReportText(contract.Volume.ToString(), x)

				reportitem.Alignment = HorizontalAlignment.Right
				group.Items.Add(reportitem)

				report.Items.Add(group)
			End If
		Next

		' create a separator
		report.Items.Add(New ReportHorizontalLine(0, report.Width, 2))

		' Like the MTM report, no totals row is added; the separator is the last item.
		Return report

	End Function
#End Region
End Class
