' Hosts one plugin control in a window: the constructor creates it by reflection and docks it to
' fill the form, and Init raises RequestData once for each message code in the plugin's init data.
' Attach handlers before calling Init.
Imports Alvero.Plugins.Interfaces

Public Class frmPluginHost
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal asm As System.Reflection.Assembly, ByVal fullName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' If the assembly has no type of that name, this is Nothing and the next line throws; the
        ' instance must also be a Control and an IPluginUpdate for the later casts.
        _plugin = CType(asm.CreateInstance(fullName), Plugin)
        Me.Text = _plugin.PluginName
        CType(_plugin, System.Windows.Forms.Control).Location = New System.Drawing.Point(0, 0)
        CType(_plugin, System.Windows.Forms.Control).Dock = DockStyle.Fill
        CType(_plugin, System.Windows.Forms.Control).Visible = True
        Me.Controls.Add(CType(_plugin, System.Windows.Forms.Control))
    End Sub

#End Region

    Delegate Sub RequestDataEventHandler(ByVal msgNumber As Byte, ByVal obj As IPluginUpdate)
    Public Event RequestData As RequestDataEventHandler
    Private _plugin As Plugin

    Public Sub Init()
        Dim _updObj As IPluginUpdate
        Dim _init As InitData
        Dim byteObj As Byte

        _updObj = CType(_plugin, IPluginUpdate)
        _init = _updObj.Init()
        For Each byteObj In _init.Msg
            RaiseEvent RequestData(byteObj, _init.Ref)
        Next
    End Sub
End Class
