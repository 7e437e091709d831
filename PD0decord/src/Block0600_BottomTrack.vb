''' <summary>
''' データブロックID0x0006BottomTrackのクラス
''' </summary>
''' <remarks></remarks>
Public Class Block0600_BottomTrack
    Inherits BlockBase

#Region "内部変数・定数"

    ''' <summary>
    ''' Stride between beams in the two-byte per-beam fields (range low words, velocities, BL
    ''' velocities): beam n starts at base + 2 * n.
    ''' </summary>
    Private ReadOnly BEAM_BYTES As Integer = 2			'1ビーム分のデータ長
    ''' <summary>
    ''' Stride for the one-byte per-beam fields, which include the range high bytes at +77; beam n
    ''' sits at base + n.
    ''' </summary>
    Private ReadOnly BEAM_BYTES_ADD As Integer = 1        'deltaErrorVelocityなど追加ビットの長さ

    ''' <summary>
    ''' Marker for a missing velocity, -32768: BTVelocity maps raw invalid words to it,
    ''' calc_BTVelocity tests for it and WriteErr writes it.
    ''' </summary>
    Public ReadOnly BAD As Short = &H8000S
    Public ReadOnly BTBAD As Short = 0

#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="ms">エンドカード位置まで読み込まれた有効バイナリデータ（LittleEndianバイト列）</param>
    ''' <param name="ens_offset">アンサンブルの先頭インデックス</param>
    ''' <param name="block_offset">デコードするブロックの先頭インデックス</param>
    ''' <remarks>
    ''' データブロックのバイト列を保持し、そのデータ列を解析（デコード）結果を提供する
    ''' </remarks>
	Public Sub New(ByVal ms As System.IO.MemoryStream, _
				   ByVal ens_offset As Long, _
				   ByVal block_offset As Long)
		' The class keeps no decoded copy: every accessor below re-reads bytes at Me.BlockOffset
		' plus a fixed position on each call, so a later WriteErr shows up in the next read.
		MyBase.New(ms, ens_offset, block_offset)
	End Sub

#Region "プロパティ"

    ''' <summary>
    ''' Bottom Track Ping属性
    ''' </summary>
    ''' <value>UInt16</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BP() As UInt16
        Get
            ' Block bytes +0 and +1 are not read here; the header words and bytes run from +2 to
            ' +11.
            Return (UInt16(Me.BlockOffset + 2))
        End Get
    End Property

    ''' <summary>
    ''' delay before reacquire
    ''' </summary>
    ''' <value>UInt16</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BD() As UInt16
        Get
            Return (UInt16(Me.BlockOffset + 4))
        End Get
    End Property

    ''' <summary>
    ''' correlation magnitude
    ''' </summary>
    ''' <value>UInt8</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BC() As Byte
        Get
            ' Four one-byte header fields follow at +6, +7, +8 and +9.
            Return (UInt8(Me.BlockOffset + 6))
        End Get
    End Property

    ''' <summary>
    ''' amplitude
    ''' </summary>
    ''' <value>UInt8</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BA() As Byte
        Get
            Return (UInt8(Me.BlockOffset + 7))
        End Get
    End Property

    ''' <summary>
    ''' percent_good
    ''' </summary>
    ''' <value>UInt8</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BG() As Byte
        Get
            Return (UInt8(Me.BlockOffset + 8))
        End Get
    End Property

    ''' <summary>
    ''' reserved
    ''' </summary>
    ''' <value>UInt8</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BM() As Byte
        Get
            Return (UInt8(Me.BlockOffset + 9))
        End Get
    End Property

    ''' <summary>
    ''' error velocity maximum value
    ''' </summary>
    ''' <value>UInt16</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BE() As UInt16
        Get
            ' Bytes +12 to +15 are not read by any member; the per-beam data starts at +16.
            Return (UInt16(Me.BlockOffset + 10))
        End Get
    End Property

#End Region
#Region "BLOCK要素"

    ''' <summary>
    ''' beam-range data(for valid velocity data)
    ''' </summary>
    ''' <value>Int32, 単位：cm</value>
    ''' <remarks></remarks>
    Public Function BTRange() As Integer()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4, 
        '(4)…average, (5)…range status
        Dim bt(5) As Integer
        Dim i_offset As Integer
        Dim i_over As Integer
        Dim i_sum, i_ave As Integer

        ' The count starts at four beams and drops by one for each beam whose range is zero, so
        ' zero beams are left out of the average.
        i_sum = 4
        i_ave = 0

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            i_over = Me.BEAM_BYTES_ADD * idx_Beam
            ' Low 16 bits of beam n's range come from +16 + 2 * n.
            Dim l As UInt16 = UInt16(Me.BlockOffset + 16 + i_offset)
            ' High byte comes from +77 + n and is shifted up 16 bits: o = 1, l = 500 gives 65536 +
            ' 500 = 66036; the largest value, 255 * 65536 + 65535, still fits in Integer.
            Dim o As UInt16 = UInt8(Me.BlockOffset + 77 + i_over)
            '書き込み
            bt(idx_Beam) = o * &H10000 + l
            If bt(idx_Beam) = 0 Then
                i_sum -= 1
            End If
            ' A zero beam adds nothing, so i_ave ends as the sum of the nonzero beams only.
            i_ave = i_ave + bt(idx_Beam)
        Next
        'average
        If i_sum <= 0 Then
            ' All four beams zero gives average 0 and status 0 and avoids dividing by zero.
            bt(4) = 0
        Else
            ' CInt rounds half to even: beams 1000, 1001, 0, 0 give 2001 / 2 = 1000.5, stored as
            ' 1000, with status 2.
            bt(4) = CInt(i_ave / i_sum)
        End If
        'range status
        bt(5) = i_sum
        ' Element 5 holds the number of nonzero beams, 0 to 4.
        Return bt
    End Function

    ''' <summary>
    ''' デッドゾーン距離が含まれている補正
    ''' </summary>
    ''' <param name="ED"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BTRange_EDplus(ByVal ED As Integer) As Integer()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4, 
        '(4)…average, (5)…range status
        Dim bt(5) As Integer
        Dim i_offset As Integer
        Dim i_over As Integer
        Dim i_sum, i_ave As Integer

        ' Counting is the same as in BTRange, but ED is added only to nonzero beams, so a missing
        ' beam stays zero and still drops out of the average.
        i_sum = 4
        i_ave = 0

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            i_over = Me.BEAM_BYTES_ADD * idx_Beam
            Dim l As UInt16 = UInt16(Me.BlockOffset + 16 + i_offset)
            Dim o As UInt16 = UInt8(Me.BlockOffset + 77 + i_over)
            '書き込み
            bt(idx_Beam) = o * &H10000 + l
            If bt(idx_Beam) = 0 Then
                i_sum -= 1
            Else
                ' With ED = 50 and beams 1000, 0, 1002, 1001 the result is 1050, 0, 1052, 1051,
                ' average 3153 / 3 = 1051, status 3.
                bt(idx_Beam) += ED
            End If
            i_ave = i_ave + bt(idx_Beam)
        Next
        'average
        If i_sum <= 0 Then
            bt(4) = 0
        Else
            bt(4) = CInt(i_ave / i_sum)
        End If
        'range status
        bt(5) = i_sum
        Return bt
    End Function


    ''' <summary>
    ''' beam-range data(for valid velocity data)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BTDepth() As Integer()
        '0…beam1, 1…beam2, 2…beam3, 3…beam4
        Dim bt(3) As Integer
        Dim i_offset As Integer = 0


        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            ' Only the low word is read, without the high byte at +77: a beam whose BTRange is
            ' 66036 returns 500 here.
            bt(idx_Beam) = UInt16(Me.BlockOffset + 16 + i_offset)
        Next
        Return bt
    End Function

    ''' <summary>
    ''' beam-velocity data(for valid velocity data)
    ''' </summary>
    ''' <value>Int32, 単位：mm/sec</value>
    ''' <remarks></remarks>
    Public Function BTVelocity() As Integer()
        '0…beam1, 1…beam2, 2…beam3, 3…beam4
        Dim bt(3) As Integer
        Dim i_offset As Integer
        '負に　ー＞　正
        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            ' The sign is reversed; SInt16 times the Integer literal -1 yields an Integer, so raw
            ' -32768 becomes +32768 without overflow.
            bt(idx_Beam) = (SInt16(Me.BlockOffset + 24 + i_offset)) * -1

            'check bad value 
            If bt(idx_Beam) = &H8000 Then
                ' The &H8000 literal is Integer 32768, which matches only a raw -32768; it is put
                ' back to -32768 so callers can compare with BAD.
                bt(idx_Beam) = Me.BAD
            End If
        Next
        Return bt
    End Function

    ''' <summary>
    ''' Beam-Velocityをシップスピードに補正
    ''' </summary>    
    ''' <param name="scalfact">scale factor</param>
    ''' <param name="missdeg">missalignment angle</param>
    ''' <returns></returns>
    ''' <remarks>Double型の配列（要素数2）
    ''' </remarks>
    Public Function calc_BTVelocity(ByVal scalfact As Double, _
                                 ByVal missdeg As Double) As Double()
        ' Element 0 is the sine component and element 1 the cosine component of the rotated
        ' vector.
        Dim calc_Vel(1) As Double

        ' Only beams 1 and 2 (indices 0 and 1) are used; beams 3 and 4 do not affect the result.
        Dim btVel As Integer() = Me.BTVelocity()
        ' If either used beam is BAD both outputs become BAD; a BAD in beam 3 or 4 is ignored.
        If Not (btVel(0) = Me.BAD Or btVel(1) = Me.BAD) Then
            Dim xUx As Double = btVel(0) * scalfact
            Dim yUy As Double = btVel(1) * scalfact
            ' Length of the scaled pair; the rotation below keeps this length and changes only the
            ' angle.
            Dim anav_ship_norm_btm As Double = Math.Sqrt(xUx ^ 2 + yUy ^ 2)
            ' Angle from Fun_Ryuukou plus missdeg, wrapped with Mod 360 (350 + 20 = 370 gives 10);
            ' Mod keeps the dividend's sign, which Sin and Cos accept, and HFfunctions.Radian
            ' converts degrees for Math.Sin and Math.Cos.
            Dim anav_ship_degrees_btm As Double = ((HFfunctions.Fun_Ryuukou(xUx, yUy) + missdeg) Mod 360) * HFfunctions.Radian

            calc_Vel(0) = anav_ship_norm_btm * Math.Sin(anav_ship_degrees_btm)
            calc_Vel(1) = anav_ship_norm_btm * Math.Cos(anav_ship_degrees_btm)

        Else
            ' The Short marker widens to -32768.0 in the Double result.
            calc_Vel(0) = Me.BAD
            calc_Vel(1) = Me.BAD
        End If

        Return calc_Vel
    End Function

    ''' <summary>
    ''' correlation magnitude
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public Function BTCM() As Byte()
        '0…beam1, 1…beam2, 2…beam3, 3…beam4
        Dim d As Byte()
        ' Four single bytes, one per beam, read from +32 to +35.
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            d(idx_Beam) = UInt8(Me.BlockOffset + 32 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Evaluation amplitude
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public Function BTEA() As Byte()
        '0…beam1, 1…beam2, 2…beam3, 3…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +36 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 36 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' percent good 
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;100</value>
    ''' <remarks></remarks>
    Public Function BTPG() As Byte()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +40 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 40 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' BL Minimum Layer
    ''' </summary>
    ''' <value>UInt16, 単位：cm</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BLMin() As UInt16
        Get
            ' The three layer words sit at +44, +46 and +48, ahead of the BL velocities at +50.
            Return UInt16(Me.BlockOffset + 44)
        End Get
    End Property

    ''' <summary>
    ''' BL Near Layer
    ''' </summary>
    ''' <value>UInt16, 単位：cm</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BLNear() As UInt16
        Get
            Return UInt16(Me.BlockOffset + 46)
        End Get
    End Property

    ''' <summary>
    ''' BL Far Layer
    ''' </summary>
    ''' <value>UInt16, 単位：cm</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BLFar() As UInt16
        Get
            Return UInt16(Me.BlockOffset + 48)
        End Get
    End Property

    ''' <summary>
    ''' BL Velocity
    ''' </summary>
    ''' <value>Int16</value>
    ''' <remarks></remarks>
    Public Function BLVel() As Short()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Short()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            ' Signed and returned as stored: unlike BTVelocity there is no sign reversal and no
            ' BAD mapping.
            d(idx_Beam) = SInt16(Me.BlockOffset + 50 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' correlation magnitude
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public Function RLCM() As Byte()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +58 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 58 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Error Integrator 
    ''' </summary>
    ''' <value>Int32</value>
    ''' <remarks>ある特定のEnsembleに何かが入っている</remarks>
    Public Function RLEI() As Byte()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +62 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 62 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' percent good
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public Function RLPG() As Byte()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +66 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 66 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' BX max Track Depth 
    ''' </summary>
    ''' <value>UInt16, 単位：cm</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BX() As UInt16
        Get
            ' Two-byte word at +70, between RLPG (+66 to +69) and RSSI (+72 to +75).
            Return (UInt16(Me.BlockOffset + 70))
        End Get
    End Property

    ''' <summary>
    ''' RSSI Amplitude
    ''' </summary>
    ''' <value>Int32, 0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public Function RSSI() As Byte()
        ' (0)…beam1, (1)…beam2, (2)…beam3, (3)…beam4
        Dim d As Byte()
        ReDim d(3)
        Dim i_offset As Integer

        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES_ADD * idx_Beam
            ' Beam n at +72 + n.
            d(idx_Beam) = UInt8(Me.BlockOffset + 72 + i_offset)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Gain
    ''' </summary>
    ''' <value>指定された0x00--&gt;0x255</value>
    ''' <remarks></remarks>
    Public ReadOnly Property WJGain() As Byte
        Get
            ' Single byte at +76, just before the range high bytes at +77 to +80 that BTRange
            ' reads.
            Return UInt8(Me.BlockOffset + 76)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' データをERR:8000で書き換える
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteErr()
        ' Only the four velocity words change; ranges, correlation, amplitude and the other fields
        ' keep their bytes.
        Dim i_offset As Integer
        For idx_Beam As Integer = 0 To 3
            i_offset = Me.BEAM_BYTES * idx_Beam
            ' Each of the four beam velocity words (read by BTVelocity at +24) gets -32768,
            ' which BTVelocity reports as BAD.
            SInt16(Me.BlockOffset + 24 + i_offset) = Me.BAD
        Next
    End Sub

    ''' <summary>
    ''' Each output line is the KeyStr label for the field followed by its value and a CRLF;
    ''' per-beam arrays print as comma-separated values.
    ''' </summary>
    Public Overrides Function TextDump(ByVal width As Integer, ByVal delim As String) As String
        Dim s As New System.Text.StringBuilder

        s.AppendFormat("{0}{1}{2}", KeyStr("BP", width, delim), Me.BP, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BD", width, delim), Me.BD, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BC", width, delim), Me.BC, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BA", width, delim), Me.BA, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BG", width, delim), Me.BG, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BM", width, delim), Me.BM, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BE", width, delim), Me.BE, vbCrLf)

        ' Each element access calls BTRange again and decodes the whole array anew; the six calls
        ' read the same bytes, so the printed values agree.
        s.AppendFormat("{0}{1}, {2}, {3}, {4}, {5}, {6}{7}", KeyStr("BTRange", width, delim), _
            Me.BTRange()(0), Me.BTRange()(1), Me.BTRange()(2), Me.BTRange()(3), Me.BTRange()(4), Me.BTRange()(5), vbCrLf)
        ' The line after this prints calc_BTVelocity with scale factor 1 and misalignment 0, so it
        ' shows beams 1 and 2 unscaled, as sine and cosine components.
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("BTvelocity", width, delim), _
            Me.BTVelocity()(0), Me.BTVelocity()(1), Me.BTVelocity()(2), Me.BTVelocity()(3), vbCrLf)

        '参照補正前、後
        s.AppendFormat("{0}{1}, {2}{3}", KeyStr("revise_ShipSpeed", width, delim), _
            Me.calc_BTVelocity(1, 0)(0), Me.calc_BTVelocity(1, 0)(1), vbCrLf)

        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("BTCM", width, delim), _
            Me.BTCM()(0), Me.BTCM()(1), Me.BTCM()(2), Me.BTCM()(3), vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("BTEA", width, delim), _
            Me.BTEA()(0), Me.BTEA()(1), Me.BTEA()(2), Me.BTEA()(3), vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("BTPG", width, delim), _
            Me.BTPG()(0), Me.BTPG()(1), Me.BTPG()(2), Me.BTPG()(3), vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BL(Min)", width, delim), Me.BLMin, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BL(Near)", width, delim), Me.BLNear, vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BL(Far)", width, delim), Me.BLFar, vbCrLf)
        ' BL velocities print as stored, without the sign reversal that the BTvelocity line shows.
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("BLvel", width, delim), _
            Me.BLVel()(0), Me.BLVel()(1), Me.BLVel()(2), Me.BLVel()(3), vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("RLCM", width, delim), _
            Me.RLCM()(0), Me.RLCM()(1), Me.RLCM()(2), Me.RLCM()(3), vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("RLEI", width, delim), _
            Me.RLEI()(0), Me.RLEI()(1), Me.RLEI()(2), Me.RLEI()(3), vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("RLPG", width, delim), _
            Me.RLPG()(0), Me.RLPG()(1), Me.RLPG()(2), Me.RLPG()(3), vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("BX", width, delim), Me.BX, vbCrLf)
        s.AppendFormat("{0}{1}, {2}, {3}, {4}{5}", KeyStr("RSSI Amp", width, delim), _
            Me.RSSI()(0), Me.RSSI()(1), Me.RSSI()(2), Me.RSSI()(3), vbCrLf)
        s.AppendFormat("{0}{1}{2}", KeyStr("Gain", width, delim), Me.WJGain, vbCrLf)


        Return s.ToString
    End Function

End Class
