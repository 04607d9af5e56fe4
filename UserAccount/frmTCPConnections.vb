' A form lists live connections, either users or dealers depending on the constructor flag, with
' one ListView row per connection whose Tag holds its connection id. Host code adds and removes
' rows through UserConnect and UserDisConnect, and the form reports back through events:
' disconnect the selected row, disconnect all, or closing. Sort direction and column are stored
' through the base class's GetSetting and SaveSetting and applied through TCPListViewSort, both on
' LoadLayoutAndSettings and on each column click.
Imports Ralmedex.Bases
Imports DevExpress.XtraGrid
Public Class frmTCPConnections

#Region "Events"
    Public Event FormClosing()
    Public Event DisconnectUser(ByVal IsUser As Boolean, ByVal ConnectionId As Integer)
    Public Event DsiconnectAllUsers(ByVal IsUser As Boolean)
#End Region

#Region "Listview Procedures"
    Private Sub InitListView()
        Dim ch As ColumnHeader = New ColumnHeader
        ch.Text = "User Name"
        lv.Columns.Add(ch)
        ch = New ColumnHeader
        ch.Text = "Login Time"
        lv.Columns.Add(ch)
        ch = New ColumnHeader
        ch.Text = "Version"
        lv.Columns.Add(ch)
    End Sub

    Public Sub UserConnect(ByVal UserName As String, ByVal ConnectTime As String, ByVal SoftwareVersion As String, ByVal ConnectionID As Integer)
        Try
            Dim li As ListViewItem = lv.Items.Add(UserName)
            ' Subitems follow the column order set in InitListView, and the Tag is the id that
            ' UserDisConnect and mnuDisconnectUser_Click read back.
            li.Tag = ConnectionID
            li.SubItems.Add(ConnectTime)
            li.SubItems.Add(SoftwareVersion)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub UserDisConnect(ByVal ConnectionID As Integer)
        Try
            Dim li As ListViewItem
            For Each li In lv.Items
                ' Only the first row with a matching id is removed, and the loop exits at once
                ' rather than continue enumerating the changed collection.
                If li.Tag = ConnectionID Then
                    lv.Items.Remove(li)
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Set once in the constructor; it picks the title and is passed with every disconnect event so
    ''' the handler knows which list it came from.
    ''' </summary>
    Private m_IsUser As Boolean

    Public Sub New(ByVal pUser As Boolean)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_IsUser = pUser
        If m_IsUser = True Then
            Me.Text = "User Connections"
        Else
            Me.Text = "Dealer Connections"
        End If

        InitListView()
    End Sub

#End Region

#Region "Form Load, Menu/Listview Handling"
    Private Sub frmTCPConnections_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent FormClosing()
    End Sub

    Public Overloads Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings()

        ' With no stored order, the defaults are descending on column 1, the login time.
        If Me.GetSetting("SortOrder") = Nothing Then
            Me.SaveSetting("SortOrder", "DESC")
            Me.SaveSetting("SortColumn", 1)
        End If

        lv.ListViewItemSorter = New TCPListViewSort(Me.GetSetting("SortOrder"), Me.GetSetting("SortColumn"))
        lv.Sort()
    End Sub

    Private m_column As String
    Private Sub lvTCP_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        lv.BeginUpdate()

        ' Starts empty, so the first click sorts ascending, then alternates on every click
        ' whatever column is clicked: clicking column 0 gives ASC, then column 2 gives DESC.
        If m_column = "" Then
            m_column = "ASC"
        ElseIf m_column = "DESC" Then
            m_column = "ASC"
        ElseIf m_column = "ASC" Then
            m_column = "DESC"
        End If

        Me.SaveSetting("SortOrder", m_column)
        Me.SaveSetting("SortColumn", e.Column)
        lv.ListViewItemSorter = New TCPListViewSort(Me.GetSetting("SortOrder"), Me.GetSetting("SortColumn"))
        lv.Sort()
        lv.EndUpdate()
    End Sub

    Private Sub mnuDisconnectUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnectUser.Click
        If lv.SelectedItems.Count = 0 Then Exit Sub
        ' Only the first selected row's id is sent.
        RaiseEvent DisconnectUser(m_IsUser, CInt(lv.SelectedItems(0).Tag))
    End Sub

    Private Sub mnuDisconnectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnectAll.Click
        RaiseEvent DsiconnectAllUsers(m_IsUser)
    End Sub

    Private Sub lv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then lv.ContextMenu = ContextMenu1
    End Sub

#End Region

End Class
