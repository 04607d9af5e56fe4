Public Class frmProperties

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ' Draw the PropertyGrid's toolbar flat
        With Me.PropertyGrid1
            ' DrawFlatToolbar is non-public and reached by reflection; if it is absent, p is
            ' Nothing and SetValue throws.
            Dim p As System.Reflection.PropertyInfo = .GetType().GetProperty("DrawFlatToolbar", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Instance)
            p.SetValue(Me.PropertyGrid1, True, Nothing)
        End With
    End Sub

#End Region

    Public WriteOnly Property PropertyObject() As Object
        Set(ByVal Value As Object)
            ' Grid edits go straight to Value.
            Me.PropertyGrid1.SelectedObject = Value
        End Set
    End Property
End Class
