' Holds one decoded ensemble. Attach clears every block reference and builds a fresh BinaryStatus.
' It then lets the base class take the stream and offset, runs SetStatus to check the header
' signature and length, and runs SetBlocks to walk the header's block offsets and create one
' object per recognised block ID. SetStatus must run first because SetBlocks reads Header, and a
' missing Header makes SetBlocks stop at once with no blocks set. Cell counts and widths pass
' between blocks through locals in SetBlocks, so a dependent block gets real sizes only when the
' block it depends on comes earlier in the offset list. BlockExists and TextDump read the
' resulting fields.
Imports System.IO

Public Class Ensemble
    Inherits LSBFirst3

#Region "Block"
    ''' <summary>
    ''' Each field stays Nothing until SetBlocks finds its ID, and any of them can remain Nothing
    ''' after a partial parse, so callers test with BlockExists before use.
    ''' </summary>
    Public Header As Block7F7F_Header
    Public FixedLeader As Block0000_FixedReader
    Public SVEnchoku As Block0A01_VerticalEnchokuRyusoku
    Public SVCorri As Block0B01_VerticalCorrilation
    Public SVEcho As Block0C01_VerticalEchoIntensity
    Public SVPGood As Block0D01_VerticalPersentGood
    Public SVConfig As Block0F01_SentinelVConfig
    Public VariableLeader As Block0080_VariableLeader
    Public Velocity As Block0100_Velocity
    Public VAdcpSteamWise As Block0102_VADCPSteamWise
    Public CorrelationMagnitude As Block0200_CorrelationMagnitude
    Public EchoIntensity As Block0300_EchoIntensity
    Public PercentGood As Block0400_PercentGood
    Public statusBlock As Block0500_Status
    Public BottomTrack As Block0600_BottomTrack
    Public Navigation As Block2000_Navigation
    Public CheckSum As BlockFFFF_CheckSum
    ''' <summary>
    ''' Not matched by ID; SetBlocks builds it after the block loop from the widths carried from
    ''' FixedLeader.
    ''' </summary>
    Public VelocityCorrection As BlockCALC_VelocityCorrection
    Public Dbt As Block2100_DBT
    Public GpsGga As Block2101_GPS_GGA
    Public GpsVtg As Block2102_GPS_VTG
    Public Hdt As Block2104_HDT
    Public surId As Block0010_SurfaceID
    Public surVel As Block0110_SurfaceVelocity
    Public surCorre As Block0210_SurfaceCorrelation
    Public surEcho As Block0310_SurfaceEcho
    Public surPercentGood As Block0410_SurfacePercentGood
    Public surStatus As Block0510_SurfaceStatus
    Public VerticalBeam As Block4100_VerticalBeam
    Public VAdcpVBeam As Block4000_VADCPVBeam
    Public VAdcpVBeamCommand As Block4001_VADCPVBeamCommand
    Public Firmware As Block4400_Firmware
    Public AutomodeSetupFormat As Block4401_AutomodeSetupFormat
    Public SentinelVAddress As Block7000_SentinelVAddress
    Public VInstrumentTransformation As Block3200_SentinelVTransfomation
    Public WQBackground As Block0C02_WQBackground
    Public Wr2Nmea As Block2022_WR2NMEASentence
#End Region
    ''' <summary>
    ''' Replaced with a new instance at the start of each Attach. SetStatus only sets
    ''' IsLoaded and clears error flags, and never sets a flag back.
    ''' </summary>
    Public Status As New BinaryStatus
    Public boo_realtimemode As Boolean
    Public rtm_bathy As Boolean

    Public Sub New()
        Clear()
    End Sub


    ''' <summary>
    ''' Exceptions from Clear, from the base Attach or from the lines of SetStatus outside its Try
    ''' land in Status.Exception. SetBlocks swallows its own errors, so a failure while reading
    ''' blocks shows only as missing blocks.
    ''' </summary>
    Public Overloads Sub Attach(ms As MemoryStream, ens_offset As Long, ReadVelocity As Boolean)
        Try
            Clear()
            ' A fresh status is needed because SetStatus only clears flags, and a reused instance
            ' would keep flags that an earlier ensemble cleared.
            Status = New BinaryStatus

            ' SetStatus reads MemoryStream and MemoryStream_Offset rather than taking arguments,
            ' so this call must come before it.
            Attach(ms, ens_offset)

            SetStatus()

            ' Relies on SetStatus having created Header.
            SetBlocks(ms, ens_offset, ReadVelocity)
        Catch ex As Exception
            Status.Exception = ex
        End Try
    End Sub

    ''' <summary>
    ''' Every block field must be listed here. A field left out would carry a block from the
    ''' previous ensemble through Attach when the new ensemble lacks that block.
    ''' </summary>
    Private Sub Clear()  'Header作成時は前回データの初期化のため､Clear
        Header = Nothing : FixedLeader = Nothing : VariableLeader = Nothing : VAdcpSteamWise = Nothing : Velocity = Nothing : CorrelationMagnitude = Nothing : EchoIntensity = Nothing
        PercentGood = Nothing : statusBlock = Nothing : BottomTrack = Nothing : Navigation = Nothing : CheckSum = Nothing : VelocityCorrection = Nothing : Wr2Nmea = Nothing : Dbt = Nothing : GpsGga = Nothing : GpsVtg = Nothing : Hdt = Nothing
        SVEnchoku = Nothing : SVCorri = Nothing : SVEcho = Nothing : SVPGood = Nothing : SVConfig = Nothing
        surId = Nothing : surVel = Nothing : surCorre = Nothing : surEcho = Nothing : surPercentGood = Nothing : surStatus = Nothing
        VerticalBeam = Nothing : VAdcpVBeam = Nothing : VAdcpVBeamCommand = Nothing : Firmware = Nothing : AutomodeSetupFormat = Nothing
        SentinelVAddress = Nothing : VInstrumentTransformation = Nothing
        WQBackground = Nothing
    End Sub

    ''' <summary>
    ''' Checks run from the ensemble start. IsLoaded needs at least one byte. Header is built only
    ''' when the first two bytes read as &amp;H7F7F, and CheckSum only when the stream holds the
    ''' whole ensemble plus its two checksum bytes.
    ''' </summary>
    Private Sub SetStatus()
        Dim rtn_status As New BinaryStatus
        Dim ms As MemoryStream = MemoryStream
        Dim ens_offset As Long = MemoryStream_Offset
        ' Bytes from the ensemble start to the end of the stream; this is zero or negative when
        ' the offset is at or past the end.
        Dim len As Long = ms.Length - ens_offset

        Try
            With Status
                If IsNothing(ms) = False AndAlso len > 0 Then
                    .IsLoaded = True
                End If
                ' Only on a match are Is7F7FError cleared and Header created; otherwise the flag
                ' keeps the value the new BinaryStatus gave it.
                If len >= 2 AndAlso &H7F7F = UInt16(0) Then 'Header block から始まっているかどうかをチェック
                    .Is7F7FError = False
                    Header = New Block7F7F_Header(ms, ens_offset, 0)
                End If
                ' With no header there is no ensemble length to compare, so IsLengthError and
                ' CheckSum are left as they are.
                If IsNothing(Header) Then Return

                If len >= 2 + 4 Then
                    Dim x As UInt16 = Header.EnsBytes_WithoutCS
                    Dim y As UInt16 = 2
                    ' z is the ensemble size without checksum plus the two checksum bytes: with
                    ' EnsBytes_WithoutCS = 800, z = 802, and len must be at least 802. UInt16
                    ' addition is overflow-checked, so a size above 65533 throws, and the empty
                    ' Catch leaves IsLengthError and CheckSum untouched.
                    Dim z As UInt16 = x + y
                    If len >= z Then
                        .IsLengthError = False
                        CheckSum = New BlockFFFF_CheckSum(ms, ens_offset)
                    End If
                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Walks Header.AllOffset in header order and reads the ID at each offset. For most IDs only
    ''' the first occurrence is kept and later duplicates are skipped. IDs not listed fall through
    ''' with no effect. Because the Catch is empty, an exception in any constructor ends the walk,
    ''' keeps the blocks already built and skips VelocityCorrection.
    ''' </summary>
    Private Sub SetBlocks(ms As MemoryStream, ens_offset As Long, ReadVelocity As Boolean)
        ' Carry FixedLeader's WN and WS to later blocks; they stay 0 while ReadVelocity is False,
        ' and also until FixedLeader has been read.
        Dim v_wn As UInt16, v_ws As UInt16
        ' Cell counts for the SV and surface blocks, taken from the &HF01 and &H10 blocks; a data
        ' block listed before its count block is built with 0.
        Dim SV_NumberCell As Integer, VBlockNumberCell As Integer
        Dim block_offset As Integer
        Try

            v_wn = CType(0, UInt16)
            v_ws = CType(0, UInt16)
            SV_NumberCell = 0
            VBlockNumberCell = 0

            Dim offsets() As UInt16 = Header.AllOffset()
            For i As Integer = 0 To Header.BlockCount - 1
                block_offset = offsets(i)
                ' block_offset goes to UInt16 in the same way as the 0 used for the header
                ' signature, so block offsets share the header check's base.
                Dim block_id As UInt16 = UInt16(0 + block_offset)
                Select Case block_id
                    Case &H0 : If Not IsNothing(FixedLeader) Then Continue For
                        FixedLeader = New Block0000_FixedReader(ms, ens_offset, block_offset)
                        ' With ReadVelocity False the widths stay 0, so VAdcpSteamWise,
                        ' statusBlock and VelocityCorrection are built with v_wn 0 even though
                        ' FixedLeader was read.
                        If ReadVelocity = False Then
                            v_wn = CType(0, UInt16)
                            v_ws = CType(0, UInt16)
                        Else
                            v_wn = FixedLeader.WN
                            v_ws = FixedLeader.WS
                        End If

                        Select Case FixedLeader.SystemConfiguration.BeamJanusConfig
                            Case Block0000_FixedReader.Enum_BeamJanusConfig.BeamConfig_4Janus300
                                Continue For

                            Case Block0000_FixedReader.Enum_BeamJanusConfig.BeamConfig_OtherOr5Janus75_20degree
                                Continue For

                            Case Else

                        End Select
                    Case &H80 : If Not IsNothing(VariableLeader) Then Continue For
                        VariableLeader = New Block0080_VariableLeader(ms, ens_offset, block_offset)

                    ' When ReadVelocity is False, velocity, correlation, echo, percent-good, every
                    ' surface block and &H4401 are skipped entirely.
                    Case &H100 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(Velocity) Then Continue For
                        Velocity = New Block0100_Velocity(ms, ens_offset, block_offset, v_wn)

                    Case &H102 : If Not IsNothing(VAdcpSteamWise) Then Continue For
                        VAdcpSteamWise = New Block0102_VADCPSteamWise(ms, ens_offset, block_offset, v_wn)

                    Case &H200 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(CorrelationMagnitude) Then Continue For
                        CorrelationMagnitude = New Block0200_CorrelationMagnitude(ms, ens_offset, block_offset, v_wn)

                    Case &H300 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(EchoIntensity) Then Continue For
                        EchoIntensity = New Block0300_EchoIntensity(ms, ens_offset, block_offset, v_wn)

                    Case &H400 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(PercentGood) Then Continue For
                        PercentGood = New Block0400_PercentGood(ms, ens_offset, block_offset, v_wn)

                    Case &H500 : If Not IsNothing(statusBlock) Then Continue For
                        statusBlock = New Block0500_Status(ms, ens_offset, block_offset, v_wn)

                    Case &H600 : If Not IsNothing(BottomTrack) Then Continue For
                        BottomTrack = New Block0600_BottomTrack(ms, ens_offset, block_offset)

                    Case &H2000 : If Not IsNothing(Navigation) Then Continue For
                        Navigation = New Block2000_Navigation(ms, ens_offset, block_offset)

                    ' Unlike the other IDs, each repeat of &H2022 is kept: the first creates the
                    ' object and every later offset is handed to AddOffset.
                    Case &H2022 : If IsNothing(Wr2Nmea) Then
                            Wr2Nmea = New Block2022_WR2NMEASentence(ms, ens_offset, block_offset)
                        Else
                            Wr2Nmea.AddOffset(block_offset)
                        End If

                    Case &H2100 : If Not IsNothing(Dbt) Then Continue For
                        Dbt = New Block2100_DBT(ms, ens_offset, block_offset)

                    Case &H2101 : If Not IsNothing(GpsGga) Then Continue For
                        GpsGga = New Block2101_GPS_GGA(ms, ens_offset, block_offset)

                    Case &H2102 : If Not IsNothing(GpsVtg) Then Continue For
                        GpsVtg = New Block2102_GPS_VTG(ms, ens_offset, block_offset)

                    Case &H2104 : If Not IsNothing(Hdt) Then Continue For
                        Hdt = New Block2104_HDT(ms, ens_offset, block_offset)


                    Case &HA00 : If Not IsNothing(SVEnchoku) Then Continue For
                        SVEnchoku = New Block0A01_VerticalEnchokuRyusoku(ms, ens_offset, block_offset, SV_NumberCell)

                    Case &HB00 : If Not IsNothing(SVCorri) Then Continue For
                        SVCorri = New Block0B01_VerticalCorrilation(ms, ens_offset, block_offset, SV_NumberCell)

                    Case &HC00 : If Not IsNothing(SVEcho) Then Continue For
                        SVEcho = New Block0C01_VerticalEchoIntensity(ms, ens_offset, block_offset, SV_NumberCell)

                    Case &HC02 : If Not IsNothing(WQBackground) Then Continue For
                        WQBackground = New Block0C02_WQBackground(ms, ens_offset, block_offset)

                    Case &HD00 : If Not IsNothing(SVPGood) Then Continue For
                        SVPGood = New Block0D01_VerticalPersentGood(ms, ens_offset, block_offset, SV_NumberCell)

                    Case &HF01 : If Not IsNothing(SVConfig) Then Continue For
                        SVConfig = New Block0F01_SentinelVConfig(ms, ens_offset, block_offset)
                        ' Only the first &HF01 sets the count; SV data blocks placed before it
                        ' were already built with 0.
                        SV_NumberCell = SVConfig.SV_NumberCell

                    Case &H10 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surId) Then Continue For
                        surId = New Block0010_SurfaceID(ms, ens_offset, block_offset)
                        ' The surface data blocks read VBlockNumberCell, so they need &H10 earlier
                        ' in the offset list to get a non-zero bin count.
                        VBlockNumberCell = surId.Surface_NumberCell

                    Case &H110 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surVel) Then Continue For
                        surVel = New Block0110_SurfaceVelocity(ms, ens_offset, block_offset, VBlockNumberCell)

                    Case &H210 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surCorre) Then Continue For
                        surCorre = New Block0210_SurfaceCorrelation(ms, ens_offset, block_offset, VBlockNumberCell)

                    Case &H310 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surEcho) Then Continue For
                        surEcho = New Block0310_SurfaceEcho(ms, ens_offset, block_offset, VBlockNumberCell)

                    Case &H410 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surPercentGood) Then Continue For
                        surPercentGood = New Block0410_SurfacePercentGood(ms, ens_offset, block_offset, VBlockNumberCell)

                    Case &H510 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(surStatus) Then Continue For
                        surStatus = New Block0510_SurfaceStatus(ms, ens_offset, block_offset, VBlockNumberCell)

                    Case &H4100 : If Not IsNothing(VerticalBeam) Then Continue For
                        VerticalBeam = New Block4100_VerticalBeam(ms, ens_offset, block_offset)

                    Case &H4000 : If Not IsNothing(VAdcpVBeam) Then Continue For
                        VAdcpVBeam = New Block4000_VADCPVBeam(ms, ens_offset, block_offset)

                    Case &H4001 : If Not IsNothing(VAdcpVBeamCommand) Then Continue For
                        VAdcpVBeamCommand = New Block4001_VADCPVBeamCommand(ms, ens_offset, block_offset)

                    Case &H4400 : If Not IsNothing(Firmware) Then Continue For
                        Firmware = New Block4400_Firmware(ms, ens_offset, block_offset)

                    Case &H4401 : If ReadVelocity = False Then Continue For
                        If Not IsNothing(AutomodeSetupFormat) Then Continue For
                        AutomodeSetupFormat = New Block4401_AutomodeSetupFormat(ms, ens_offset, block_offset)

                    Case &H7000 : If Not IsNothing(SentinelVAddress) Then Continue For
                        SentinelVAddress = New Block7000_SentinelVAddress(ms, ens_offset, block_offset)

                    Case &H3200 : If Not IsNothing(VInstrumentTransformation) Then Continue For
                        VInstrumentTransformation = New Block3200_SentinelVTransfomation(ms, ens_offset, block_offset)

                End Select
            Next

            ' Built with the last block_offset seen (that of the final listed block, or 0 when the
            ' header lists none) and the carried widths, so it exists whenever the walk ends
            ' without an exception.
            VelocityCorrection = New BlockCALC_VelocityCorrection(ms, ens_offset, block_offset, v_wn, v_ws)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Names the blocks BlockExists can be asked about; the order here has no effect on TextDump,
    ''' which follows its own order.
    ''' </summary>
    Enum BlockName
        Header
        FixedLeader
        VariableLeader
        Velocity
        VAdcpSteamWise
        CorrelationMagnitude
        EchoIntensity
        PercentGood
        Status
        BottomTrack
        Navigation
        VelocityCorrection
        WR2NMEA
        DBT
        HDT
        GPSGGA
        GPSVTG
        SVEnchoku
        SVCorri
        SVEcho
        SVPGood
        SVConfig
        SurfaceId
        SurfaceVel
        SurfaceCorri
        SurfaceEcho
        SurfacePercentGood
        SurfaceStatus
        VerticalBeam
        VAdcpVerticalBeam
        VAdcpVerticalBeamCommand
        Firmware
        AutoModeSetupFormat
        SVAddress
        VInstrumentTransformation
        WQBackground
    End Enum

    ''' <summary>
    ''' Header is judged by Status.ContainsError, not by the Header field, so a parsed header
    ''' reports False when ContainsError is True. VelocityCorrection has no case here and falls
    ''' through to Return False.
    ''' </summary>
    Public Function BlockExists(bn As BlockName) As Boolean
        Select Case bn
            Case BlockName.Header : Return Not Status.ContainsError()
            Case BlockName.FixedLeader : Return Not IsNothing(FixedLeader)
            Case BlockName.VariableLeader : Return Not IsNothing(VariableLeader)
            Case BlockName.Velocity : Return Not IsNothing(Velocity)
            Case BlockName.VAdcpSteamWise : Return Not IsNothing(VAdcpSteamWise)
            Case BlockName.CorrelationMagnitude : Return Not IsNothing(CorrelationMagnitude)
            Case BlockName.EchoIntensity : Return Not IsNothing(EchoIntensity)
            Case BlockName.PercentGood : Return Not IsNothing(PercentGood)
            Case BlockName.Status : Return Not IsNothing(statusBlock)
            Case BlockName.BottomTrack : Return Not IsNothing(BottomTrack)
            Case BlockName.Navigation : Return Not IsNothing(Navigation)
            Case BlockName.WR2NMEA : Return Not IsNothing(Wr2Nmea)
            Case BlockName.DBT : Return Not IsNothing(Dbt)
            Case BlockName.GPSGGA : Return Not IsNothing(GpsGga)
            Case BlockName.GPSVTG : Return Not IsNothing(GpsVtg)
            Case BlockName.HDT : Return Not IsNothing(Hdt)

            Case BlockName.SVConfig : Return Not IsNothing(SVConfig)
            Case BlockName.SVEnchoku : Return Not IsNothing(SVEnchoku)
            Case BlockName.SVCorri : Return Not IsNothing(SVCorri)

            Case BlockName.SVEcho : Return Not IsNothing(SVEcho)
            Case BlockName.SVPGood : Return Not IsNothing(SVPGood)

            Case BlockName.SurfaceId : Return Not IsNothing(surId)
            Case BlockName.SurfaceVel : Return Not IsNothing(surVel)
            Case BlockName.SurfaceCorri : Return Not IsNothing(surCorre)
            Case BlockName.SurfaceEcho : Return Not IsNothing(surEcho)
            Case BlockName.SurfacePercentGood : Return Not IsNothing(surPercentGood)
            Case BlockName.SurfaceStatus : Return Not IsNothing(surStatus)

            Case BlockName.VerticalBeam : Return Not IsNothing(VerticalBeam)
            Case BlockName.VAdcpVerticalBeam : Return Not IsNothing(VAdcpVBeam)
            Case BlockName.VAdcpVerticalBeamCommand : Return Not IsNothing(VAdcpVBeamCommand)

            Case BlockName.Firmware : Return Not IsNothing(Firmware)
            Case BlockName.AutoModeSetupFormat : Return Not IsNothing(AutomodeSetupFormat)
            Case BlockName.SVAddress : Return Not IsNothing(SentinelVAddress)

            Case BlockName.WQBackground : Return Not IsNothing(WQBackground)
            Case BlockName.VInstrumentTransformation : Return Not IsNothing(VInstrumentTransformation)

        End Select
        ' Reached for VelocityCorrection and for any value outside the enum.
        Return False
    End Function


    ''' <summary>
    ''' Appends each present block's dump followed by a line break, in a fixed order that puts
    ''' VAdcpSteamWise after Firmware and never includes VelocityCorrection. An ensemble whose
    ''' status holds an error omits the header section but still dumps the other blocks.
    ''' </summary>
    Public Function TextDump(width As Integer, delim As String) As String
        Dim rtn_str As New Text.StringBuilder
        If BlockExists(BlockName.Header) Then
            rtn_str.AppendLine(Header.TextDump(width, delim))
        End If
        If BlockExists(BlockName.FixedLeader) Then
            rtn_str.AppendLine(FixedLeader.TextDump(width, delim))
        End If
        If BlockExists(BlockName.VariableLeader) Then
            rtn_str.AppendLine(VariableLeader.TextDump(width, delim))
        End If

        If BlockExists(BlockName.Velocity) Then
            rtn_str.AppendLine(Velocity.TextDump(width, delim))
        End If
        If BlockExists(BlockName.CorrelationMagnitude) Then
            rtn_str.AppendLine(CorrelationMagnitude.TextDump(width, delim))
        End If
        If BlockExists(BlockName.EchoIntensity) Then
            rtn_str.AppendLine(EchoIntensity.TextDump(width, delim))
        End If
        If BlockExists(BlockName.PercentGood) Then
            rtn_str.AppendLine(PercentGood.TextDump(width, delim))
        End If
        If BlockExists(BlockName.Status) Then
            rtn_str.AppendLine(statusBlock.TextDump(width, delim))
        End If

        If BlockExists(BlockName.BottomTrack) Then
            rtn_str.AppendLine(BottomTrack.TextDump(width, delim))
        End If
        If BlockExists(BlockName.Navigation) Then
            rtn_str.AppendLine(Navigation.TextDump(width, delim))
        End If
        If BlockExists(BlockName.WR2NMEA) Then
            rtn_str.AppendLine(Wr2Nmea.TextDump(width, delim))
        End If
        If BlockExists(BlockName.DBT) Then
            rtn_str.AppendLine(Dbt.TextDump(width, delim))
        End If
        If BlockExists(BlockName.GPSGGA) Then
            rtn_str.AppendLine(GpsGga.TextDump(width, delim))
        End If
        If BlockExists(BlockName.GPSVTG) Then
            rtn_str.AppendLine(GpsVtg.TextDump(width, delim))
        End If
        If BlockExists(BlockName.HDT) Then
            rtn_str.AppendLine(Hdt.TextDump(width, delim))
        End If

        If BlockExists(BlockName.SVConfig) Then
            rtn_str.AppendLine(SVConfig.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SVEnchoku) Then
            rtn_str.AppendLine(SVEnchoku.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SVCorri) Then
            rtn_str.AppendLine(SVCorri.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SVEcho) Then
            rtn_str.AppendLine(SVEcho.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SVPGood) Then
            rtn_str.AppendLine(SVPGood.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfaceId) Then
            rtn_str.AppendLine(surId.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfaceVel) Then
            rtn_str.AppendLine(surVel.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfaceCorri) Then
            rtn_str.AppendLine(surCorre.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfaceEcho) Then
            rtn_str.AppendLine(surEcho.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfacePercentGood) Then
            rtn_str.AppendLine(surPercentGood.TextDump(width, delim))
        End If
        If BlockExists(BlockName.SurfaceStatus) Then
            rtn_str.AppendLine(surStatus.TextDump(width, delim))
        End If
        If BlockExists(BlockName.VerticalBeam) Then
            rtn_str.AppendLine(VerticalBeam.TextDump(width, delim))
        End If
        If BlockExists(BlockName.VAdcpVerticalBeam) Then
            rtn_str.AppendLine(VAdcpVBeam.TextDump(width, delim))
        End If
        If BlockExists(BlockName.VAdcpVerticalBeamCommand) Then
            rtn_str.AppendLine(VAdcpVBeamCommand.TextDump(width, delim))
        End If
        If BlockExists(BlockName.Firmware) Then
            rtn_str.AppendLine(Firmware.TextDump(width, delim))
        End If


        If BlockExists(BlockName.VAdcpSteamWise) Then
            rtn_str.AppendLine(VAdcpSteamWise.TextDump(width, delim))
        End If

        If BlockExists(BlockName.AutoModeSetupFormat) Then
            rtn_str.AppendLine(AutomodeSetupFormat.TextDump(width, delim))
        End If

        If BlockExists(BlockName.SVAddress) Then
            rtn_str.AppendLine(SentinelVAddress.TextDump(width, delim))
        End If

        If BlockExists(BlockName.WQBackground) Then
            rtn_str.AppendLine(WQBackground.TextDump(width, delim))
        End If
        ' This is the last section. A new block field needs its own If here, as well as entries in
        ' BlockName and BlockExists, to appear in the dump.
        If BlockExists(BlockName.VInstrumentTransformation) Then
            rtn_str.AppendLine(VInstrumentTransformation.TextDump(width, delim))
        End If

        Return rtn_str.ToString
    End Function

End Class
