Imports System
Imports Bamboo.Prevalence.Collections

''' <summary>
''' A list of ReportParam searched linearly by Name; Add does not reject duplicate names, and every
''' lookup here acts on the first match only.
''' </summary>
<Serializable()> _
Public Class ReportParams
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList

    Public ReportType As ReportType

    Public Function Add(ByVal value As ReportParam) As ReportParam
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal Key As String) As Boolean

        Dim i As Integer
        Dim param As ReportParam
        For i = 0 To Count - 1
            param = CType(MyBase.Item(i), ReportParam)
            If param.Name = Key Then Return True
        Next
        Return False

    End Function

    Public Sub Remove(ByVal Key As String)

        Dim i As Integer
        Dim param As ReportParam
        ' Exit For after one removal, so later entries with the same Name stay in the list.
        For i = 0 To Count - 1
            param = CType(MyBase.Item(i), ReportParam)
            If param.Name = Key Then
                MyBase.Remove(param)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Get returns Nothing for an unknown Key. Set replaces the whole object at the first matching
    ''' index, even if Value has a different Name, and an unknown Key is ignored without adding
    ''' Value.
    ''' </summary>
    Public Property Item(ByVal Key As String) As ReportParam
        Get

            Dim i As Integer
            Dim param As ReportParam
            For i = 0 To Count - 1
                param = CType(MyBase.Item(i), ReportParam)
                If param.Name = Key Then Return param
            Next
            Return Nothing

        End Get
        Set(ByVal Value As ReportParam)

            Dim i As Integer
            Dim param As ReportParam
            For i = 0 To Count - 1
                param = CType(MyBase.Item(i), ReportParam)
                If param.Name = Key Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next

        End Set
    End Property


End Class

''' <summary>
''' Value is stored as Object, so readers must cast it themselves.
''' </summary>
<Serializable()> _
Public Class ReportParam
    Public Name As String
    Public Value As Object
    Public Type As ParamType
End Class
