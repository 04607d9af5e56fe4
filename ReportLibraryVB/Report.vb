' Drives a PrintDocument that lays out a list of report items page by page beneath a generated
' header. BeginPrint resets the row cursor and page counter. Each PrintPage call then builds the
' header through OnNewPage, raises NewPage so handlers can edit the header items, and prints items
' from the saved row until the bottom margin is passed. mPage and mCurrentReportRow are shared
' between these handlers, so each page resumes where the previous one stopped.
Imports System.Globalization
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' Receives the header items for the page about to print, which a handler may change before they
''' are drawn, and the page number, starting at 1.
''' </summary>
Public Delegate Sub NewPageHandler(ByVal sender As Object, ByVal items As ReportItemCollection, ByVal page As Integer)

Public Class Report

    ' Public Events:
    Public Event NewPage As NewPageHandler

    ' Private Variables
    Private mTitle As String
    Private mSubTitle As String
    ''' <summary>
    ''' Body items in print order; PrintPage reads them by index through mCurrentReportRow.
    ''' </summary>
    Protected mItems As New ReportItemCollection
    Protected mFont As Font
    Protected mDocument As PrintDocument
    ''' <summary>
    ''' Index of the next body item to print; it persists across PrintPage calls.
    ''' </summary>
    Protected mCurrentReportRow As Integer
    Protected mPage As Integer

    Public Sub New()
        mDocument = New PrintDocument
        ' BeginPrint resets the cursors, so a preview followed by a real print starts again at row
        ' 0.
        AddHandler mDocument.PrintPage, AddressOf PrintPage
        AddHandler mDocument.BeginPrint, AddressOf BeginPrint
        DefaultFont = New Font("Arial", 10)
        ' Margins are in hundredths of an inch, so 55 is just over half an inch on each side.
        DefaultPageSettings.Margins.Top = 55
        DefaultPageSettings.Margins.Bottom = 55
        DefaultPageSettings.Margins.Left = 55
        DefaultPageSettings.Margins.Right = 55
    End Sub

    ''' <summary>
    ''' Items are disposed with the report, so an item shared with another report is disposed too.
    ''' </summary>
    Public Sub Dispose()
        DefaultFont.Dispose()
        mDocument.Dispose()
        Items.Dispose()
    End Sub
    Public Property Title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal Value As String)
            mTitle = Value
            mDocument.DocumentName = mTitle
        End Set
    End Property

    Public Property SubTitle() As String
        Get
            Return mSubTitle
        End Get
        Set(ByVal Value As String)
            mSubTitle = Value
        End Set
    End Property
    Public Property DefaultFont() As Font
        Get
            Return mFont
        End Get
        Set(ByVal Value As Font)
            mFont = Value
        End Set
    End Property

    Public ReadOnly Property DefaultPageSettings() As PageSettings
        Get
            Return mDocument.DefaultPageSettings
        End Get
    End Property

    Public ReadOnly Property PrinterSettings() As PrinterSettings
        Get
            Return mDocument.PrinterSettings
        End Get
    End Property


    Public ReadOnly Property Items() As ReportItemCollection
        Get
            Return mItems
        End Get
    End Property

    ''' <summary>
    ''' Shows a maximized modal preview and disposes the dialog once it closes.
    ''' </summary>
    Public Sub Preview(ByVal icon As Icon, ByVal text As String)
        Dim p As New PrintPreviewDialog
        p.Icon = icon
        p.Text = text
        p.ShowInTaskbar = False
        p.WindowState = FormWindowState.Maximized
        Preview(p)
        p.Dispose()
    End Sub
    Public Sub Preview(ByVal dialog As PrintPreviewDialog)
        dialog.Document = mDocument
        dialog.ShowDialog()
    End Sub

    Public Sub Print()
        mDocument.Print()
    End Sub

    ''' <summary>
    ''' The document is printed only if the user confirms with OK.
    ''' </summary>
    Public Sub Print(ByVal dialog As PrintDialog)
        dialog.Document = mDocument
        If dialog.ShowDialog = DialogResult.OK Then
            mDocument.Print()
        End If
    End Sub

    Protected Sub PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        ' Incremented before the header is built, so OnNewPage shows the current page number.
        mPage += 1
        Dim y As Single = ev.MarginBounds.Top
        OnNewPage(ev, y)
        Dim item As IReportItem
        ' The bottom test runs before each item, so the last item on a page may extend past the
        ' bottom margin; a ReportPageBreak pushes y past it and ends the page.
        Do While y < ev.MarginBounds.Bottom And mCurrentReportRow < Items.Count
            item = Items.Item(mCurrentReportRow)
            ' The cursor advances before printing, so an item that overflows is not repeated on
            ' the next page.
            mCurrentReportRow += 1
            y += item.Print(ev, ev.MarginBounds.Left, y, DefaultFont)
        Loop
        ' An empty Items list still yields one page with the header.
        ev.HasMorePages = mCurrentReportRow < Items.Count
    End Sub

    Protected Sub OnNewPage(ByVal ev As PrintPageEventArgs, ByRef y As Single)
        ' Width of the right column. For example, a margin area 740 wide puts labels at 600 and
        ' right-aligns values between 600 and 740.
        Dim rightWidth As Integer = 140
        Dim ri As IReportItem
        Dim leftPosWidth As Integer = ev.MarginBounds.Width - rightWidth
        ' Bordered box across the printable width, 40 high; FixedTop False stacks its rows
        ' downwards.
        Dim g As New ReportGroup(0, Width, 40)
        Dim borderPen As New Pen(Brushes.Black, 2)
        g.BorderPen = borderPen
        g.FixedTop = False
        ' Group 1 : Title + Page #
        Dim g2 As New ReportGroup(4)
        g.Items.Add(g2)
        ' Rows keep FixedTop True, so their texts share one y and are placed side by side by their
        ' Left values.
        g2 = New ReportGroup
        Dim rt As ReportText = New ReportText(Me.Title, 5)
        Dim titleFont As New Font(Me.DefaultFont.FontFamily, Me.DefaultFont.Size, FontStyle.Bold)
        rt.Font = titleFont
        g2.Items.Add(rt)
        g2.Items.Add(New ReportText("Page :", leftPosWidth))
        rt = New ReportText(mPage.ToString, leftPosWidth, rightWidth)
        rt.Alignment = HorizontalAlignment.Right
        g2.Items.Add(rt)
        g.Items.Add(g2)

        ' Group 2 : Date
        g2 = New ReportGroup
        g2.Items.Add(New ReportText(SubTitle, 20))
        g2.Items.Add(New ReportText("Date :", leftPosWidth))
        Dim cult As CultureInfo = CultureInfo.CurrentCulture
        rt = New ReportText(Date.Today.ToString(cult.DateTimeFormat.ShortDatePattern), leftPosWidth, rightWidth)
        rt.Alignment = HorizontalAlignment.Right
        g2.Items.Add(rt)

        g.Items.Add(g2)
        Dim headerItems As New ReportItemCollection
        headerItems.Add(g)
        headerItems.Add(New ReportGroup(10)) ' Un espace après le header
        ' The list is rebuilt for every page, so a handler's changes apply to this page only.
        RaiseEvent NewPage(Me, headerItems, mPage)

        For Each ri In headerItems
            ' The outer group returns its tallest height rather than the sum of its rows, so y
            ' advances by 40 while the rows are shorter than that.
            y += ri.Print(ev, ev.MarginBounds.Left, y, DefaultFont)
        Next
        ' Disposed only after printing, because the header items still reference them until then.
        borderPen.Dispose()
        titleFont.Dispose()
    End Sub
    ''' <summary>
    ''' Example: a page 850 wide with margins of 55 gives 740.
    ''' </summary>
    Public ReadOnly Property Width() As Single
        Get
            Return mDocument.DefaultPageSettings.Bounds.Width - mDocument.DefaultPageSettings.Margins.Right - _
                mDocument.DefaultPageSettings.Margins.Left
        End Get
    End Property
    Protected Sub BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        mCurrentReportRow = 0
        mPage = 0
    End Sub
End Class
