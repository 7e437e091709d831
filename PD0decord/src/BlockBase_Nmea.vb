' Base for blocks that hold NMEA text, read through BlockBase's raw accessors on a shared
' MemoryStream. The block starts with a header whose signed 16-bit value at offset 4 gives the
' text length, and the text begins at offset 14. ALLText returns that whole sentence, and
' GetRawItems splits any span on commas.
Imports System.IO
Public Class BlockBase_Nmea
    Inherits BlockBase

    ''' <summary>
    ''' In NMEA text an asterisk ends the data fields and comes before the checksum.
    ''' </summary>
    Protected Const LASTCODE_GPSGGA = "*"

    ''' <summary>
    ''' Byte offsets from BlockOffset into the block header, not positions within the sentence text.
    ''' </summary>
    Protected Enum AddressIndex
        Header = 0
        ItemType = 2
        ItemLength = 4
        ItemData = 14

    End Enum

    Protected Enum AddressIndexDBT
        Header = 0
        WaterDepth_ft = 7
        FeetIndicator = 11
        WaterDepth_m = 12
        MeterIndicator = 16
        WaterDepth_F = 17
        FathomIndicator = 21

    End Enum


    ''' <summary>
    ''' Character positions in the sentence text, assuming fixed-width fields; "$GPGGA," is 7
    ''' characters, so UTC starts at 7.
    ''' </summary>
    Protected Enum AddressIndexGGA
        Header = 0
        UTC = 7
        Latitude = 17
        NS = 25
        Longitude = 26
        EW = 34
        Quality = 35
        NmbSat = 36
        HDOP = 37
        Altitude = 41
        AltUnit = 45
        Geoid = 46
        GeoidUnit = 50
        AgeDGPS = 51
        RefStationId = 55

    End Enum

    Protected Enum AddressIndexHDT
        Header = 0 ' $GPHDT
        Heading = 7
        TrueIndicator = 15

    End Enum
    Protected Enum AddressIndexVTG
        Header = 0 ' $VTVTG
        COGTrue = 7
        TrueIndicator = 11
        COGMagn = 12
        MagnIndicator = 16
        SpdOverGroundKts = 17
        KtsIndicator = 21
        SpdOverGroundKmh = 22
        KmhIndicator = 26
        ModeIndicator = 27

    End Enum

    ''' <summary>
    ''' Indexes into the array from GetRawItems, with the sentence header at index 0.
    ''' </summary>
    Protected Enum ItemTypeGGA
        Header = 0
        UTC = 1
        Latitude = 2
        NS = 3
        Longitude = 4
        EW = 5
        Quality = 6
        NmbSat = 7
        HDOP = 8
        Altitude = 9
        AltUnit = 10
        Geoid = 11
        GeoIdUnit = 12
        AgeDGPS = 13
        RefStationId = 14

    End Enum

    Protected Enum ItemTypeVTG
        Header = 0 ' $VTVTG
        COGTrue = 1
        TrueIndicator = 2
        COGMagn = 3
        MagnIndicator = 4
        SpdOverGroundKts = 5
        KtsIndicator = 6
        SpdOverGroundKmh = 7
        KmhIndicator = 8
        ModeIndicator = 9

    End Enum


    Protected Function GetRawItems(
            ByVal startOffset As Long,
            ByVal length As Long) As String()

        ' Empty fields such as ",," still yield empty strings, so field indexes stay aligned with
        ' ItemTypeGGA and ItemTypeVTG.
        Return MyBase.RawString(startOffset, length).Split(Char.Parse(","))
    End Function

    Protected ReadOnly Property DataLength As Long
        Get
            Return MyBase.SInt16(BlockOffset + AddressIndex.ItemLength)
        End Get
    End Property

    Protected ReadOnly Property ALLText As String
        Get
            ' Offset 14 equals AddressIndex.ItemData, where the text follows the header.
            Return MyBase.RawString(BlockOffset + 14, DataLength)
        End Get
    End Property

    Public Sub New(
            ByVal ms As MemoryStream,
            ByVal ens_offset As Long,
            ByVal block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)
    End Sub


    Public Overrides Function TextDump(
            ByVal width As Integer,
            ByVal delim As String) As String

        Return String.Empty
    End Function

End Class
