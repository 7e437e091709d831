Imports System.Runtime.Serialization

''' <summary>
''' グラデーション情報。カラー情報とグラデーションのスケールで構成されます
''' </summary>
''' <remarks></remarks>
<DataContract()> _
Public Class ColorGradationInfo
  Inherits ColorInfo

  ''' <summary>
  ''' グラデーションの比率
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public Scale As Single = 0

End Class

''' <summary>
''' カラー情報。3色持ちます
''' </summary>
''' <remarks></remarks>
<DataContract()> _
Public Class ColorInfo

  ''' <summary>
  ''' R値
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public R As Single = 0

  ''' <summary>
  ''' G値
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public G As Single = 0

  ''' <summary>
  ''' B値
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public B As Single = 0

End Class
