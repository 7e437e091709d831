''' <summary>
''' Exposes the fields of a VTG sentence from a RiverRay block, held as text at BlockOffset + 14.
''' Each property fetches its items through GetRawItems over a fixed 94 bytes, whatever DataLength
''' is. If fewer than ten items come back, the property returns 0 or an empty string. Numbers go
''' through Double.TryParse, so text that does not parse reads as 0. GPSVTG_VEL turns the km/h speed
''' and the true course into two components, and TextDump prints everything with one decimal.
''' </summary>
Public Class NMEA205_RiverRayVTG : Inherits BlockBase_Nmea

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)

        MyBase.New(ms, ens_offset, block_offset)

    End Sub

#End Region

#Region "インスタンスメソッド"

    ''' <summary>
    ''' The span is always 94 bytes from the same start, so every getter sees the same item layout;
    ''' the array is rebuilt on every call.
    ''' </summary>
    Private Function GetRiverRayVTGRawItems() As String()
        Return Me.GetRawItems(Me.BlockOffset + 14, 94)
    End Function

    Public ReadOnly Property GPSVTG_VEL As Double()
        Get

            Dim vel As Double() = New Double(2) {}

            ' Gives the speed in cm/s as km/h × 100000 / 3600, so 18 km/h gives 500.
            Dim m_kmh As Double = Me.SpdOverGroundKmh * 100000.0 / 3600
            ' COGTRUE is read again for each component; vel(1) uses the sine, vel(2) uses the
            ' cosine, and vel(0) is never set.
            vel(1) = m_kmh * Math.Sin(Me.COGTRUE * PD0decord.HFfunctions.Radian)
            vel(2) = m_kmh * Math.Cos(Me.COGTRUE * PD0decord.HFfunctions.Radian)

            Return vel
        End Get
    End Property

    Public ReadOnly Property COGTRUE As Double
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            ' This guard keeps indexes 1 to 9 in range; when too few items come back, the course
            ' reads as 0.
            If items.Count < 10 Then
                Return 0
            End If

            Dim ret As Double = 0
            ' Item 1 is the true course; a blank or non-numeric item leaves ret at 0.
            Double.TryParse(items(1), ret)
            Return ret

        End Get
    End Property

    Public ReadOnly Property TrueIndicator As String
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return String.Empty
            End If

            Return items(2)

        End Get
    End Property

    Public ReadOnly Property COGMagn As Double
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return 0
            End If

            Dim ret As Double = 0
            ' Item 3 holds the magnetic course; items 2 and 4 are the indicators that follow the
            ' true and magnetic values.
            Double.TryParse(items(3), ret)

            Return ret

        End Get
    End Property

    Public ReadOnly Property MagnIndicator As String
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return String.Empty
            End If

            Return items(4)

        End Get
    End Property

    Public ReadOnly Property SpdOverGroundKts As Double
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return 0
            End If

            Dim ret As Double = 0
            ' Items 5 and 7 hold the speed in knots and in km/h, and each is followed by its
            ' indicator.
            Double.TryParse(items(5), ret)

            Return ret

        End Get
    End Property

    Public ReadOnly Property KtsIndicator As String
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return String.Empty
            End If

            Return items(6)

        End Get
    End Property

    Public ReadOnly Property SpdOverGroundKmh As Double
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return 0
            End If

            Dim ret As Double = 0
            Double.TryParse(items(7), ret)

            Return ret

        End Get
    End Property

    Public ReadOnly Property KmhIndicator As String
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return String.Empty
            End If

            Return items(8)

        End Get
    End Property

    Public ReadOnly Property ModeIndicator As String
        Get

            Dim items As String() = Me.GetRiverRayVTGRawItems
            If items.Count < 10 Then
                Return String.Empty
            End If

            Dim ret As String = items(9)
            ' Only the first character is kept; an empty item comes back empty.
            If 0 < ret.Length Then
                ret = ret.Substring(0, 1)
            End If

            Return ret

        End Get
    End Property

    Public Overrides Function TextDump(width As Integer, delim As String) As String

        Dim buf As New System.Text.StringBuilder

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("BlockOffset", width, delim), Me.BlockOffset, vbCrLf)
        ' Address is the ensemble offset plus the block offset plus ID_BYTES: for example, 0 + 200
        ' + 2 gives 202.
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("Address", width, delim), Me.EnsembleOffset + Me.BlockOffset + ID_BYTES, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("DataLength", width, delim), Me.DataLength, vbCrLf)

        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("RiverRayVTG-TX", width, delim), Me.ALLText, vbCrLf)

        ' Components 1 and 2 are printed under the RRVTGVEL label.
        Dim ary_vel As Double() = Me.GPSVTG_VEL
        If ary_vel IsNot Nothing Then
            buf.AppendFormat("{0}{1:0.0}, {2:0.0}{3}", Me.KeyStr("RRVTGVEL", width, delim), ary_vel(1), ary_vel(2), vbCrLf)
        End If

        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("COGTrue", width, delim), Me.COGTRUE, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*TrueIndicator", width, delim), Me.TrueIndicator, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*COGMagn", width, delim), Me.COGMagn, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*MagnIndicator", width, delim), Me.MagnIndicator, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*SpdOverGroundKts", width, delim), Me.SpdOverGroundKts, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*KtsIndicator", width, delim), Me.KtsIndicator, vbCrLf)
        buf.AppendFormat("{0}{1:0.0}{2}", Me.KeyStr("*SpdOverGroundKmh", width, delim), Me.SpdOverGroundKmh, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*KmhIndicator", width, delim), Me.KmhIndicator, vbCrLf)
        buf.AppendFormat("{0}{1}{2}", Me.KeyStr("*ModeIndicator", width, delim), Me.ModeIndicator, vbCrLf)

        buf.AppendLine("")

        Return buf.ToString

    End Function

#End Region

End Class
