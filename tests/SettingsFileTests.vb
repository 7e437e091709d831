''' <summary>
''' A data file's settings (.cfg) written by the batch and read back when the file is opened
''' give the settings that were saved.
''' </summary>
<Collection("MainForm")>
Public Class SettingsFileTests

    <Fact>
    Public Sub CfgFileRoundTripRestoresSavedSettings()
        Dim cfg = Path.Combine(Path.GetTempPath(), "VAtCfg_" & Guid.NewGuid().ToString("N") & ".cfg")
        Dim oldMain = VAt.Pblc.MainFormInfo
        Dim oldDischarge = VAt.Pblc.DischargeFormInfo
        Dim oldAbt = VAt.Pblc.AbtFormInfo
        Try
            VAt.Pblc.MainFormInfo = New VAt.MainFormInfoClass With {.SelectBin = 3, .ZahyoHozi = False}
            VAt.Pblc.DischargeFormInfo = New VAt.DischargeFormInfoClass
            VAt.Pblc.AbtFormInfo = New VAt.AbtFormInfoClass
            VAt.myFnc.SaveInfFile(cfg)

            VAt.Pblc.MainFormInfo.SelectBin = 7
            VAt.Pblc.MainFormInfo.ZahyoHozi = True
            VAt.myFnc.LoadInfFile(cfg)

            Assert.Equal(3, VAt.Pblc.MainFormInfo.SelectBin)
            Assert.False(VAt.Pblc.MainFormInfo.ZahyoHozi)
        Finally
            VAt.Pblc.MainFormInfo = oldMain
            VAt.Pblc.DischargeFormInfo = oldDischarge
            VAt.Pblc.AbtFormInfo = oldAbt
            File.Delete(cfg)
        End Try
    End Sub

End Class
