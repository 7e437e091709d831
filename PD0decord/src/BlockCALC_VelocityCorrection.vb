''' <summary>
''' Provides per-layer velocity, depth and position arithmetic instead of decoding bytes, and
''' TextDump returns an empty string. Velocity results are WN-by-4 arrays whose columns hold two
''' components, their magnitude and the Fun_Ryuukou value for them, and a rejected layer gets BAD in
''' columns 0-2 and BAD_deg in column 3. Each method sizes its output from WN at call time, so input
''' arrays need at least WN rows, and WS sets the layer spacing for both depth methods.
''' calc_BTLatLon returns its running displacement in slots 2 and 3, which the caller passes back as
''' _cBTLatLon on the next call.
''' </summary>
Public Class BlockCALC_VelocityCorrection
    Inherits BlockBase

    ''' <summary>
    ''' Public and writable, so changing it after construction changes the size of every later
    ''' result.
    ''' </summary>
    Public WN As Integer
    Private ReadOnly WS As Integer
    ''' <summary>
    ''' Stored as Short but compared with and written into Double arrays, where -32768 is
    ''' represented exactly, so the equality tests match.
    ''' </summary>
    Public ReadOnly BAD As Short = -32768
    Public ReadOnly BAD_deg As Short = 999
    Sub New(ByVal ms As IO.MemoryStream, ByVal ens_offset As Long, ByVal block_offset As Long, ByVal wnValue As Integer, ByVal wsValue As Integer)
        MyBase.New(ms, ens_offset, block_offset)
        Me.WN = wnValue
        Me.WS = wsValue
    End Sub

    Public Function calc_BTreference(c_Vel As Double(,), c_BTVel As Double()) As Double(,)
        Dim BTvel(WN - 1, 3) As Double
        For i As Integer = 0 To WN - 1
            ' If either bottom-track component is BAD, every layer becomes BAD; otherwise the
            ' bottom-track vector is added to each layer, e.g. 100 + (-30) = 70 in column 0.
            If Not (c_BTVel(0) = BAD Or c_BTVel(1) = BAD) Then
                BTvel(i, 0) = c_Vel(i, 0) + c_BTVel(0)
                BTvel(i, 1) = c_Vel(i, 1) + c_BTVel(1)
                BTvel(i, 2) = Math.Sqrt(BTvel(i, 0) ^ 2 + BTvel(i, 1) ^ 2)
                BTvel(i, 3) = Fun_Ryuukou(BTvel(i, 0), BTvel(i, 1))
            Else
                BTvel(i, 0) = BAD
                BTvel(i, 1) = BAD
                BTvel(i, 2) = BAD
                BTvel(i, 3) = BAD_deg
            End If
        Next
        Return BTvel
    End Function
    Public Function calc_GPSreference(c_Vel As Double(,), GPSVel As Double()) As Double(,)
        Dim tmpGPSvel(WN - 1, 3) As Double
        For i As Integer = 0 To WN - 1
            ' GPSVel is added to every layer with no BAD check, unlike calc_BTreference.
            tmpGPSvel(i, 0) = c_Vel(i, 0) + GPSVel(0)
            tmpGPSvel(i, 1) = c_Vel(i, 1) + GPSVel(1)
            tmpGPSvel(i, 2) = Math.Sqrt(tmpGPSvel(i, 0) ^ 2 + tmpGPSvel(i, 1) ^ 2)
            tmpGPSvel(i, 3) = Fun_Ryuukou(tmpGPSvel(i, 0), tmpGPSvel(i, 1))
        Next
        Return tmpGPSvel
    End Function

    Public Function calc_NONreference(c_Vel As Double(,)) As Double(,)
        Dim tmp(WN - 1, 3) As Double
        For i As Integer = 0 To WN - 1
            tmp(i, 0) = c_Vel(i, 0)
            tmp(i, 1) = c_Vel(i, 1)
            tmp(i, 2) = Math.Sqrt(tmp(i, 0) ^ 2 + tmp(i, 1) ^ 2)
            tmp(i, 3) = Fun_Ryuukou(tmp(i, 0), tmp(i, 1))
        Next
        Return tmp
    End Function

    Public Function calc_Depth(ED As Integer, Dis1 As Integer) As Double()
        Dim d(WN - 1) As Double
        For i As Integer = 0 To WN - 1
            ' Layer i lies at ED + Dis1 + i*WS, e.g. ED 50, Dis1 200, WS 100 gives 250, 350, 450.
            d(i) = ED + Dis1 + i * WS
        Next
        Return d
    End Function

    Public Function calc_Depth2(Dis1 As Integer) As Double(,)
        Dim d(WN - 1, 2) As Double
        For i As Integer = 0 To WN - 1
            ' Columns hold the lower edge, centre and upper edge of layer i: Dis1 200, WS 100, i 1
            ' gives 250, 300, 350.
            d(i, 0) = Dis1 + i * WS - 0.5 * WS
            d(i, 1) = Dis1 + i * WS
            d(i, 2) = Dis1 + i * WS + 0.5 * WS
        Next
        Return d
    End Function

    Public Function calc_BTLatLon(c_BTVel As Double(), timespan As Double, _cBTLatLon As Double(),
                                  firstEns_HnskFirstLatitude As Double, firstEns_HnskFirstLongitude As Double) As Double()
        Const NM_M As Double = 1852    '船の距離計算　ノーティカルマイル
        Dim tmpBT(3) As Double
        ' On valid bottom track, velocity times timespan is added to the displacement carried in
        ' _cBTLatLon(2) and (3), so the position comes from the total displacement since the
        ' start, not from the previous position.
        If Not (c_BTVel(0) = BAD Or c_BTVel(1) = BAD) Then
            Dim sokudo_BT_ue As Double = c_BTVel(0) * timespan
            Dim sokudo_BT_kita As Double = c_BTVel(1) * timespan

            tmpBT(2) = _cBTLatLon(2) + sokudo_BT_ue
            tmpBT(3) = _cBTLatLon(3) + sokudo_BT_kita

            Dim Ryuukou As Double = Fun_Ryuukou(tmpBT(2), tmpBT(3))
            ' Length of the total displacement divided by 1000 and then by NM_M, e.g. (3000, 4000)
            ' gives 5000 / 1000 / 1852, about 0.0027.
            Dim norikiDist As Double = Math.Sqrt(tmpBT(2) ^ 2 + tmpBT(3) ^ 2) / 1000 / NM_M

            ' DRlat1 and DRlong1 get the first ensemble's coordinates with the direction and
            ' distance of the whole displacement, not a per-step increment.
            Dim flat As Double = DRlat1(firstEns_HnskFirstLatitude, Ryuukou, norikiDist, False)
            Dim flon As Double = DRlong1(firstEns_HnskFirstLatitude, firstEns_HnskFirstLongitude, Ryuukou, norikiDist, True)
            tmpBT(0) = TrueDegrees(flat)
            tmpBT(1) = TrueDegrees(flon)
        Else
            ' Invalid bottom track marks the position with 999 and resets the displacement to 0,
            ' so the next valid call starts accumulating from zero again.
            tmpBT(0) = 999
            tmpBT(1) = 999
            tmpBT(2) = 0
            tmpBT(3) = 0
        End If
        Return tmpBT
    End Function


    Public Function calc_timespan(past_TS As DateTime, now_TS As DateTime) As Double
        ' Negative when now_TS is earlier than past_TS.
        Return now_TS.Subtract(past_TS).TotalSeconds
    End Function

    Public Function Err_ThresholdVal(c_ref As Double(,), ThresholdVal As Integer) As Double(,)
        Dim tmp(WN - 1, 3) As Double
        For i As Integer = 0 To WN - 1
            ' A layer is rejected when either component exceeds ThresholdVal in magnitude, e.g.
            ' threshold 500 and 600 in column 0; a layer already holding BAD stays rejected unless
            ' the threshold is 32768 or more.
            If Math.Abs(c_ref(i, 0)) > ThresholdVal Or Math.Abs(c_ref(i, 1)) > ThresholdVal Then
                tmp(i, 0) = BAD
                tmp(i, 1) = BAD
                tmp(i, 2) = BAD
                tmp(i, 3) = BAD_deg
            Else
                tmp(i, 0) = c_ref(i, 0)
                tmp(i, 1) = c_ref(i, 1)
                tmp(i, 2) = c_ref(i, 2)
                tmp(i, 3) = c_ref(i, 3)
            End If
        Next
        Return tmp
    End Function

    Public Function Err_ALLlayerBAD() As Double(,)
        Dim tmp(WN - 1, 3) As Double
        For i As Integer = 0 To WN - 1
            tmp(i, 0) = BAD
            tmp(i, 1) = BAD
            tmp(i, 2) = BAD
            tmp(i, 3) = BAD_deg
        Next
        Return tmp
    End Function

    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim sb As New System.Text.StringBuilder

        ' Returns an empty string, so this block adds nothing to a text dump.
        Return sb.ToString()
    End Function

End Class
