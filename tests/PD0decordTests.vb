Imports PD0decord

''' <summary>
''' What PD0decord does (read files into indexed ensembles, decode an ensemble, check and repair
''' checksums, velocity correction, navigation and NMEA helpers) and the rules it rests on,
''' on PD0 files written by Pd0TestFile.
''' </summary>
Public Class PD0decordTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named with a fresh GUID, so
    ''' files written by different tests cannot meet.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "pd0decord-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    ''' <summary>
    ''' Deleting the folder can fail, for example while a file in it is still open; the error is
    ''' swallowed so that cleanup never fails a test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(_dir, True)
        Catch
        End Try
    End Sub

    Private Function PathOf(name As String) As String
        Return Path.Combine(_dir, name)
    End Function

    ''' <summary>Loads one file with FileRead.SyncLoad (no retries) and returns its index list.</summary>
    Private Shared Function Load(file As String, Optional ByRef reader As FileRead = Nothing) As List(Of Index)
        ' FileRead appends every ensemble it indexes to the list it is given, and it is given a
        ' FileList built around that same list, so the caller sees the results in list. Passing
        ' reader ByRef lets a test call SyncLoad again or reach its MemoryStream after the first
        ' load.
        Dim list As New List(Of Index)
        reader = New FileRead(file, New FileList(list), list)
        ' The tests show three results: SyncLoad returns 0 after it reads the file, -1 when the
        ' file has not grown, and 1 when the file cannot be opened. Asserting 0 here makes any
        ' unread file fail at the load itself.
        Assert.Equal(0, reader.SyncLoad(0, 1))
        Return list
    End Function

    Private Shared Function Decode(bytes() As Byte, pos As Long, Optional readVelocity As Boolean = True) As Ensemble
        ' Attach decodes the ensemble that starts at pos in the stream. When readVelocity is
        ' False, the velocity profile is skipped and Velocity stays Nothing.
        Dim e As New Ensemble
        e.Attach(New MemoryStream(bytes), pos, readVelocity)
        Return e
    End Function

    ''' <summary>
    ''' The tolerance is absolute, not relative, so it is sized to the units of each check.
    ''' </summary>
    Private Shared Sub Near(expected As Double, actual As Double, tolerance As Double)
        Assert.True(Math.Abs(expected - actual) <= tolerance, String.Format("expected {0}, got {1}", expected, actual))
    End Sub

    Private Shared Function EnsNos(list As IEnumerable(Of Index)) As UInteger()
        Return list.Select(Function(x) x.EnsNo).ToArray
    End Function

    ' ---- reading files -------------------------------------------------------------------------

    <Fact>
    Public Sub FileRead_IndexesEveryEnsemble()
        Dim f As New Pd0TestFile With {.Count = 5}
        ' Every ensemble Pd0TestFile writes has the same length, so the i-th one starts at i * len
        ' in the file.
        Dim len = f.EnsembleBytes(0).Length
        Dim fr As FileRead = Nothing
        Dim idx = Load(f.Write(PathOf("a.PD0")), fr)

        Assert.Equal(5, idx.Count)
        For i = 0 To 4
            Assert.Equal(CLng(i * len), idx(i).FilePos)
            Assert.Equal(CUInt(i + 1), idx(i).EnsNo)
            Assert.Equal(f.TimeOf(i), idx(i).EnsTime)
            Assert.Equal(len, idx(i).EnsLen)
            Assert.Equal(fr.FileId, idx(i).FileId)
        Next
        ' A file that has not grown is not read again.
        Assert.Equal(-1, fr.SyncLoad(0, 1))
    End Sub

    ''' <summary>
    ''' Two files in one FileList share a single index list, and each index entry's FileId maps back
    ''' to its path through fl(FileId).
    ''' </summary>
    <Fact>
    Public Sub FileList_LoadsSeveralFilesIntoOneIndex()
        Dim list As New List(Of Index)
        Dim fl As New FileList(list)
        Dim a = New Pd0TestFile With {.Count = 5}.Write(PathOf("a.PD0"))
        ' FirstEnsembleNumber starts the second file's numbering at 101, so its entries cannot be
        ' confused with the first file's 1 to 5.
        Dim b = New Pd0TestFile With {.Count = 1, .FirstEnsembleNumber = 101}.Write(PathOf("b.PD0"))
        fl.Add({a, b})

        ' LoadAll_Sync returns one status per file, and a RetryCount of 0 means each file loaded
        ' on its first attempt.
        Dim st = fl.LoadAll_Sync(0, 1)

        Assert.Equal(2, st.Count)
        Assert.All(st, Sub(s) Assert.Equal(0, s.RetryCount))
        Assert.Equal(0, fl.LoadingCount)
        Assert.Equal({1UI, 2UI, 3UI, 4UI, 5UI}, EnsNos(list.Where(Function(x) fl(x.FileId) = a)))
        Assert.Equal({101UI}, EnsNos(list.Where(Function(x) fl(x.FileId) = b)))

        ' Loaded asynchronously, the files' callbacks add to their one index list at the same time.
        Dim list2 As New List(Of Index), fl2 As New FileList(list2)
        ' There are eight files of 300 ensembles each, so the loads run long enough to overlap.
        ' The loop below polls LoadingCount for up to 3000 × 10 ms, which is 30 s.
        fl2.Add(Enumerable.Range(0, 8).Select(Function(k) New Pd0TestFile With {.Count = 300}.Write(PathOf(k & ".PD0"))).ToArray)
        fl2.LoadAll_Async(0)
        For w = 1 To 3000
            If fl2.LoadingCount = 0 Then Exit For
            Threading.Thread.Sleep(10)
        Next
        ' The total and the per-file counts only come out at 2400 and 300 if no concurrent append
        ' to list2 was lost.
        Assert.Equal(8 * 300, list2.Count)
        Assert.All(list2.GroupBy(Function(x) x.FileId), Sub(g) Assert.Equal(300, g.Count))
    End Sub

    ' ---- decoding an ensemble ------------------------------------------------------------------

    <Fact>
    Public Sub Ensemble_DecodesLeadersProfilesAndBottomTrack()
        Dim f As New Pd0TestFile With {.Count = 2, .DepthCm = Function(i) 400}
        Dim bytes = f.Build()
        ' Decoding at offset EnsembleBytes(0).Length reads the second ensemble, which is why EnsNo
        ' is 2 and the times are TimeOf(1).
        Dim e = Decode(bytes, f.EnsembleBytes(0).Length)

        Assert.False(e.Status.ContainsError)
        With e.FixedLeader
            Assert.Equal(8, .WN)
            Assert.Equal(50, .WS)
            Assert.Equal(100, .Bin1Distance)
            Assert.Equal(Block0000_FixedReader.Enum_kHz.Is1200kHz, .SystemConfiguration.kHz)
            Assert.Equal(Block0000_FixedReader.Enum_BeamAngle.Is20E, .SystemConfiguration.BeamAngle)
            Assert.Equal(Block0000_FixedReader.Enum_FacingBeam.DownFacing, .SystemConfiguration.FacingBeam)
            Assert.Equal(Block0000_FixedReader.Enum_BeamJanusConfig.Is4Beam, .SystemConfiguration.BeamJanusConfig)
            Assert.Equal(Block0000_FixedReader.Enum_EXCoordinates.Earth, .EX.Coordinates)
            Assert.Equal(12345UI, .InstrumentSerialNumber)
        End With
        With e.VariableLeader
            Assert.Equal(2UI, .EnsNo)
            Assert.Equal(f.TimeOf(1), .TT)
            Assert.Equal(f.TimeOf(1), .TS)
            Assert.Equal(90.0, .EH)
            Assert.Equal(-0.3, .ER)
            Assert.Equal(15.25, .ET)
            Assert.Equal(30UI, .ED)
        End With
        ' Cell 3 east and cell 1 north are relative to the boat; cell 8 lies below the bottom.
        Assert.Equal(f.VelocityWord(1, 2, 0), CInt(e.Velocity.BinBeamValue(3, 1)))
        ' BinBeamValue is 1-based while AllValues is 0-based. VelocityWord(1, 2, 0) is read back
        ' at BinBeamValue(3, 1), and VelocityWord(1, 0, 1) at AllValues()(0, 1).
        Assert.Equal(f.VelocityWord(1, 0, 1), CInt(e.Velocity.AllValues()(0, 1)))
        Assert.Equal(e.Velocity.BAD, e.Velocity.BinBeamValue(8, 1))
        Assert.Equal(120, e.CorrelationMagnitude.BinBeamValue(1, 1))
        Assert.Equal(156, e.EchoIntensity.BinBeamValue(2, 1))
        Assert.Equal(100, e.PercentGood.BinBeamValue(1, 4))
        Assert.Equal({1000, 500, 0, 0}, e.BottomTrack.BTVelocity())
        Assert.Equal(f.BottomRangeCm(1), e.BottomTrack.BTRange()(4))

        Assert.True(e.BlockExists(Ensemble.BlockName.Header))
        Assert.True(e.BlockExists(Ensemble.BlockName.BottomTrack))
        Assert.False(e.BlockExists(Ensemble.BlockName.Navigation))
        ' TextDump pads each name to 24 columns and then writes the separator, which gives the
        ' "TP" line asserted below.
        Dim dump = e.TextDump(24, ":")
        Assert.Contains("ENSEMBLE NUMBER", dump)
        Assert.Contains("BTvelocity", dump)
        ' TP, 50 hundredths of a second between pings, prints as min:sec.hundredths.
        Assert.Contains("TP".PadRight(24) & ": 00:00.50" & vbCrLf, dump)

        ' Without velocity reading the profiles are skipped and the leaders still decode.
        Dim lean = Decode(bytes, 0, False)
        ' The first ensemble is decoded this time (position 0), so its EnsNo is 1.
        Assert.Null(lean.Velocity)
        Assert.Equal(1UI, lean.VariableLeader.EnsNo)
    End Sub

    <Fact>
    Public Sub Ensemble_DecodesSurfaceVerticalBeamStatusAndDbtBlocks()
        Dim f As New Pd0TestFile With {.Count = 1, .WithDbt = True}
        f.ExtraBlocks = Function(i)
                            ' The block's two ID bytes come first, so cell data starts at offset
                            ' 2. With 4 bytes per cell (one per beam), cell 2, beam 2 is at 2 +
                            ' (2-1)*4 + (2-1) = 7.
                            Dim status = Pd0TestFile.NewBlock(&H500, 2 + f.Cells * 4)
                            status(2 + 4 + 1) = 1                       ' cell 2, beam 2
                            ' The surface cell count is the single byte at 2. The 16-bit values at
                            ' 3 and 5 are read back as Surface_DepthCell 10 and
                            ' Surface_Bin1Distance 15.
                            Dim surId = Pd0TestFile.NewBlock(&H10, 7)
                            surId(2) = 3 : Pd0TestFile.Put16(surId, 3, 10) : Pd0TestFile.Put16(surId, 5, 15)
                            ' Each surface cell is 8 bytes, four 16-bit beams. Cell 3, beam 4 is
                            ' therefore at 2 + 2*8 + 3*2, and AllValues(2, 3) reads it back
                            ' 0-based.
                            Dim surVel = Pd0TestFile.NewBlock(&H110, 2 + 3 * 8)
                            Pd0TestFile.Put16(surVel, 2 + 2 * 8 + 3 * 2, -123)  ' cell 3, beam 4
                            Dim svCfg = Pd0TestFile.NewBlock(&HF01, 18)
                            ' The 16-bit values at 2, 6, 8 and 10 come back as SV_NumberCell 4,
                            ' SV_DepthCell 20, SV_FirstCellRange 50 and SV_Vmode 1.
                            Pd0TestFile.Put16(svCfg, 2, 4) : Pd0TestFile.Put16(svCfg, 6, 20) : Pd0TestFile.Put16(svCfg, 8, 50) : Pd0TestFile.Put16(svCfg, 10, 1)
                            Dim svVel = Pd0TestFile.NewBlock(&HA00, 2 + 4 * 2)
                            Pd0TestFile.Put16(svVel, 2 + 3 * 2, -250)
                            ' The correlation, echo and percent-good blocks hold one byte per beam
                            ' after the ID. The bytes set at 3, 4 and 5 are beams 1, 2 and 3 in
                            ' the 0-based SV5 arrays.
                            Dim svCor = Pd0TestFile.NewBlock(&HB00, 2 + 4) : svCor(3) = 111
                            Dim svEcho = Pd0TestFile.NewBlock(&HC00, 2 + 4) : svEcho(4) = 90
                            Dim svPg = Pd0TestFile.NewBlock(&HD00, 2 + 4) : svPg(5) = 77
                            Return {status, surId, surVel, svCfg, svVel, svCor, svEcho, svPg}
                        End Function
        Dim e = Decode(f.Build(), 0)

        Assert.Equal(1, e.statusBlock.BinBeamValue(2, 2))
        Assert.Equal(3, e.surId.Surface_NumberCell)
        Assert.Equal(10, e.surId.Surface_DepthCell)
        Assert.Equal(15, e.surId.Surface_Bin1Distance)
        Assert.Equal(-123, e.surVel.AllValues(2, 3))
        Assert.Equal(4, e.SVConfig.SV_NumberCell)
        Assert.Equal(20, e.SVConfig.SV_DepthCell)
        Assert.Equal(50, e.SVConfig.SV_FirstCellRange)
        Assert.Equal(1, e.SVConfig.SV_Vmode)
        Assert.Equal({0, 0, 0, -250}, e.SVEnchoku.SV5_Vel)
        Assert.Equal(CByte(111), e.SVCorri.SV5_Corri(1))
        Assert.Equal(CByte(90), e.SVEcho.SV5_Echo(2))
        Assert.Equal(77, e.SVPGood.SV5_PGood(3))
        Assert.Equal(600.0, e.Dbt.DBT)
        Dim dump = e.TextDump(24, ":")
        ' Each decoded block must also appear in the text dump under these names.
        For Each key In {"Surface_NumberCell", "SurfaceVelocity-Bin:3,Beam:4", "SV_FirstCellRange", "SV5_Vel-Bin:4", "SV5_PGood-Bin:4", "DBT"}
            Assert.Contains(key, dump)
        Next
    End Sub

    ' ---- checksums -----------------------------------------------------------------------------

    <Fact>
    Public Sub WriteErr_ChecksumUpdate_Save()
        Dim f As New Pd0TestFile With {.Count = 3}
        Dim fr As FileRead = Nothing
        Dim idx = Load(f.Write(PathOf("a.PD0")), fr)
        Dim e As New Ensemble
        e.Attach(fr.MemoryStream, idx(1).FilePos, True)
        ' The checksum covers the ensemble's bytes up to EnsBytes_WithoutCS, and the same count is
        ' passed to both IsCorrect and Update.
        Dim n = e.Header.EnsBytes_WithoutCS
        Assert.True(e.CheckSum.IsCorrect(n))

        ' WriteErr changes the ensemble bytes inside fr.MemoryStream, so the stored checksum no
        ' longer matches until Update rewrites it. Save then writes that stream to the new file.
        e.BottomTrack.WriteErr()
        e.Velocity.WriteErr()
        Assert.False(e.CheckSum.IsCorrect(n))
        e.CheckSum.Update(n)
        Assert.True(e.CheckSum.IsCorrect(n))
        fr.Save(PathOf("b.PD0"))

        Dim idx2 = Load(PathOf("b.PD0"))
        ' FileRead skips any ensemble whose checksum fails, so getting all three back shows that
        ' the updated checksum was written.
        Assert.Equal({1UI, 2UI, 3UI}, EnsNos(idx2))
        Dim saved = Decode(File.ReadAllBytes(PathOf("b.PD0")), idx2(1).FilePos)
        With saved.BottomTrack
            ' The four beam velocities are invalidated; the settings before them are kept.
            Assert.All(.BTVelocity(), Sub(v) Assert.Equal(CInt(saved.BottomTrack.BAD), v))
            ' BP and BC come before the velocities in the bottom-track block, and they survive
            ' WriteErr.
            Assert.Equal(CUShort(1), .BP)
            Assert.Equal(CByte(220), .BC)
            Assert.Equal(f.BottomRangeCm(1), .BTRange()(0))
        End With
        Assert.Equal(saved.Velocity.BAD, saved.Velocity.BinBeamValue(1, 1))
    End Sub

    ' ---- velocity correction, navigation and NMEA ----------------------------------------------

    <Fact>
    Public Sub BottomTrackReference_DeadReckoning_AndNmeaBlocks()
        Dim f As New Pd0TestFile With {.Count = 2, .WithGga = True, .WithVtg = True, .WithHdt = True}
        Dim e = Decode(f.Build(), f.EnsembleBytes(0).Length)

        ' Water velocity relative to the boat plus the boat velocity gives the current over ground.
        Dim bt = e.BottomTrack.calc_BTVelocity(1, 0)
        Dim water = e.VelocityCorrection.calc_BTreference(e.Velocity.calc_AllValues(1, 0), bt)
        Near(310, water(1, 0), 0.1)
        Near(-195, water(1, 1), 0.1)

        ' 10 s at 1000 mm/s east and 500 mm/s north, dead-reckoned from 35N 139E.
        Dim lat0 = HFfunctions.HnskDegrees(35.0), lon0 = HFfunctions.HnskDegrees(139.0)
        ' In 10 s, 1000 mm/s east and 500 mm/s north move the boat 10 m east and 5 m north. At
        ' 111120 m per degree of latitude (60 × 1852 m), that is 5/111120 degrees of latitude, and
        ' longitude is scaled by cos 35°.
        Dim p = e.VelocityCorrection.calc_BTLatLon(bt, 10, New Double(3) {}, lat0, lon0)
        Near(35.0 + 5 / 111120.0, p(0), 0.0000002)
        Near(139.0 + 10 / (111120.0 * Math.Cos(35 * Math.PI / 180)), p(1), 0.000001)
        Dim lat1 = HFfunctions.HnskDegrees(p(0)), lon1 = HFfunctions.HnskDegrees(p(1))
        ' Distance is multiplied by 1852 to give metres: √(10² + 5²) = √125 ≈ 11.18 m. The course
        ' is atan2(10 east, 5 north) = atan2(2, 1) ≈ 63.43° from north.
        Near(Math.Sqrt(125), HFfunctions.Distance(lat0, lon0, lat1, lon1) * 1852, 0.05)
        Near(Math.Atan2(2, 1) * 180 / Math.PI, HFfunctions.Course(lat0, lon0, lat1, lon1), 0.2)

        ' GGA positions come in degree-minute form; VTG gives course (deg) and speed (km/h).
        Dim pos = f.PositionOf(1)
        Near(pos(0), HFfunctions.TrueDegrees(e.GpsGga.Latitude), 0.0000001)
        Near(pos(1), HFfunctions.TrueDegrees(e.GpsGga.Longitude), 0.0000001)
        Assert.Equal("N", e.GpsGga.NS)
        Assert.Equal(12.0, e.GpsGga.NmbSat)
        Near(63.43, e.GpsVtg.GPSVTG, 0.01)
        ' The boat moves 1 m/s east and 0.5 m/s north, which is √1.25 ≈ 1.118 m/s, or about 4.02
        ' km/h after the factor 3.6.
        Near(Math.Sqrt(1.25) * 3.6, e.GpsVtg.GPSVTGSpeed, 0.001)
        Assert.Equal(90.0, e.Hdt.HDT)

        ' The "*hh" checksum of NMEA is optional: GGA without it, in a 2101 block and in WR2 (0x2022)
        ' internal and RiverRay items, still dumps and gives the reference station ID.
        Dim s = f.GgaSentence(0), plain = s.Remove(s.LastIndexOf(","c)) & ",0023"
        ' A WR2 block holds 12 bytes of header followed by the sentence. The item type is written
        ' at offset 2 and the sentence length at 4, and types 4 and 204 fill the internal and
        ' RiverRay lists that are asserted below.
        Dim wr2 = Function(type As Integer)
                      Dim b = Pd0TestFile.TextBlock(&H2022, New String(ChrW(0), 12) & plain, 12 + 94)
                      Pd0TestFile.Put16(b, 2, type) : Pd0TestFile.Put16(b, 4, plain.Length)
                      Return b
                  End Function
        ' The same sentence goes into all three places, so a single expected value of 23 checks
        ' the 2101 block and both WR2 lists.
        Dim g As New Pd0TestFile With {.Count = 1, .ExtraBlocks = Function(i) {Pd0TestFile.TextBlock(&H2101, plain, 97), wr2(4), wr2(204)}}
        Dim e0 = Decode(g.Build(), 0)
        Assert.Contains("RefStationId", e0.TextDump(24, ":"))
        Dim w = e0.Wr2Nmea
        Assert.Equal({23, 23, 23}, {e0.GpsGga.RefStationId, w.InternalGGAClassList(0).RefStationId, w.RiverrayGGAClassList(0).RefStationId})
    End Sub

    <Fact>
    Public Sub Navigation_DecodesFixes_WriteErrInvalidatesVelocities()
        Dim f As New Pd0TestFile With {.Count = 1}
        f.ExtraBlocks = Function(i)
                            Dim nav = Pd0TestFile.NewBlock(&H2000, 92)
                            ' Day 1 at byte 2, month 5 at byte 3 and year 2024 at bytes 4 to 5 are
                            ' read back as UTC 2024-05-01.
                            nav(2) = 1 : nav(3) = 5 : Pd0TestFile.Put16(nav, 4, 2024)
                            ' The latitude is stored as a fraction of a full circle in 32 bits,
                            ' 35/360 × 2^32. It decodes to 35° within 1e-6.
                            Pd0TestFile.Put32(nav, 14, CLng(35.0 / 360 * 4294967296.0))
                            For k = 0 To 3
                                ' The four 16-bit averages are written as 100, 200, 300 and 400,
                                ' and AvgMagVelNorth reads back the third of them, 300.
                                Pd0TestFile.Put16(nav, 78 + 2 * k, 100 * (k + 1))
                            Next
                            Return {nav}
                        End Function
        Dim e = Decode(f.Build(), 0)
        With e.Navigation
            Assert.Equal(New Date(2024, 5, 1), .UTC)
            Near(35.0, .FirstLatitude, 0.000001)
            Assert.Equal(CShort(300), .AvgMagVelNorth)

            ' WriteErr sets only the four average velocities to BAD; the date and the first
            ' latitude are left as they were.
            .WriteErr()
            Assert.Equal({ .BAD, .BAD, .BAD, .BAD}, { .AvgTrueVelNorth, .AvgTrueVelEast, .AvgMagVelNorth, .AvgMagVelEast})
            Assert.Equal(New Date(2024, 5, 1), .UTC)
            Near(35.0, .FirstLatitude, 0.000001)
        End With

        ' Without a GPS fix the date bytes are zero: UTC gives Date.MinValue and the dump goes on.
        Dim noFix = Pd0TestFile.NewBlock(&H2000, 92)
        ' A date is written only at bytes 54 to 57, so the bytes that UTC reads (2 to 5) stay
        ' zero.
        noFix(56) = 1 : noFix(57) = 5 : Pd0TestFile.Put16(noFix, 54, 2024)
        Dim e0 = Decode(New Pd0TestFile With {.Count = 1, .ExtraBlocks = Function(i) {noFix}}.Build(), 0)
        Assert.Equal(Date.MinValue, e0.Navigation.UTC)
        Assert.Contains("ADCPEnsembleYMD", e0.TextDump(24, ":"))
    End Sub

    <Fact>
    Public Sub Navigation_PCClockBehindUtcGivesANegativeOffset()
        ' The PC clock 1.5 s behind UTC: the offset field (bytes 10-13) holds -15000.
        Dim nav = Pd0TestFile.NewBlock(&H2000, 92)
        ' The decoded offset is -15000 / 10000 = -1.5 s. A negative stored value must give a
        ' negative offset, so the field is read as signed.
        Pd0TestFile.Put32(nav, 10, -15000)
        Dim e = Decode(New Pd0TestFile With {.Count = 1, .ExtraBlocks = Function(i) {nav}}.Build(), 0)
        Assert.Equal(-1.5, e.Navigation.PCClockOffset)
    End Sub

    ' ---- rules of FileRead -------------------------------------------------------------------

    <Fact>
    Public Sub FileRead_SkipsBadChecksum_KeepsEnsembleWithUnreadableClock()
        Dim f As New Pd0TestFile With {.Count = 4}
        f.EditBlocks = Sub(i, blocks)
                           If i = 2 Then
                               Dim vl = blocks(1)
                               ' The clock fields of the third ensemble's variable leader
                               ' (blocks(1)) are zeroed. Its time cannot be read, but its checksum
                               ' is still built over the cleared bytes.
                               Array.Clear(vl, 4, 7)
                               Array.Clear(vl, 57, 8)
                           End If
                       End Sub
        Dim bytes = f.Build()
        Dim len = f.EnsembleBytes(0).Length
        ' One byte inside the second ensemble is inverted, so that ensemble's stored checksum
        ' fails. It is dropped, while the third ensemble, which only has the unreadable clock,
        ' stays with EnsTime MinValue.
        bytes(len + 40) = CByte(bytes(len + 40) Xor &HFF)
        File.WriteAllBytes(PathOf("a.PD0"), bytes)

        Dim idx = Load(PathOf("a.PD0"))

        Assert.Equal({1UI, 3UI, 4UI}, EnsNos(idx))
        Assert.Equal(Date.MinValue, idx(1).EnsTime)
        Assert.Equal(f.TimeOf(3), idx(2).EnsTime)
    End Sub

    <Fact>
    Public Sub FileRead_DropsTruncatedTail_ReadsItOnceComplete()
        Dim f As New Pd0TestFile With {.Count = 4}
        Dim bytes = f.Build()
        Dim len = f.EnsembleBytes(0).Length
        ' The file ends 30 bytes into the fourth ensemble. Only whole ensembles are kept, so the
        ' memory stream stops at 3 * len.
        File.WriteAllBytes(PathOf("a.PD0"), bytes.Take(3 * len + 30).ToArray)
        Dim fr As FileRead = Nothing
        Dim idx = Load(PathOf("a.PD0"), fr)
        Assert.Equal({1UI, 2UI, 3UI}, EnsNos(idx))
        Assert.Equal(3L * len, fr.MemoryStream.Length)

        ' The file grows: the reload appends to the same (already fuller) index list.
        Using s = File.Open(PathOf("a.PD0"), FileMode.Append)
            ' The missing len - 30 bytes complete the fourth ensemble. The next SyncLoad then adds
            ' it at FilePos 3 * len.
            s.Write(bytes, 3 * len + 30, len - 30)
        End Using
        Assert.Equal(0, fr.SyncLoad(0, 1))
        Assert.Equal({1UI, 2UI, 3UI, 4UI}, EnsNos(idx))
        Assert.Equal(3L * len, idx(3).FilePos)

        ' A second file in the same list, short of its first ensemble, is read from its start once
        ' that ensemble is complete.
        File.WriteAllBytes(PathOf("b.PD0"), bytes.Take(30).ToArray)
        ' fb shares idx, which already holds four entries. Its first SyncLoad over 30 bytes still
        ' returns 0 but adds nothing, so the fifth entry, at FilePos 0, only comes from the second
        ' load.
        Dim fb As New FileRead(PathOf("b.PD0"), New FileList(idx), idx)
        Assert.Equal(0, fb.SyncLoad(0, 1))
        File.WriteAllBytes(PathOf("b.PD0"), bytes.Take(len).ToArray)
        Assert.Equal(0, fb.SyncLoad(0, 1))
        Assert.Equal({0L, CLng(len)}, {idx(4).FilePos, fb.MemoryStream.Length})
    End Sub

    <Fact>
    Public Sub FileRead_Stray7FBytesLoseNothing()
        Dim f As New Pd0TestFile With {.Count = 4}
        Dim e = Enumerable.Range(0, 4).Select(Function(i) f.EnsembleBytes(i)).ToArray
        ' A lone 0x7F after the first ensemble and the pair 0x7F 0x00 after the second sit between
        ' valid ensembles. The index must step over them, so the second ensemble starts at
        ' e(0).Length + 1.
        Dim data = e(0).Concat({CByte(&H7F)}).Concat(e(1)).Concat({CByte(&H7F), CByte(0)}).Concat(e(2)).Concat(e(3)).ToArray
        File.WriteAllBytes(PathOf("a.PD0"), data)

        Dim idx = Load(PathOf("a.PD0"))

        Assert.Equal({1UI, 2UI, 3UI, 4UI}, EnsNos(idx))
        Assert.Equal(CLng(e(0).Length + 1), idx(1).FilePos)
    End Sub

    <Fact>
    Public Sub FileRead_FailedLoadsLeaveNothingLoading()
        Dim fl As New FileList(New List(Of Index))
        fl.Add(New Pd0TestFile With {.Count = 2}.Write(PathOf("a.PD0")))
        ' The file is held open without sharing, so no attempt opens it.
        Using New FileStream(PathOf("a.PD0"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            ' With the file locked, the single attempt fails and RetryCount is 1. Neither the
            ' FileList nor the FileRead may be left marked as loading, and a later SyncLoad
            ' returns 1.
            Assert.Equal(1, fl.LoadAll_Async(0).Single().RetryCount)
            Assert.Equal(0, fl.LoadingCount)
            Assert.False(fl.Top.IsLoading)
            Assert.Equal(1, fl.Top.SyncLoad(0, 1))
            Assert.False(fl.Top.IsLoading)
        End Using
    End Sub

    ' ---- fields read at their full width ------------------------------------------------------

    Private Shared Function Stream(size As Integer, fill As Action(Of BinaryWriter)) As MemoryStream
        ' A MemoryStream over a fixed byte array cannot grow, so size must cover every field the
        ' fill writes. The unwritten bytes stay zero.
        Dim ms As New MemoryStream(New Byte(size - 1) {})
        fill(New BinaryWriter(ms))
        Return ms
    End Function

    <Fact>
    Public Sub Blocks_ReadTheirFieldsAtFullWidth()
        ' DBT fathoms: a 4-byte single at data offset 17, followed by the indicator.
        Dim dbt = New NMEA106_DBT(Stream(40, Sub(w)
                                                 ' The data starts 14 bytes into the block, so the
                                                 ' 4-byte single at data offset 17 goes to 31, with
                                                 ' the indicator byte right after it.
                                                 w.Seek(14 + 17, SeekOrigin.Begin) : w.Write(5.5F) : w.Write(CByte(AscW("F")))
                                             End Sub), 0, 0)
        Assert.Equal(5.5, dbt.WaterDepth_F)
        Assert.Equal("F", dbt.FathomIndicator)

        ' Sentinel V transformation matrix: 4 x 4 signed 16-bit components.
        Dim mtx = New Block3200_SentinelVTransfomation(Stream(34, Sub(w)
                                                                      w.Seek(2, SeekOrigin.Begin)
                                                                      ' The values 1, -2, 3, -4, …, -16 are written row by
                                                                      ' row, and Matrix is read 1-based. So (1,4) is -4,
                                                                      ' (2,3) is the seventh value, 7, and (4,4) is -16.
                                                                      For k = 1 To 16 : w.Write(CShort(k * If(k Mod 2 = 0, -1, 1))) : Next
                                                                  End Sub), 0, 0).Matrix
        Assert.Equal(1.0, mtx(1, 1))
        Assert.Equal(-4.0, mtx(1, 4))
        Assert.Equal(7.0, mtx(2, 3))
        Assert.Equal(-16.0, mtx(4, 4))

        ' Vertical beam range to bottom: the 4-byte field at 4-7.
        Dim vb = New Block4100_VerticalBeam(Stream(9, Sub(w)
                                                          ' 40000 is above the signed 16-bit range, so the
                                                          ' decoded range only equals it when all four bytes
                                                          ' are read unsigned.
                                                          w.Seek(4, SeekOrigin.Begin) : w.Write(40000UI)
                                                      End Sub), 0, 0)
        Assert.Equal(40000.0, vb.RangeToBottom)
    End Sub

    <Fact>
    Public Sub VariableLeader_TSSetterWritesTwoDigitYear()
        ' The leader is read from position 0 of a zero-filled 65-byte stream, so the only values
        ' present are the ones the setters write.
        Dim vl = New Block0080_VariableLeader(New MemoryStream(New Byte(64) {}), 0, 0)
        Dim t As New Date(2024, 5, 1, 10, 20, 30, 450)
        ' The setter writes the year as two digits, yet the round trip must give back 2024 and the
        ' 450 ms. Setting TT is then read back through TimeStamp.
        vl.TS = t
        Assert.Equal(t, vl.TS)
        vl.TT = t
        Assert.Equal(t, vl.TimeStamp)
    End Sub

End Class
