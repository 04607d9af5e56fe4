' Lets the user pick a balance-file format and a path, reads the file with the ReadAccountBalances
' method for that format, and passes the result to listeners through BalancesRead. The constructor
' fills the format combo with FileType items. Each item's TypeID becomes the combo's
' SelectedValue, and both click handlers branch on that string, so the IDs here must match their
' Case labels. Browsing sets the file filter for the chosen format. OK reads the file, raises the
' event, and then closes the form.
Imports Ralmedex.Messaging
Imports Ralmedex.Telnedor
Imports System.ComponentModel

Public Class frmImportBalances

    ''' <summary>
    ''' Raised only when the selected reader returns without throwing; subscribers receive the
    ''' Balances object it produced.
    ''' </summary>
    Public Event BalancesRead(ByVal pBalances As Balances)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Every TypeID added here needs a matching Case in btnOK_Click and btnSelectFile_Click, or
        ' that format gets no reader and no filter.
        Dim alTypes As ArrayList = New ArrayList
        Dim ftXML_ABSA As FileType = New FileType
        ftXML_ABSA.TypeName = "Absa XML File"
        ftXML_ABSA.TypeID = "ABSA"
        alTypes.Add(ftXML_ABSA)

        ftXML_ABSA = New FileType
        ftXML_ABSA.TypeName = "Standard Bank XML File"
        ftXML_ABSA.TypeID = "SCMB"
        alTypes.Add(ftXML_ABSA)

        ftXML_ABSA = New FileType
        ftXML_ABSA.TypeName = "Standard Bank Risk XML File (STDRISK.XML)"
        ftXML_ABSA.TypeID = "SCMB RISK"
        alTypes.Add(ftXML_ABSA)

        ftXML_ABSA = New FileType
        ftXML_ABSA.TypeName = "RMB Text File"
        ftXML_ABSA.TypeID = "RMB TEXT"
        alTypes.Add(ftXML_ABSA)

        ftXML_ABSA = New FileType
        ftXML_ABSA.TypeName = "RMB XML File"
        ftXML_ABSA.TypeID = "RMB XML"
        alTypes.Add(ftXML_ABSA)

        ftXML_ABSA = New FileType
        ftXML_ABSA.TypeName = "CSV File"
        ftXML_ABSA.TypeID = "CSV"
        alTypes.Add(ftXML_ABSA)

        ' Binding shows TypeName and exposes TypeID as SelectedValue; list order sets which format
        ' appears first.
        cbType.DataSource = alTypes
        cbType.DisplayMember = "TypeName"
        cbType.ValueMember = "TypeID"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A path and a format are both required. And evaluates both sides. With either missing
        ' nothing is read, but the form still closes below.
        If tbFile.Text <> "" And cbType.SelectedValue <> "" Then
            Dim raReader As ReadAccountBalances = New ReadAccountBalances
            Dim dbBalances As Balances
            Try
                Select Case cbType.SelectedValue
                    Case "ABSA"
                        dbBalances = raReader.ReadABSAXML(tbFile.Text)
                    Case "SCMB"
                        dbBalances = raReader.ReadStandardXML(tbFile.Text)
                    ' The risk file shares ReadStandardXML with the "SCMB" entry; only its display
                    ' name differs.
                    Case "SCMB RISK"
                        dbBalances = raReader.ReadStandardXML(tbFile.Text)
                    Case "RMB TEXT"
                        dbBalances = raReader.ReadRMBTextFile(tbFile.Text)
                    Case "RMB XML"
                        dbBalances = raReader.ReadRMBXML(tbFile.Text)
                    Case "CSV"
                        dbBalances = raReader.ReadCSV(tbFile.Text)
                End Select

                RaiseEvent BalancesRead(dbBalances)
            Catch ex As Exception
                ' Any exception from a reader lands here, so BalancesRead is not raised and only
                ' the path is reported.
                MessageBox.Show("Error reading file : " & tbFile.Text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
        ' Runs on every OK click: after a successful read, after an error message, or with empty
        ' input.
        Me.Close()

    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        OpenFileDialog1.InitialDirectory = "c:\"

        ' The filter follows the current format; a value with no Case keeps whatever filter was
        ' set before.
        Select Case cbType.SelectedValue
            Case "ABSA", "SCMB", "SCMB RISK", "RMB XML"
                OpenFileDialog1.Filter = "xml files (*.xml)|*.xml"
            Case "RMB TEXT"
                OpenFileDialog1.Filter = "txt files (*.txt)|*.txt"
            Case "CSV"
                OpenFileDialog1.Filter = "csv files (*.csv)|*.csv"
        End Select
        OpenFileDialog1.FilterIndex = 1
        ' Restores the process's current directory once the dialog closes.
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim Filename As String = OpenFileDialog1.FileName
            tbFile.Text = Filename
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmImportBalances_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class

''' <summary>
''' Binding item for the format combo: TypeName is the visible text, TypeID the key the form
''' switches on.
''' </summary>
Public Class FileType
    Private _TypeName As String
    Private _TypeID As String
    Public Property TypeName() As String
        Get
            Return _TypeName
        End Get
        Set(ByVal Value As String)
            _TypeName = Value
        End Set
    End Property

    Public Property TypeID() As String
        Get
            Return _TypeID
        End Get
        Set(ByVal Value As String)
            _TypeID = Value
        End Set
    End Property
End Class
