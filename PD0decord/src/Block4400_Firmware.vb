' Reads fixed-position text fields from a firmware block and prints them. Each property passes
' RawString the block offset plus its field's start and a byte length, so it reads the stream on
' every access. TextDump prints the ID and all five fields in layout order.
Option Strict On
Option Explicit On

Public Class Block4400_Firmware
    Inherits BlockBase

    ''' <summary>
    ''' Start offsets from the beginning of the block. With the lengths used below, VersionAlpha
    ''' takes byte 2, VersionBranch bytes 3 to 16, TestData 17 to 18, TestSwitch 19 to 20 and
    ''' Reserved byte 21, so each field ends where the next begins.
    ''' </summary>
    Private Enum AddressIndex
        ID = 0
        VersionAlpha = 2
        VersionBranch = 3
        TestData = 17
        TestSwitch = 19
        Reserved = 21
    End Enum

    Public Sub New(ms As IO.MemoryStream, ens_offset As Long, block_offset As Long)
        MyBase.New(ms, ens_offset, block_offset)

    End Sub

    Public ReadOnly Property VersionAlpha As String
        Get
            Return Me.RawString(BlockOffset + AddressIndex.VersionAlpha, 1)
        End Get
    End Property
    Public ReadOnly Property VersionBranch As String
        Get
            ' 14 bytes, ending just before TestData at 17.
            Return Me.RawString(BlockOffset + AddressIndex.VersionBranch, 14)
        End Get
    End Property
    Public ReadOnly Property TestData As String
        Get
            Return Me.RawString(BlockOffset + AddressIndex.TestData, 2)
        End Get
    End Property
    Public ReadOnly Property TestSwitch As String
        Get
            Return Me.RawString(BlockOffset + AddressIndex.TestSwitch, 2)
        End Get
    End Property
    Public ReadOnly Property Reserved As String
        Get
            Return Me.RawString(BlockOffset + AddressIndex.Reserved, 1)
        End Get
    End Property


    Public Overrides Function TextDump(width As Integer, delim As String) As String
        Dim l_sb As New System.Text.StringBuilder

        l_sb.AppendFormat("～{0}{1}", Me.GetType.Name, Environment.NewLine)

        ' ID has no property, so it is read here directly as one byte at the block start.
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("ID", width, delim), Me.RawString(BlockOffset + AddressIndex.ID, 1),
                          vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("VersionAlpha", width, delim), Me.VersionAlpha,
                          vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("VersionBranch", width, delim), Me.VersionBranch,
                          vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("TestData", width, delim), Me.TestData,
                          vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("TestSwitch", width, delim), Me.TestSwitch,
                          vbCrLf)
        l_sb.AppendFormat("{0}{1}{2}",
                          KeyStr("Reserved", width, delim), Me.Reserved,
                          vbCrLf)

        Return l_sb.ToString

    End Function

End Class
