Imports System.Runtime.Serialization

''' <summary>
''' グラデーション情報を持ちます
''' </summary>
''' <remarks></remarks>
<DataContract()> _
Public Class CommonDrawInfoWithoutMinClass

  ''' <summary>
  ''' グラデーション
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public ColorInfos(6) As ColorGradationInfo

  ''' <summary>
  ''' 最大値
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public MaxColorInfo As ColorInfo = Nothing

  ''' <summary>
  ''' グラフ表示無効値
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public BadColorFilter As Integer = 9999

  ''' <summary>
  ''' This is the colour for values matching BadColorFilter, and it starts as Nothing. ColorInfos(6)
  ''' has seven slots, 0 to 6, all Nothing until filled. ColorInfosB(5) has six, all Color.Empty.
  ''' DataContractSerializer does not run constructors or field initialisers, so a member missing
  ''' from saved data stays at its type default. For example, BadColorFilter becomes 0, not 9999.
  ''' </summary>
  <DataMember>
  Public BadColorInfo As ColorInfo = Nothing

  ''' <summary>
  ''' コンタライン利用フラグ
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public UseConterLine As Boolean = False

  ''' <summary>
  ''' コンタライン描画パターン。10進で記録
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public ConterLinePattern As Integer = 0

  ''' <summary>
  ''' 色などを逆順（赤）⇔（青）にするフラグ
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public UseNegativeReverse As Boolean = False

  ''' <summary>
  ''' ユニット表示用テキスト
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public UnitText As String = String.Empty

  ''' <summary>
  ''' 線幅
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public LineWidth As Integer = 0

  ''' <summary>
  ''' コンター図：Monochrome Color の色
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public MonoColorInfo As Color = Color.FromArgb(255, 128, 0)

  ''' <summary>
  '''  コンタすご分獣ように使用：全ビームが一つのグラフとして扱われるので、
  '''  複数色を設定可能
  ''' </summary>
  ''' <remarks></remarks>
  <DataMember>
  Public ColorInfosB(5) As Color
End Class
