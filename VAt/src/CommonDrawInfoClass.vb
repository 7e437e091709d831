' Adds a minimum color, Nothing until set, to the inherited serializable gradation settings.
Imports System.Runtime.Serialization

''' <summary>
''' グラデーション情報と最大、最低値を持ちます
''' </summary>
''' <remarks></remarks>
<DataContract()> _
Public Class CommonDrawInfoClass
  Inherits CommonDrawInfoWithoutMinClass

  <DataMember>
  Public MinColorInfo As ColorInfo = Nothing

End Class
