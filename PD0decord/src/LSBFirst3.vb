''' <summary>
''' Reads and writes fixed-size little-endian values, single bits and byte-derived strings at
''' positions counted from a base offset in a MemoryStream. Attach binds a BinaryReader and a
''' BinaryWriter to the same stream and stores that offset, and it must run before any accessor.
''' Each accessor seeks from the start of the stream to offset plus Pos before reading or writing,
''' so no call relies on the position an earlier call left behind. Derived classes such as Ensemble
''' call Attach and then read their fields through these protected properties.
''' </summary>
Public MustInherit Class LSBFirst3

#Region "プロパティ"

    ''' <summary>
    ''' Ensemble hands this same stream to its blocks, and every accessor moves its Position.
    ''' </summary>
    Private _ms As IO.MemoryStream

    Private _br As IO.BinaryReader

    Private _bw As IO.BinaryWriter

    ''' <summary>
    ''' 開始バイト位置
    ''' </summary>
    Private _ms_offset As Long

#End Region

    ''' <summary>
    ''' Any accessor used before this call fails because the fields are still Nothing. Calling it
    ''' again rebinds to a new stream and offset, and Ensemble does this for each ensemble.
    ''' </summary>
    Protected Sub Attach(ms As IO.MemoryStream, ms_offset As Long)

        _ms = ms
        _br = New IO.BinaryReader(ms)
        _bw = New IO.BinaryWriter(ms)
        _ms_offset = ms_offset

    End Sub

    ''' <summary>
    ''' BinaryReaderのバインド元を取得する
    ''' </summary>
    ''' <value></value>
    Protected ReadOnly Property MemoryStream As IO.MemoryStream
        Get
            Return _ms
        End Get
    End Property

    ''' <summary>
    ''' 開始バイト位置を取得する
    ''' </summary>
    ''' <value></value>
    Protected ReadOnly Property MemoryStream_Offset As Long
        Get
            Return _ms_offset
        End Get
    End Property

    ''' <summary>
    ''' Because it is marked Default, Me(pos) inside a derived class reads this signed byte.
    ''' </summary>
    Default Protected Property SInt8(Pos As Long) As SByte

        Get

            ' The seek counts from the stream's start, so the result does not depend on the
            ' current position. A read past the end throws.
            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadSByte()

        End Get
        Set(value As SByte)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property SInt16(Pos As Long) As Short

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            ' Bytes are read little-endian: 0x34 at Pos and 0x12 at Pos+1 give 0x1234.
            Return Me._br.ReadInt16()

        End Get
        Set(value As Short)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property SInt32(Pos As Long) As Integer

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadInt32()

        End Get
        Set(value As Integer)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property SInt64(Pos As Long) As Long

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadInt64()

        End Get
        Set(value As Long)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property UInt8(Pos As Long) As Byte

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadByte()

        End Get
        Set(value As Byte)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property UInt16(Pos As Long) As UShort

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            ' Ensemble compares UInt16(0) with 0x7F7F. Both bytes are 0x7F, so byte order makes no
            ' difference to that check.
            Return Me._br.ReadUInt16()

        End Get
        Set(value As UShort)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property UInt32(Pos As Long) As UInteger

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadUInt32()

        End Get
        Set(value As UInteger)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property UInt64(Pos As Long) As ULong

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadUInt64()

        End Get
        Set(value As ULong)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property Numeric32(Pos As Long) As Single

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadSingle

        End Get
        Set(value As Single)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property Numeric64(Pos As Long) As Double

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Me._br.ReadDouble

        End Get
        Set(value As Double)

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Me._bw.Write(value)

        End Set

    End Property

    Protected Property Bit(BytePos As Long, BitPos As Integer) As Boolean

        Get

            Me._ms.Seek(Me._ms_offset + BytePos, IO.SeekOrigin.Begin)

            ' BitPos 0 is the least significant bit. For a byte of 0x05, BitPos 2 masks with 0x04
            ' and returns True.
            Return (Me._br.ReadByte() And 1 << BitPos) <> 0

        End Get
        Set(value As Boolean)

            Me._ms.Seek(Me._ms_offset + BytePos, IO.SeekOrigin.Begin)
            ' This is a read-modify-write, so the other seven bits keep their values.
            Dim bit_section As Byte = Me._br.ReadByte()

            ' ReadByte moved the position forward by one, so this second seek is needed to
            ' overwrite the same byte.
            Me._ms.Seek(Me._ms_offset + BytePos, IO.SeekOrigin.Begin)

            If value Then
                ' The Or widens to Integer, and And &HFF keeps the result between 0 and 255 so
                ' CByte cannot overflow.
                Me._bw.Write(CByte((bit_section Or 1 << BitPos) And &HFF))
            Else
                Me._bw.Write(CByte(bit_section And Not (1 << BitPos)))
            End If

        End Set

    End Property

    Protected ReadOnly Property BinString(Pos As Long) As String

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            ' Returns eight binary digits, most significant first: 5 gives 00000101.
            Return Convert.ToString(Me._br.ReadByte(), 2).PadLeft(8, Convert.ToChar("0"))

        End Get

    End Property

    Protected ReadOnly Property HexString(Pos As Long) As String

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            Return Convert.ToString(Me._br.ReadByte(), 16).PadLeft(2, Convert.ToChar("0")).ToUpper()

        End Get

    End Property

    Protected ReadOnly Property HexNumber(Pos As Long) As Integer

        Get

            Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)
            ' Formatting as X2 and parsing back as hex gives the byte's own value: 0x3C becomes
            ' "3C" and then 60.
            Return Integer.Parse(Me._br.ReadByte.ToString("X2"), Globalization.NumberStyles.HexNumber)

        End Get

    End Property

    Protected ReadOnly Property RawString(Pos As Long, Length As Long) As String

        Get

            Try

                Dim buf As New System.Text.StringBuilder
                Me._ms.Seek(Me._ms_offset + Pos, IO.SeekOrigin.Begin)

                ' A Length of 0 or less skips the loop and returns an empty string.
                For i As Long = 0 To Length - 1

                    ' Reading stops at the stream's end and returns what was read so far: with
                    ' Length 20 and only 10 bytes left, 10 characters come back.
                    If Me._ms.Length <= Me._ms_offset + Pos + i Then
                        Return buf.ToString
                    End If

                    ' Chr maps each byte to one character. Values above 127 depend on the current
                    ' code page.
                    buf.Append(Chr(Me._br.ReadByte()))

                Next

                Return buf.ToString

            Catch ex As Exception

                ' Any exception, such as a seek to a negative position, returns an empty string
                ' rather than the partial text.
                Return String.Empty

            End Try

        End Get

    End Property

End Class
