''' <summary>
''' Both corners are separate instances starting at 0,0.
''' </summary>
Public Class TrackVectorBackImageInfoClass
  ''' <summary>
  ''' 右上経緯度情報
  ''' </summary>
  ''' <remarks></remarks>
  Public TopRightLatLng As LatiudeLongitudeInfoClass = New LatiudeLongitudeInfoClass

  ''' <summary>
  ''' 左下経緯度情報
  ''' </summary>
  ''' <remarks></remarks>
  Public BottomLeftLatLng As LatiudeLongitudeInfoClass = New LatiudeLongitudeInfoClass

End Class
