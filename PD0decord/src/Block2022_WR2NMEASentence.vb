' Sorts NMEA data items found in an ensemble into one list per sentence type and prints them. Each
' item has a 2-byte type code at offset 2 and a 2-byte length at offset 4. AddOffset reads the
' type at a given item offset, builds the matching decoder over the same stream and ensemble
' offset, and appends it to that type's list. The constructor classifies the item at the block
' offset, and callers may pass more item offsets to AddOffset to collect further items in the same
' instance. The Has and Count properties report list sizes, and TextDump prints each count
' followed by every item's own dump.
Option Strict On
Option Explicit On

Public Class Block2022_WR2NMEASentence
    Inherits BlockBase

    ''' <summary>
    ''' Byte offsets within one item, added to that item's start offset.
    ''' </summary>
    Private Enum AddressIndex
        Header = 0
        ItemType = 2
        ItemLength = 4
        ItemData = 14
    End Enum

    ''' <summary>
    ''' Type codes read from an item; each one selects a decoder class and a list in AddOffset.
    ''' </summary>
    Private Enum NmeaType
        InternalGGA = 4
        InternalVTG = 5
        ExternalGGA = 104
        ExternalVTG = 105
        DBT = 106
        HDT = 107
        RiverRayGGA = 204
        RiverRayVTG = 205
    End Enum

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)

        ' The list fields are created by their initializers, which run after MyBase.New and before
        ' this call, so AddOffset can append to them here.
        AddOffset(block_offset)
    End Sub

    ''' <summary>
    ''' Public, so items at other offsets can be added after construction; each call appends at most
    ''' one decoder.
    ''' </summary>
    Public Sub AddOffset(blockOffSet As Long)
        Dim itemType As Integer = GetNmeaType(blockOffSet)

        ' A type code that matches none of the cases adds nothing and raises no error, so that
        ' item is skipped.
        Select Case itemType
            Case NmeaType.InternalGGA
                ' Each decoder gets the shared stream, this block's ensemble offset and the item's
                ' own offset, not BlockOffset.
                _InternalGGAClassList.Add(New NMEA004_InternalGGA(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.InternalVTG
                InternalVTGClassList.Add(New NMEA005_InternalVTG(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.ExternalGGA
                ExternalGGAClassList.Add(New NMEA104_ExternalGGA(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.ExternalVTG
                ExternalVTGClassList.Add(New NMEA105_ExternalVTG(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.DBT
                DbtClassList.Add(New NMEA106_DBT(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.HDT
                HdtClassList.Add(New NMEA107_HDT(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.RiverRayGGA
                RiverrayGGAClassList.Add(New NMEA204_RiverRayGGA(MemoryStream, EnsembleOffset, blockOffSet))
            Case NmeaType.RiverRayVTG
                RiverrayVTGClassList.Add(New NMEA205_RiverRayVTG(MemoryStream, EnsembleOffset, blockOffSet))
        End Select
    End Sub

    ''' <summary>
    ''' Reads at the given item's offset, unlike DataType, which always reads the item at
    ''' BlockOffset.
    ''' </summary>
    Private Function GetNmeaType(dataOffset As Long) As Integer
        Return Me.SInt16(dataOffset + AddressIndex.ItemType)
    End Function

    ''' <summary>
    ''' Reads the 2-byte length field of the item at the given offset; it is the per-item
    ''' counterpart of DataLength.
    ''' </summary>
    Private Function GetDataLength(dataOffset As Long) As Integer
        Return Me.SInt16(dataOffset + AddressIndex.ItemLength)
    End Function

    ''' <summary>
    ''' Type code of the first item only, the one at the block offset passed to the constructor.
    ''' </summary>
    Public ReadOnly Property DataType As Integer
        Get
            Return Me.SInt16(BlockOffset + AddressIndex.ItemType)
        End Get
    End Property

    ''' <summary>
    ''' Length field of the first item, widened from a 2-byte read to Long.
    ''' </summary>
    Public ReadOnly Property DataLength As Long
        Get
            Return Me.SInt16(BlockOffset + AddressIndex.ItemLength)
        End Get
    End Property

    ''' <summary>
    ''' Starts as an empty list, so the Has and Count properties work before any item of this type
    ''' is added.
    ''' </summary>
    Private _InternalGGAClassList As New List(Of NMEA004_InternalGGA)
    ''' <summary>
    ''' The setter replaces the whole list, so later AddOffset calls and the Has, Count and TextDump
    ''' members use the new list.
    ''' </summary>
    Public Property InternalGGAClassList() As List(Of NMEA004_InternalGGA)
        Get
            Return _InternalGGAClassList
        End Get
        Set(ByVal value As List(Of NMEA004_InternalGGA))
            _InternalGGAClassList = value
        End Set
    End Property

    Private _InternalVTGClassList As New List(Of NMEA005_InternalVTG)
    Public Property InternalVTGClassList() As List(Of NMEA005_InternalVTG)
        Get
            Return _InternalVTGClassList
        End Get
        Set(ByVal value As List(Of NMEA005_InternalVTG))
            _InternalVTGClassList = value
        End Set
    End Property

    Private _ExternalGGAClassList As New List(Of NMEA104_ExternalGGA)
    Public Property ExternalGGAClassList() As List(Of NMEA104_ExternalGGA)
        Get
            Return _ExternalGGAClassList
        End Get
        Set(ByVal value As List(Of NMEA104_ExternalGGA))
            _ExternalGGAClassList = value
        End Set
    End Property

    Private _ExternalVTGClassList As New List(Of NMEA105_ExternalVTG)
    Public Property ExternalVTGClassList() As List(Of NMEA105_ExternalVTG)
        Get
            Return _ExternalVTGClassList
        End Get
        Set(ByVal value As List(Of NMEA105_ExternalVTG))
            _ExternalVTGClassList = value
        End Set
    End Property

    Private _DbtClassList As New List(Of NMEA106_DBT)
    Public Property DbtClassList() As List(Of NMEA106_DBT)
        Get
            Return _DbtClassList
        End Get
        Set(ByVal value As List(Of NMEA106_DBT))
            _DbtClassList = value
        End Set
    End Property

    Private _HdtClassList As New List(Of NMEA107_HDT)
    Public Property HdtClassList() As List(Of NMEA107_HDT)
        Get
            Return _HdtClassList
        End Get
        Set(ByVal value As List(Of NMEA107_HDT))
            _HdtClassList = value
        End Set
    End Property

    Private _RiverrayGGAClassList As New List(Of NMEA204_RiverRayGGA)
    Public Property RiverrayGGAClassList() As List(Of NMEA204_RiverRayGGA)
        Get
            Return _RiverrayGGAClassList
        End Get
        Set(ByVal value As List(Of NMEA204_RiverRayGGA))
            _RiverrayGGAClassList = value
        End Set
    End Property

    Private _RiverrayVTGClassList As New List(Of NMEA205_RiverRayVTG)
    Public Property RiverrayVTGClassList() As List(Of NMEA205_RiverRayVTG)
        Get
            Return _RiverrayVTGClassList
        End Get
        Set(ByVal value As List(Of NMEA205_RiverRayVTG))
            _RiverrayVTGClassList = value
        End Set
    End Property

    ''' <summary>
    ''' Each Has property is true when its list holds one or more decoders; TextDump uses them to
    ''' skip item output for empty types.
    ''' </summary>
    Public ReadOnly Property HasInternalGGAData As Boolean
        Get
            Return 0 < InternalGGAClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasInternalVTGData As Boolean
        Get
            Return 0 < InternalVTGClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasExternalGGAData As Boolean
        Get
            Return 0 < ExternalGGAClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasExternalVTGData As Boolean
        Get
            Return 0 < ExternalVTGClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasDBTData As Boolean
        Get
            Return 0 < DbtClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasHDTData As Boolean
        Get
            Return 0 < HdtClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasRiverRayGGAData As Boolean
        Get
            Return 0 < RiverrayGGAClassList.Count
        End Get
    End Property
    Public ReadOnly Property HasRiverRayVTGData As Boolean
        Get
            Return 0 < RiverrayVTGClassList.Count
        End Get
    End Property

    ''' <summary>
    ''' Each Count property returns its list's size, which stays zero until AddOffset adds that
    ''' type.
    ''' </summary>
    Public ReadOnly Property CountInternalGGAData As Integer
        Get
            ' Reads the field directly; the other Count properties go through their public
            ' property, which returns the same list.
            Return _InternalGGAClassList.Count
        End Get
    End Property

    Public ReadOnly Property CountInternalVTGData As Integer
        Get
            Return InternalVTGClassList.Count
        End Get
    End Property

    Public ReadOnly Property CountExternalGGAData As Integer
        Get
            Return ExternalGGAClassList.Count
        End Get
    End Property
    Public ReadOnly Property CountExternalVTGData As Integer
        Get
            Return ExternalVTGClassList.Count
        End Get
    End Property
    Public ReadOnly Property CountDBTData As Integer
        Get
            Return DbtClassList.Count
        End Get
    End Property
    Public ReadOnly Property CountHDTData As Integer
        Get
            Return HdtClassList.Count
        End Get
    End Property
    Public ReadOnly Property CountRiverRayGGAData As Integer
        Get
            Return RiverrayGGAClassList.Count
        End Get
    End Property
    Public ReadOnly Property CountRiverRayVTGData As Integer
        Get
            Return RiverrayVTGClassList.Count
        End Get
    End Property

    ''' <summary>
    ''' Builds the dump by asking each stored decoder for its own TextDump with the same width and
    ''' delim, so item formatting lives in those classes.
    ''' </summary>
    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New Text.StringBuilder

        ' The dump starts with a header line and the ensemble offset, then gives one section per
        ' type in the order of the enum.
        l_sb.AppendLine("～～WR2NMEA")

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("EnsembleOffset", width, delim), Me.EnsembleOffset, vbCrLf)

        ' The count line is written even when the count is zero; items follow only if the list is
        ' non-empty.
        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--InternalGGA Count:", width, delim), Me.CountInternalGGAData, vbCrLf)
        If Me.HasInternalGGAData Then
            For i = 0 To _InternalGGAClassList.Count - 1
                ' Each item is preceded by its 0-based index within its list.
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", _InternalGGAClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--InternalVTG Count:", width, delim), Me.CountInternalVTGData, vbCrLf)
        If Me.HasInternalVTGData Then
            For i = 0 To InternalVTGClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", InternalVTGClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--ExternalGGA Count:", width, delim), Me.CountExternalGGAData, vbCrLf)
        If Me.HasExternalGGAData Then
            For i = 0 To ExternalGGAClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", ExternalGGAClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--ExternalVTG Count:", width, delim), Me.CountExternalVTGData, vbCrLf)
        If Me.HasExternalVTGData Then
            For i = 0 To ExternalVTGClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", ExternalVTGClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--DBT Count:", width, delim), Me.CountDBTData, vbCrLf)
        If Me.HasDBTData Then
            For i = 0 To DbtClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", DbtClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--HDT Count:", width, delim), Me.CountHDTData, vbCrLf)
        If Me.HasHDTData Then
            For i = 0 To HdtClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", HdtClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--RiverRayGGA Count:", width, delim), Me.CountRiverRayGGAData, vbCrLf)
        If Me.HasRiverRayGGAData Then
            For i = 0 To RiverrayGGAClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", RiverrayGGAClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If

        l_sb.AppendFormat("{0}{1}{2}", KeyStr("--RiverRayVTG Count:", width, delim), Me.CountRiverRayVTGData, vbCrLf)
        If Me.HasRiverRayVTGData Then
            ' Only the RiverRayVTG section writes an extra label line before its items.
            l_sb.AppendLine("--RiverRayVTG")
            For i = 0 To RiverrayVTGClassList.Count - 1
                l_sb.AppendFormat("{0}{1}", i, Environment.NewLine)
                l_sb.AppendFormat("{0}{1}", RiverrayVTGClassList(i).TextDump(width, delim), Environment.NewLine)
            Next
        End If


        ' AppendLine with an empty string adds only a line break, which leaves a blank line at the
        ' end of the dump.
        l_sb.AppendLine("")

        Return l_sb.ToString
    End Function

End Class
