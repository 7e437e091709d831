''' <summary>
''' Sets a dongle level by trying UtilSSP checks in order (master key, then OTM, then OTS), keeping
''' the first hit or else IsNone. Level reads IsNone until Update runs. GetQueryResult reports the
''' matched key and position as text.
''' </summary>
Public Class FormMain_Dongle
    Public Enum Lv
        IsNone = 0
        IsSingle = 3
        IsMulti = 6
        IsMaster = 9
    End Enum

    Private _lv As Lv

    Public ReadOnly Property Level As Lv
        Get
            Return _lv
        End Get
    End Property

    Public Sub Update()

        UtilSSP.SSP_Initialize()

        If UtilSSP.SSP_CheckMasterKey() = True Then
            _lv = Lv.IsMaster
            Exit Sub
        End If

        ' Zero counts as found; any other value falls through to the next check.
        If UtilSSP.SSP_SearchOtmKey = 0 Then
            _lv = Lv.IsMulti
            Exit Sub
        End If

        If UtilSSP.SSP_SearchOtsKey = 0 Then
            _lv = Lv.IsSingle
            Exit Sub
        End If

        _lv = Lv.IsNone

    End Sub

    Public Function GetQueryResult() As String

        UtilSSP.SSP_IsMatched()
        Dim n, pos, res As String

        ' Reports the key index plus one, e.g. MatchKey 0 with MatchPos 5 gives "1:5".
        n = (UtilSSP.SSP_MatchKey + 1).ToString
        pos = UtilSSP.SSP_MatchPos.ToString
        res = $"{n}:{pos}"

        Return res
    End Function


End Class
