Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Saves list view column widths between sessions through the settings members it inherits. When
''' the form closes, each column of lv is stored as a ColumnSettings under its header text.
''' LoadLayoutAndSettings runs the base load first, then reads those entries and applies their
''' widths.
''' </summary>
Public Class BaseListViewForm
    Inherits BaseForm

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Save Layout to Database "

    Overloads Sub LoadLayoutAndSettings(Optional ByVal filename As String = "")

        MyBase.LoadLayoutAndSettings(filename)

        Dim col As ColumnHeader
        For Each col In lv.Columns

            Dim cs As ColumnSettings = CType(Me.GetSetting(col.Text), ColumnSettings)
            If Not cs Is Nothing Then
                col.Width = cs.Width
            End If
        Next
    End Sub

    Private Sub BaseListViewForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim col As ColumnHeader
        For Each col In lv.Columns
            Dim cs As New ColumnSettings
            With cs
                .FieldName = col.Text
                .Width = col.Width
            End With
            ' Columns with the same header text share one key, so the last one saved wins.
            Me.SaveSetting(col.Text, cs)
        Next
    End Sub

#End Region

End Class
