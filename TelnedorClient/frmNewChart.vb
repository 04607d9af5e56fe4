Imports Ralmedex.Bases
Imports Alvero.Telnedor.Controls.Charts.ChartSettings

Partial Public Class frmNewChart

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Event Handlers "

    Private Sub Chart1_CaptionChange(ByVal pCaption As String) Handles Chart1.CaptionChange

    End Sub

    ''' <summary>
    ''' Saving on close is what carries the chart settings into the next session.
    ''' </summary>
    Private Sub frmNewChart_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SaveLayoutAndSettings()
    End Sub

#End Region

    ''' <summary>
    ''' This is Shadows, not Overrides, so a call through a BaseForm reference runs the base version
    ''' and skips the chart settings.
    ''' </summary>
    Public Shadows Sub SaveLayoutAndSettings()
        'save the chart's settings (offset/zoomfactor/series data etc)
        SaveSetting("ChartSettings", CType(Chart1.GetSettings, System.Collections.Hashtable))

        'save the chart types and switches etc
        MyBase.SaveLayoutAndSettings()
    End Sub

    Public Shadows Sub LoadLayoutAndSettings(ByVal caption As String)

        'set the caption in case the form is not visible
        Me.Text = caption

        'load the charts types and switches etc
        MyBase.LoadLayoutAndSettings(caption)
        ' A restored size was scaled when it was first shown; the designer's AutoScaleBaseSize does not scale it again.
        If Not GetSetting("Left") Is Nothing Then Me.AutoScale = False

        ' Restores the hashtable stored under ChartSettings by SaveLayoutAndSettings.
        Chart1.LoadSettings(CType(GetSetting("ChartSettings"), System.Collections.Hashtable))
    End Sub

End Class
