<Serializable()> Public Class InstrumentSort
  Public Contract As String
  Public SortOrder As Integer
End Class

<Serializable()> Public Class GraphSetting
  Public Setting As String
  ''' <summary>
  ''' Declared without a type, so it is Object and can hold any value, but BinaryFormatter still
  ''' needs that value to be serializable.
  ''' </summary>
  Public Value
End Class

<Serializable()> Public Class GraphSettingMultiple
  Public Value1
  Public Value2
  Public Value3
  Public Value4
  Public Value5
  Public Value6
  Public Value7
  Public Value8
  Public Value9
  Public Value10
End Class

Public Class GraphIndicator
  Public Indicator As String
  Public Series As Short
  Public Active As Boolean
  Public IndicatorValue As Single
  Public IndicatorValue1 As Single
  Public IndicatorValue2 As Single
  Public IndicatorValue3 As Single
  Public IndicatorValue4 As Single
  Public IndicatorValue5 As Single
  Public SeriesValues() As Single
End Class
