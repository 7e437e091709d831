Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: 以下のプロシージャは、Windows フォーム デザイナに必要です。
    '修正するには、Windows フォーム デザイナを使用してください。  
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        resources.ApplyResources(Me.TabPage_MeshOutput, "TabPage_MeshOutput")
        Me.TabPage_MeshOutput.BackColor = System.Drawing.Color.Transparent
        Me.TabPage_MeshOutput.BackgroundImage = My.Resources.Resources.bg022
        Me.TabPage_MeshOutput.Controls.Add(Me.Button_CheckChange_Mesh)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_HadcpOutput_TcoH)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TFLUX)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TABT)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TcoZ)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_EarthLocation)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_TPG)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_SW)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TSW)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_TcoI)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_Tcor)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TcoV)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TDir)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_MachineShipLocation)
        Me.TabPage_MeshOutput.Controls.Add(Me.CheckBox_MeshOutput_TErr)
        Me.TabPage_MeshOutput.Controls.Add(Me.Label28)
        Me.TabPage_MeshOutput.Controls.Add(Me.GroupBox_MeshOutput_BeamLocation)
        Me.TabPage_MeshOutput.Name = "TabPage_MeshOutput"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_MeshOutput, resources.GetString("TabPage_MeshOutput.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_MeshOutput, resources.GetString("TabPage_MeshOutput.ToolTip1"))
        '
        'Button_CheckChange_Mesh
        '
        resources.ApplyResources(Me.Button_CheckChange_Mesh, "Button_CheckChange_Mesh")
        Me.Button_CheckChange_Mesh.Name = "Button_CheckChange_Mesh"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_CheckChange_Mesh, resources.GetString("Button_CheckChange_Mesh.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_CheckChange_Mesh, resources.GetString("Button_CheckChange_Mesh.ToolTip1"))
        Me.Button_CheckChange_Mesh.UseVisualStyleBackColor = True
        '
        'CheckBox_HadcpOutput_TcoH
        '
        resources.ApplyResources(Me.CheckBox_HadcpOutput_TcoH, "CheckBox_HadcpOutput_TcoH")
        Me.CheckBox_HadcpOutput_TcoH.Name = "CheckBox_HadcpOutput_TcoH"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_HadcpOutput_TcoH, resources.GetString("CheckBox_HadcpOutput_TcoH.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_HadcpOutput_TcoH, resources.GetString("CheckBox_HadcpOutput_TcoH.ToolTip1"))
        Me.CheckBox_HadcpOutput_TcoH.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TFLUX
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TFLUX, "CheckBox_MeshOutput_TFLUX")
        Me.CheckBox_MeshOutput_TFLUX.Name = "CheckBox_MeshOutput_TFLUX"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TFLUX, resources.GetString("CheckBox_MeshOutput_TFLUX.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TFLUX, resources.GetString("CheckBox_MeshOutput_TFLUX.ToolTip1"))
        Me.CheckBox_MeshOutput_TFLUX.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TABT
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TABT, "CheckBox_MeshOutput_TABT")
        Me.CheckBox_MeshOutput_TABT.Name = "CheckBox_MeshOutput_TABT"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TABT, resources.GetString("CheckBox_MeshOutput_TABT.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TABT, resources.GetString("CheckBox_MeshOutput_TABT.ToolTip1"))
        Me.CheckBox_MeshOutput_TABT.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoZ
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoZ, "CheckBox_MeshOutput_TcoZ")
        Me.CheckBox_MeshOutput_TcoZ.Name = "CheckBox_MeshOutput_TcoZ"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoZ, resources.GetString("CheckBox_MeshOutput_TcoZ.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoZ, resources.GetString("CheckBox_MeshOutput_TcoZ.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoZ.UseVisualStyleBackColor = False
        '
        'GroupBox_MeshOutput_EarthLocation
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_EarthLocation, "GroupBox_MeshOutput_EarthLocation")
        Me.GroupBox_MeshOutput_EarthLocation.Controls.Add(Me.CheckBox_MeshOutput_EarthLocation_TcoN)
        Me.GroupBox_MeshOutput_EarthLocation.Controls.Add(Me.CheckBox_MeshOutput_EarthLocation_TcoE)
        Me.GroupBox_MeshOutput_EarthLocation.Name = "GroupBox_MeshOutput_EarthLocation"
        Me.GroupBox_MeshOutput_EarthLocation.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_EarthLocation, resources.GetString("GroupBox_MeshOutput_EarthLocation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_EarthLocation, resources.GetString("GroupBox_MeshOutput_EarthLocation.ToolTip1"))
        '
        'CheckBox_MeshOutput_EarthLocation_TcoN
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_EarthLocation_TcoN, "CheckBox_MeshOutput_EarthLocation_TcoN")
        Me.CheckBox_MeshOutput_EarthLocation_TcoN.Name = "CheckBox_MeshOutput_EarthLocation_TcoN"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_EarthLocation_TcoN, resources.GetString("CheckBox_MeshOutput_EarthLocation_TcoN.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_EarthLocation_TcoN, resources.GetString("CheckBox_MeshOutput_EarthLocation_TcoN.ToolTip1"))
        Me.CheckBox_MeshOutput_EarthLocation_TcoN.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_EarthLocation_TcoE
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_EarthLocation_TcoE, "CheckBox_MeshOutput_EarthLocation_TcoE")
        Me.CheckBox_MeshOutput_EarthLocation_TcoE.Name = "CheckBox_MeshOutput_EarthLocation_TcoE"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_EarthLocation_TcoE, resources.GetString("CheckBox_MeshOutput_EarthLocation_TcoE.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_EarthLocation_TcoE, resources.GetString("CheckBox_MeshOutput_EarthLocation_TcoE.ToolTip1"))
        Me.CheckBox_MeshOutput_EarthLocation_TcoE.UseVisualStyleBackColor = True
        '
        'GroupBox_MeshOutput_TPG
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_TPG, "GroupBox_MeshOutput_TPG")
        Me.GroupBox_MeshOutput_TPG.Controls.Add(Me.CheckBox_MeshOutput_TPG_PG2)
        Me.GroupBox_MeshOutput_TPG.Controls.Add(Me.CheckBox_MeshOutput_TPG_PG1)
        Me.GroupBox_MeshOutput_TPG.Controls.Add(Me.CheckBox_MeshOutput_TPG_PG3)
        Me.GroupBox_MeshOutput_TPG.Controls.Add(Me.CheckBox_MeshOutput_TPG_PG1P4)
        Me.GroupBox_MeshOutput_TPG.Controls.Add(Me.CheckBox_MeshOutput_TPG_PG4)
        Me.GroupBox_MeshOutput_TPG.Name = "GroupBox_MeshOutput_TPG"
        Me.GroupBox_MeshOutput_TPG.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_TPG, resources.GetString("GroupBox_MeshOutput_TPG.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_TPG, resources.GetString("GroupBox_MeshOutput_TPG.ToolTip1"))
        '
        'CheckBox_MeshOutput_TPG_PG2
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TPG_PG2, "CheckBox_MeshOutput_TPG_PG2")
        Me.CheckBox_MeshOutput_TPG_PG2.Name = "CheckBox_MeshOutput_TPG_PG2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG2, resources.GetString("CheckBox_MeshOutput_TPG_PG2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG2, resources.GetString("CheckBox_MeshOutput_TPG_PG2.ToolTip1"))
        Me.CheckBox_MeshOutput_TPG_PG2.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TPG_PG1
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TPG_PG1, "CheckBox_MeshOutput_TPG_PG1")
        Me.CheckBox_MeshOutput_TPG_PG1.Name = "CheckBox_MeshOutput_TPG_PG1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG1, resources.GetString("CheckBox_MeshOutput_TPG_PG1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG1, resources.GetString("CheckBox_MeshOutput_TPG_PG1.ToolTip1"))
        Me.CheckBox_MeshOutput_TPG_PG1.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TPG_PG3
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TPG_PG3, "CheckBox_MeshOutput_TPG_PG3")
        Me.CheckBox_MeshOutput_TPG_PG3.Name = "CheckBox_MeshOutput_TPG_PG3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG3, resources.GetString("CheckBox_MeshOutput_TPG_PG3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG3, resources.GetString("CheckBox_MeshOutput_TPG_PG3.ToolTip1"))
        Me.CheckBox_MeshOutput_TPG_PG3.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TPG_PG1P4
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TPG_PG1P4, "CheckBox_MeshOutput_TPG_PG1P4")
        Me.CheckBox_MeshOutput_TPG_PG1P4.Name = "CheckBox_MeshOutput_TPG_PG1P4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG1P4, resources.GetString("CheckBox_MeshOutput_TPG_PG1P4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG1P4, resources.GetString("CheckBox_MeshOutput_TPG_PG1P4.ToolTip1"))
        Me.CheckBox_MeshOutput_TPG_PG1P4.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TPG_PG4
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TPG_PG4, "CheckBox_MeshOutput_TPG_PG4")
        Me.CheckBox_MeshOutput_TPG_PG4.Name = "CheckBox_MeshOutput_TPG_PG4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG4, resources.GetString("CheckBox_MeshOutput_TPG_PG4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TPG_PG4, resources.GetString("CheckBox_MeshOutput_TPG_PG4.ToolTip1"))
        Me.CheckBox_MeshOutput_TPG_PG4.UseVisualStyleBackColor = True
        '
        'GroupBox_MeshOutput_SW
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_SW, "GroupBox_MeshOutput_SW")
        Me.GroupBox_MeshOutput_SW.Controls.Add(Me.CheckBox_MeshOutput_VSW_VSW2)
        Me.GroupBox_MeshOutput_SW.Controls.Add(Me.CheckBox_MeshOutput_VSW_VSW1)
        Me.GroupBox_MeshOutput_SW.Controls.Add(Me.CheckBox_MeshOutput_VSW_VSW3)
        Me.GroupBox_MeshOutput_SW.Name = "GroupBox_MeshOutput_SW"
        Me.GroupBox_MeshOutput_SW.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_SW, resources.GetString("GroupBox_MeshOutput_SW.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_SW, resources.GetString("GroupBox_MeshOutput_SW.ToolTip1"))
        '
        'CheckBox_MeshOutput_VSW_VSW2
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_VSW_VSW2, "CheckBox_MeshOutput_VSW_VSW2")
        Me.CheckBox_MeshOutput_VSW_VSW2.Name = "CheckBox_MeshOutput_VSW_VSW2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW2, resources.GetString("CheckBox_MeshOutput_VSW_VSW2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW2, resources.GetString("CheckBox_MeshOutput_VSW_VSW2.ToolTip1"))
        Me.CheckBox_MeshOutput_VSW_VSW2.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_VSW_VSW1
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_VSW_VSW1, "CheckBox_MeshOutput_VSW_VSW1")
        Me.CheckBox_MeshOutput_VSW_VSW1.Name = "CheckBox_MeshOutput_VSW_VSW1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW1, resources.GetString("CheckBox_MeshOutput_VSW_VSW1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW1, resources.GetString("CheckBox_MeshOutput_VSW_VSW1.ToolTip1"))
        Me.CheckBox_MeshOutput_VSW_VSW1.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_VSW_VSW3
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_VSW_VSW3, "CheckBox_MeshOutput_VSW_VSW3")
        Me.CheckBox_MeshOutput_VSW_VSW3.Name = "CheckBox_MeshOutput_VSW_VSW3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW3, resources.GetString("CheckBox_MeshOutput_VSW_VSW3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_VSW_VSW3, resources.GetString("CheckBox_MeshOutput_VSW_VSW3.ToolTip1"))
        Me.CheckBox_MeshOutput_VSW_VSW3.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TSW
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TSW, "CheckBox_MeshOutput_TSW")
        Me.CheckBox_MeshOutput_TSW.Name = "CheckBox_MeshOutput_TSW"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TSW, resources.GetString("CheckBox_MeshOutput_TSW.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TSW, resources.GetString("CheckBox_MeshOutput_TSW.ToolTip1"))
        Me.CheckBox_MeshOutput_TSW.UseVisualStyleBackColor = False
        '
        'GroupBox_MeshOutput_TcoI
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_TcoI, "GroupBox_MeshOutput_TcoI")
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_Beam2)
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_Beam5)
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_Beam1)
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_Beam4)
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_Beam3)
        Me.GroupBox_MeshOutput_TcoI.Controls.Add(Me.CheckBox_MeshOutput_TcoI_BeamAverage)
        Me.GroupBox_MeshOutput_TcoI.Name = "GroupBox_MeshOutput_TcoI"
        Me.GroupBox_MeshOutput_TcoI.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_TcoI, resources.GetString("GroupBox_MeshOutput_TcoI.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_TcoI, resources.GetString("GroupBox_MeshOutput_TcoI.ToolTip1"))
        '
        'CheckBox_MeshOutput_TcoI_Beam2
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_Beam2, "CheckBox_MeshOutput_TcoI_Beam2")
        Me.CheckBox_MeshOutput_TcoI_Beam2.Name = "CheckBox_MeshOutput_TcoI_Beam2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam2, resources.GetString("CheckBox_MeshOutput_TcoI_Beam2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam2, resources.GetString("CheckBox_MeshOutput_TcoI_Beam2.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_Beam2.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoI_Beam5
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_Beam5, "CheckBox_MeshOutput_TcoI_Beam5")
        Me.CheckBox_MeshOutput_TcoI_Beam5.Name = "CheckBox_MeshOutput_TcoI_Beam5"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam5, resources.GetString("CheckBox_MeshOutput_TcoI_Beam5.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam5, resources.GetString("CheckBox_MeshOutput_TcoI_Beam5.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_Beam5.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoI_Beam1
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_Beam1, "CheckBox_MeshOutput_TcoI_Beam1")
        Me.CheckBox_MeshOutput_TcoI_Beam1.Name = "CheckBox_MeshOutput_TcoI_Beam1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam1, resources.GetString("CheckBox_MeshOutput_TcoI_Beam1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam1, resources.GetString("CheckBox_MeshOutput_TcoI_Beam1.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_Beam1.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoI_Beam4
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_Beam4, "CheckBox_MeshOutput_TcoI_Beam4")
        Me.CheckBox_MeshOutput_TcoI_Beam4.Name = "CheckBox_MeshOutput_TcoI_Beam4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam4, resources.GetString("CheckBox_MeshOutput_TcoI_Beam4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam4, resources.GetString("CheckBox_MeshOutput_TcoI_Beam4.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_Beam4.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoI_Beam3
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_Beam3, "CheckBox_MeshOutput_TcoI_Beam3")
        Me.CheckBox_MeshOutput_TcoI_Beam3.Name = "CheckBox_MeshOutput_TcoI_Beam3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam3, resources.GetString("CheckBox_MeshOutput_TcoI_Beam3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_Beam3, resources.GetString("CheckBox_MeshOutput_TcoI_Beam3.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_Beam3.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoI_BeamAverage
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoI_BeamAverage, "CheckBox_MeshOutput_TcoI_BeamAverage")
        Me.CheckBox_MeshOutput_TcoI_BeamAverage.Name = "CheckBox_MeshOutput_TcoI_BeamAverage"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoI_BeamAverage, resources.GetString("CheckBox_MeshOutput_TcoI_BeamAverage.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoI_BeamAverage, resources.GetString("CheckBox_MeshOutput_TcoI_BeamAverage.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoI_BeamAverage.UseVisualStyleBackColor = True
        '
        'GroupBox_MeshOutput_Tcor
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_Tcor, "GroupBox_MeshOutput_Tcor")
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_Beam2)
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_Beam1)
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_Beam3)
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_Beam4)
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_Beam5)
        Me.GroupBox_MeshOutput_Tcor.Controls.Add(Me.CheckBox_MeshOutput_Tcor_BeamAverage)
        Me.GroupBox_MeshOutput_Tcor.Name = "GroupBox_MeshOutput_Tcor"
        Me.GroupBox_MeshOutput_Tcor.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_Tcor, resources.GetString("GroupBox_MeshOutput_Tcor.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_Tcor, resources.GetString("GroupBox_MeshOutput_Tcor.ToolTip1"))
        '
        'CheckBox_MeshOutput_Tcor_Beam2
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_Beam2, "CheckBox_MeshOutput_Tcor_Beam2")
        Me.CheckBox_MeshOutput_Tcor_Beam2.Name = "CheckBox_MeshOutput_Tcor_Beam2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam2, resources.GetString("CheckBox_MeshOutput_Tcor_Beam2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam2, resources.GetString("CheckBox_MeshOutput_Tcor_Beam2.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_Beam2.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_Tcor_Beam1
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_Beam1, "CheckBox_MeshOutput_Tcor_Beam1")
        Me.CheckBox_MeshOutput_Tcor_Beam1.Name = "CheckBox_MeshOutput_Tcor_Beam1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam1, resources.GetString("CheckBox_MeshOutput_Tcor_Beam1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam1, resources.GetString("CheckBox_MeshOutput_Tcor_Beam1.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_Beam1.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_Tcor_Beam3
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_Beam3, "CheckBox_MeshOutput_Tcor_Beam3")
        Me.CheckBox_MeshOutput_Tcor_Beam3.Name = "CheckBox_MeshOutput_Tcor_Beam3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam3, resources.GetString("CheckBox_MeshOutput_Tcor_Beam3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam3, resources.GetString("CheckBox_MeshOutput_Tcor_Beam3.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_Beam3.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_Tcor_Beam4
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_Beam4, "CheckBox_MeshOutput_Tcor_Beam4")
        Me.CheckBox_MeshOutput_Tcor_Beam4.Name = "CheckBox_MeshOutput_Tcor_Beam4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam4, resources.GetString("CheckBox_MeshOutput_Tcor_Beam4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam4, resources.GetString("CheckBox_MeshOutput_Tcor_Beam4.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_Beam4.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_Tcor_Beam5
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_Beam5, "CheckBox_MeshOutput_Tcor_Beam5")
        Me.CheckBox_MeshOutput_Tcor_Beam5.Name = "CheckBox_MeshOutput_Tcor_Beam5"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam5, resources.GetString("CheckBox_MeshOutput_Tcor_Beam5.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_Beam5, resources.GetString("CheckBox_MeshOutput_Tcor_Beam5.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_Beam5.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_Tcor_BeamAverage
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_Tcor_BeamAverage, "CheckBox_MeshOutput_Tcor_BeamAverage")
        Me.CheckBox_MeshOutput_Tcor_BeamAverage.Name = "CheckBox_MeshOutput_Tcor_BeamAverage"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_Tcor_BeamAverage, resources.GetString("CheckBox_MeshOutput_Tcor_BeamAverage.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_Tcor_BeamAverage, resources.GetString("CheckBox_MeshOutput_Tcor_BeamAverage.ToolTip1"))
        Me.CheckBox_MeshOutput_Tcor_BeamAverage.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TcoV
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TcoV, "CheckBox_MeshOutput_TcoV")
        Me.CheckBox_MeshOutput_TcoV.Name = "CheckBox_MeshOutput_TcoV"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TcoV, resources.GetString("CheckBox_MeshOutput_TcoV.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TcoV, resources.GetString("CheckBox_MeshOutput_TcoV.ToolTip1"))
        Me.CheckBox_MeshOutput_TcoV.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TDir
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TDir, "CheckBox_MeshOutput_TDir")
        Me.CheckBox_MeshOutput_TDir.Name = "CheckBox_MeshOutput_TDir"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TDir, resources.GetString("CheckBox_MeshOutput_TDir.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TDir, resources.GetString("CheckBox_MeshOutput_TDir.ToolTip1"))
        Me.CheckBox_MeshOutput_TDir.UseVisualStyleBackColor = False
        '
        'GroupBox_MeshOutput_MachineShipLocation
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_MachineShipLocation, "GroupBox_MeshOutput_MachineShipLocation")
        Me.GroupBox_MeshOutput_MachineShipLocation.Controls.Add(Me.CheckBox_MeshOutput_MachineShipLocation_TcoX)
        Me.GroupBox_MeshOutput_MachineShipLocation.Controls.Add(Me.CheckBox_MeshOutput_MachineShipLocation_TcoY)
        Me.GroupBox_MeshOutput_MachineShipLocation.Name = "GroupBox_MeshOutput_MachineShipLocation"
        Me.GroupBox_MeshOutput_MachineShipLocation.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_MachineShipLocation, resources.GetString("GroupBox_MeshOutput_MachineShipLocation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_MachineShipLocation, resources.GetString("GroupBox_MeshOutput_MachineShipLocation.ToolTip1"))
        '
        'CheckBox_MeshOutput_MachineShipLocation_TcoX
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_MachineShipLocation_TcoX, "CheckBox_MeshOutput_MachineShipLocation_TcoX")
        Me.CheckBox_MeshOutput_MachineShipLocation_TcoX.Name = "CheckBox_MeshOutput_MachineShipLocation_TcoX"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_MachineShipLocation_TcoX, resources.GetString("CheckBox_MeshOutput_MachineShipLocation_TcoX.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_MachineShipLocation_TcoX, resources.GetString("CheckBox_MeshOutput_MachineShipLocation_TcoX.ToolTip1"))
        Me.CheckBox_MeshOutput_MachineShipLocation_TcoX.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_MachineShipLocation_TcoY
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_MachineShipLocation_TcoY, "CheckBox_MeshOutput_MachineShipLocation_TcoY")
        Me.CheckBox_MeshOutput_MachineShipLocation_TcoY.Name = "CheckBox_MeshOutput_MachineShipLocation_TcoY"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_MachineShipLocation_TcoY, resources.GetString("CheckBox_MeshOutput_MachineShipLocation_TcoY.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_MachineShipLocation_TcoY, resources.GetString("CheckBox_MeshOutput_MachineShipLocation_TcoY.ToolTip1"))
        Me.CheckBox_MeshOutput_MachineShipLocation_TcoY.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_TErr
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_TErr, "CheckBox_MeshOutput_TErr")
        Me.CheckBox_MeshOutput_TErr.Name = "CheckBox_MeshOutput_TErr"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_TErr, resources.GetString("CheckBox_MeshOutput_TErr.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_TErr, resources.GetString("CheckBox_MeshOutput_TErr.ToolTip1"))
        Me.CheckBox_MeshOutput_TErr.UseVisualStyleBackColor = True
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.ForeColor = System.Drawing.Color.Blue
        Me.Label28.Name = "Label28"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label28, resources.GetString("Label28.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label28, resources.GetString("Label28.ToolTip1"))
        '
        'GroupBox_MeshOutput_BeamLocation
        '
        resources.ApplyResources(Me.GroupBox_MeshOutput_BeamLocation, "GroupBox_MeshOutput_BeamLocation")
        Me.GroupBox_MeshOutput_BeamLocation.Controls.Add(Me.CheckBox_MeshOutput_BeamLocation_Beam2)
        Me.GroupBox_MeshOutput_BeamLocation.Controls.Add(Me.CheckBox_MeshOutput_BeamLocation_Beam1)
        Me.GroupBox_MeshOutput_BeamLocation.Controls.Add(Me.CheckBox_MeshOutput_BeamLocation_Beam3)
        Me.GroupBox_MeshOutput_BeamLocation.Controls.Add(Me.CheckBox_MeshOutput_BeamLocation_Beam4)
        Me.GroupBox_MeshOutput_BeamLocation.Name = "GroupBox_MeshOutput_BeamLocation"
        Me.GroupBox_MeshOutput_BeamLocation.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_MeshOutput_BeamLocation, resources.GetString("GroupBox_MeshOutput_BeamLocation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_MeshOutput_BeamLocation, resources.GetString("GroupBox_MeshOutput_BeamLocation.ToolTip1"))
        '
        'CheckBox_MeshOutput_BeamLocation_Beam2
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_BeamLocation_Beam2, "CheckBox_MeshOutput_BeamLocation_Beam2")
        Me.CheckBox_MeshOutput_BeamLocation_Beam2.Name = "CheckBox_MeshOutput_BeamLocation_Beam2"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam2, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam2.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam2, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam2.ToolTip1"))
        Me.CheckBox_MeshOutput_BeamLocation_Beam2.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_BeamLocation_Beam1
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_BeamLocation_Beam1, "CheckBox_MeshOutput_BeamLocation_Beam1")
        Me.CheckBox_MeshOutput_BeamLocation_Beam1.Name = "CheckBox_MeshOutput_BeamLocation_Beam1"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam1, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam1.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam1, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam1.ToolTip1"))
        Me.CheckBox_MeshOutput_BeamLocation_Beam1.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_BeamLocation_Beam3
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_BeamLocation_Beam3, "CheckBox_MeshOutput_BeamLocation_Beam3")
        Me.CheckBox_MeshOutput_BeamLocation_Beam3.Name = "CheckBox_MeshOutput_BeamLocation_Beam3"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam3, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam3.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam3, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam3.ToolTip1"))
        Me.CheckBox_MeshOutput_BeamLocation_Beam3.UseVisualStyleBackColor = True
        '
        'CheckBox_MeshOutput_BeamLocation_Beam4
        '
        resources.ApplyResources(Me.CheckBox_MeshOutput_BeamLocation_Beam4, "CheckBox_MeshOutput_BeamLocation_Beam4")
        Me.CheckBox_MeshOutput_BeamLocation_Beam4.Name = "CheckBox_MeshOutput_BeamLocation_Beam4"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam4, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam4.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MeshOutput_BeamLocation_Beam4, resources.GetString("CheckBox_MeshOutput_BeamLocation_Beam4.ToolTip1"))
        Me.CheckBox_MeshOutput_BeamLocation_Beam4.UseVisualStyleBackColor = True
        '
        'TabPage_VectorOutput
        '
        resources.ApplyResources(Me.TabPage_VectorOutput, "TabPage_VectorOutput")
        Me.TabPage_VectorOutput.BackColor = System.Drawing.Color.LightBlue
        Me.TabPage_VectorOutput.BackgroundImage = My.Resources.Resources.bg014_re
        Me.TabPage_VectorOutput.Controls.Add(Me.Button_CheckChange_Vector)
        Me.TabPage_VectorOutput.Controls.Add(Me.GroupBox_OutputKml)
        Me.TabPage_VectorOutput.Controls.Add(Me.Label13)
        Me.TabPage_VectorOutput.Controls.Add(Me.Label80)
        Me.TabPage_VectorOutput.Controls.Add(Me.Label79)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_VectorOutput_MovingObserve_Layers)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_MovingObserve_Axis)
        Me.TabPage_VectorOutput.Controls.Add(Me.Label77)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_MovingObserve_QuicksandAmount)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed)
        Me.TabPage_VectorOutput.Controls.Add(Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure)
        Me.TabPage_VectorOutput.Controls.Add(Me.TextBox_MovingObserve_Axis)
        Me.TabPage_VectorOutput.Controls.Add(Me.TextBox_MovingObserve_AveParticleSize)
        Me.TabPage_VectorOutput.Name = "TabPage_VectorOutput"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_VectorOutput, resources.GetString("TabPage_VectorOutput.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_VectorOutput, resources.GetString("TabPage_VectorOutput.ToolTip1"))
        '
        'Button_CheckChange_Vector
        '
        resources.ApplyResources(Me.Button_CheckChange_Vector, "Button_CheckChange_Vector")
        Me.Button_CheckChange_Vector.Name = "Button_CheckChange_Vector"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_CheckChange_Vector, resources.GetString("Button_CheckChange_Vector.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_CheckChange_Vector, resources.GetString("Button_CheckChange_Vector.ToolTip1"))
        Me.Button_CheckChange_Vector.UseVisualStyleBackColor = True
        '
        'GroupBox_OutputKml
        '
        resources.ApplyResources(Me.GroupBox_OutputKml, "GroupBox_OutputKml")
        Me.GroupBox_OutputKml.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OutputKml.Controls.Add(Me.CheckBox_OutputKml_Bedload)
        Me.GroupBox_OutputKml.Controls.Add(Me.CheckBox_OutputKml_Velocity)
        Me.GroupBox_OutputKml.Controls.Add(Me.CheckBox_OutputKml_Legend)
        Me.GroupBox_OutputKml.Name = "GroupBox_OutputKml"
        Me.GroupBox_OutputKml.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_OutputKml, resources.GetString("GroupBox_OutputKml.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_OutputKml, resources.GetString("GroupBox_OutputKml.ToolTip1"))
        '
        'CheckBox_OutputKml_Bedload
        '
        resources.ApplyResources(Me.CheckBox_OutputKml_Bedload, "CheckBox_OutputKml_Bedload")
        Me.CheckBox_OutputKml_Bedload.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_OutputKml_Bedload.Name = "CheckBox_OutputKml_Bedload"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_OutputKml_Bedload, resources.GetString("CheckBox_OutputKml_Bedload.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_OutputKml_Bedload, resources.GetString("CheckBox_OutputKml_Bedload.ToolTip1"))
        Me.CheckBox_OutputKml_Bedload.UseVisualStyleBackColor = False
        '
        'CheckBox_OutputKml_Velocity
        '
        resources.ApplyResources(Me.CheckBox_OutputKml_Velocity, "CheckBox_OutputKml_Velocity")
        Me.CheckBox_OutputKml_Velocity.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_OutputKml_Velocity.Name = "CheckBox_OutputKml_Velocity"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_OutputKml_Velocity, resources.GetString("CheckBox_OutputKml_Velocity.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_OutputKml_Velocity, resources.GetString("CheckBox_OutputKml_Velocity.ToolTip1"))
        Me.CheckBox_OutputKml_Velocity.UseVisualStyleBackColor = False
        '
        'CheckBox_OutputKml_Legend
        '
        resources.ApplyResources(Me.CheckBox_OutputKml_Legend, "CheckBox_OutputKml_Legend")
        Me.CheckBox_OutputKml_Legend.Name = "CheckBox_OutputKml_Legend"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_OutputKml_Legend, resources.GetString("CheckBox_OutputKml_Legend.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_OutputKml_Legend, resources.GetString("CheckBox_OutputKml_Legend.ToolTip1"))
        Me.CheckBox_OutputKml_Legend.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Name = "Label13"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip1"))
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Name = "Label80"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label80, resources.GetString("Label80.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label80, resources.GetString("Label80.ToolTip1"))
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Name = "Label79"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label79, resources.GetString("Label79.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label79, resources.GetString("Label79.ToolTip1"))
        '
        'CheckBox_VectorOutput_MovingObserve_Layers
        '
        resources.ApplyResources(Me.CheckBox_VectorOutput_MovingObserve_Layers, "CheckBox_VectorOutput_MovingObserve_Layers")
        Me.CheckBox_VectorOutput_MovingObserve_Layers.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_VectorOutput_MovingObserve_Layers.Name = "CheckBox_VectorOutput_MovingObserve_Layers"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_Layers, resources.GetString("CheckBox_VectorOutput_MovingObserve_Layers.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_Layers, resources.GetString("CheckBox_VectorOutput_MovingObserve_Layers.ToolTip1"))
        Me.CheckBox_VectorOutput_MovingObserve_Layers.UseVisualStyleBackColor = False
        '
        'CheckBox_VectorOutput_MovingObserve_VerticalAverage
        '
        resources.ApplyResources(Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage, "CheckBox_VectorOutput_MovingObserve_VerticalAverage")
        Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage.Name = "CheckBox_VectorOutput_MovingObserve_VerticalAverage"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage, resources.GetString("CheckBox_VectorOutput_MovingObserve_VerticalAverage.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage, resources.GetString("CheckBox_VectorOutput_MovingObserve_VerticalAverage.ToolTip1"))
        Me.CheckBox_VectorOutput_MovingObserve_VerticalAverage.UseVisualStyleBackColor = False
        '
        'CheckBox_MovingObserve_Axis
        '
        resources.ApplyResources(Me.CheckBox_MovingObserve_Axis, "CheckBox_MovingObserve_Axis")
        Me.CheckBox_MovingObserve_Axis.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_MovingObserve_Axis.Name = "CheckBox_MovingObserve_Axis"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MovingObserve_Axis, resources.GetString("CheckBox_MovingObserve_Axis.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MovingObserve_Axis, resources.GetString("CheckBox_MovingObserve_Axis.ToolTip1"))
        Me.CheckBox_MovingObserve_Axis.UseVisualStyleBackColor = False
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Name = "Label77"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label77, resources.GetString("Label77.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label77, resources.GetString("Label77.ToolTip1"))
        '
        'CheckBox_MovingObserve_QuicksandAmount
        '
        resources.ApplyResources(Me.CheckBox_MovingObserve_QuicksandAmount, "CheckBox_MovingObserve_QuicksandAmount")
        Me.CheckBox_MovingObserve_QuicksandAmount.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_MovingObserve_QuicksandAmount.Name = "CheckBox_MovingObserve_QuicksandAmount"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_MovingObserve_QuicksandAmount, resources.GetString("CheckBox_MovingObserve_QuicksandAmount.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_MovingObserve_QuicksandAmount, resources.GetString("CheckBox_MovingObserve_QuicksandAmount.ToolTip1"))
        Me.CheckBox_MovingObserve_QuicksandAmount.UseVisualStyleBackColor = False
        '
        'CheckBox_VectorOutput_MovingObserve_QuicksandSpeed
        '
        resources.ApplyResources(Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed, "CheckBox_VectorOutput_MovingObserve_QuicksandSpeed")
        Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.Name = "CheckBox_VectorOutput_MovingObserve_QuicksandSpeed"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed, resources.GetString("CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed, resources.GetString("CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.ToolTip1"))
        Me.CheckBox_VectorOutput_MovingObserve_QuicksandSpeed.UseVisualStyleBackColor = False
        '
        'CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure
        '
        resources.ApplyResources(Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure, "CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure")
        Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.Name = "CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure, resources.GetString("CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure, resources.GetString("CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.ToolTip1"))
        Me.CheckBox_VectorOutput_MovingObserve_MovingHorizontalMesure.UseVisualStyleBackColor = False
        '
        'TextBox_MovingObserve_Axis
        '
        Me.TextBox_MovingObserve_Axis.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_MovingObserve_Axis, "TextBox_MovingObserve_Axis")
        Me.TextBox_MovingObserve_Axis.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_MovingObserve_Axis.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_MovingObserve_Axis.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_MovingObserve_Axis.Name = "TextBox_MovingObserve_Axis"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_MovingObserve_Axis, resources.GetString("TextBox_MovingObserve_Axis.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_MovingObserve_Axis, resources.GetString("TextBox_MovingObserve_Axis.ToolTip1"))
        '
        'TextBox_MovingObserve_AveParticleSize
        '
        Me.TextBox_MovingObserve_AveParticleSize.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_MovingObserve_AveParticleSize, "TextBox_MovingObserve_AveParticleSize")
        Me.TextBox_MovingObserve_AveParticleSize.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_MovingObserve_AveParticleSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox_MovingObserve_AveParticleSize.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TextBox_MovingObserve_AveParticleSize.Name = "TextBox_MovingObserve_AveParticleSize"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_MovingObserve_AveParticleSize, resources.GetString("TextBox_MovingObserve_AveParticleSize.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_MovingObserve_AveParticleSize, resources.GetString("TextBox_MovingObserve_AveParticleSize.ToolTip1"))
        '
        'TabPage_SensorOutput
        '
        resources.ApplyResources(Me.TabPage_SensorOutput, "TabPage_SensorOutput")
        Me.TabPage_SensorOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabPage_SensorOutput.BackgroundImage = My.Resources.Resources.bg015
        Me.TabPage_SensorOutput.Controls.Add(Me.SIMoutput)
        Me.TabPage_SensorOutput.Controls.Add(Me.Label10)
        Me.TabPage_SensorOutput.Controls.Add(Me.Button_CheckChange_Sensor)
        Me.TabPage_SensorOutput.Controls.Add(Me.GroupBox_SensorOutput_XYZData)
        Me.TabPage_SensorOutput.Controls.Add(Me.CheckBox_SensorOutput_AttitudeData)
        Me.TabPage_SensorOutput.Controls.Add(Me.CheckBox_SensorOutput_BasicData)
        Me.TabPage_SensorOutput.Controls.Add(Me.CheckBox_SensorOutput_LocationData)
        Me.TabPage_SensorOutput.Controls.Add(Me.CheckBox_SensorOutput_WaterPressureSensorData)
        Me.TabPage_SensorOutput.Name = "TabPage_SensorOutput"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TabPage_SensorOutput, resources.GetString("TabPage_SensorOutput.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TabPage_SensorOutput, resources.GetString("TabPage_SensorOutput.ToolTip1"))
        '
        'SIMoutput
        '
        resources.ApplyResources(Me.SIMoutput, "SIMoutput")
        Me.SIMoutput.BackColor = System.Drawing.Color.Transparent
        Me.SIMoutput.Controls.Add(Me.Label14)
        Me.SIMoutput.Controls.Add(Me.TextBox_SIMoffset)
        Me.SIMoutput.Controls.Add(Me.CheckBox_SIMoutput)
        Me.SIMoutput.Name = "SIMoutput"
        Me.SIMoutput.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.SIMoutput, resources.GetString("SIMoutput.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.SIMoutput, resources.GetString("SIMoutput.ToolTip1"))
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip1"))
        '
        'TextBox_SIMoffset
        '
        resources.ApplyResources(Me.TextBox_SIMoffset, "TextBox_SIMoffset")
        Me.TextBox_SIMoffset.Name = "TextBox_SIMoffset"
        Me.ToolTip_MainFormMessage.SetToolTip(Me.TextBox_SIMoffset, resources.GetString("TextBox_SIMoffset.ToolTip"))
        Me.ToolTip_MainFormInfo.SetToolTip(Me.TextBox_SIMoffset, resources.GetString("TextBox_SIMoffset.ToolTip1"))
        '
        'CheckBox_SIMoutput
        '
        resources.ApplyResources(Me.CheckBox_SIMoutput, "CheckBox_SIMoutput")
        Me.CheckBox_SIMoutput.Name = "CheckBox_SIMoutput"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SIMoutput, resources.GetString("CheckBox_SIMoutput.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SIMoutput, resources.GetString("CheckBox_SIMoutput.ToolTip1"))
        Me.CheckBox_SIMoutput.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Name = "Label10"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip1"))
        '
        'Button_CheckChange_Sensor
        '
        resources.ApplyResources(Me.Button_CheckChange_Sensor, "Button_CheckChange_Sensor")
        Me.Button_CheckChange_Sensor.Name = "Button_CheckChange_Sensor"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.Button_CheckChange_Sensor, resources.GetString("Button_CheckChange_Sensor.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.Button_CheckChange_Sensor, resources.GetString("Button_CheckChange_Sensor.ToolTip1"))
        Me.Button_CheckChange_Sensor.UseVisualStyleBackColor = True
        '
        'GroupBox_SensorOutput_XYZData
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData, "GroupBox_SensorOutput_XYZData")
        Me.GroupBox_SensorOutput_XYZData.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_SensorOutput_XYZData.Controls.Add(Me.GroupBox_SensorOutput_XYZData_OutputItem)
        Me.GroupBox_SensorOutput_XYZData.Controls.Add(Me.GroupBox_SensorOutput_XYZData_Z)
        Me.GroupBox_SensorOutput_XYZData.Controls.Add(Me.GroupBox_SensorOutput_XYZData_XYZ)
        Me.GroupBox_SensorOutput_XYZData.Controls.Add(Me.CheckBox_SensorOutput_XYZData)
        Me.GroupBox_SensorOutput_XYZData.Name = "GroupBox_SensorOutput_XYZData"
        Me.GroupBox_SensorOutput_XYZData.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData, resources.GetString("GroupBox_SensorOutput_XYZData.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData, resources.GetString("GroupBox_SensorOutput_XYZData.ToolTip1"))
        '
        'GroupBox_SensorOutput_XYZData_OutputItem
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData_OutputItem, "GroupBox_SensorOutput_XYZData_OutputItem")
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.Label27)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Controls.Add(Me.CheckBox_SensorOutput_XYZData_OutputItem_PlaneLocation_Math)
        Me.GroupBox_SensorOutput_XYZData_OutputItem.Name = "GroupBox_SensorOutput_XYZData_OutputItem"
        Me.GroupBox_SensorOutput_XYZData_OutputItem.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData_OutputItem, resources.GetString("GroupBox_SensorOutput_XYZData_OutputItem.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData_OutputItem, resources.GetString("GroupBox_SensorOutput_XYZData_OutputItem.ToolTip1"))
        '
        'CheckBox_SensorOutput_XYZData_OutputItem_XYLocation
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation, "CheckBox_SensorOutput_XYZData_OutputItem_XYLocation")
        Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Checked = True
        Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.Name = "CheckBox_SensorOutput_XYZData_OutputItem_XYLocation"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_OutputItem_XYLocation.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation, "CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation")
        Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Checked = True
        Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.Name = "CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation, resources.GetString("CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.ToolTip1"))
        Me.CheckBox_SensorOutput_XYZData_OutputItem_LatLogLocation.UseVisualStyleBackColor = True
        '
        'CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey
        '
        resources.ApplyResources(Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey, "CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey")
        Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Checked = True
        Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.Name = "CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey"
        Me.ToolTip_MainFormInfo.SetToolTip(Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey, resources.GetString("CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey, resources.GetString("CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.ToolTip1"))
        Me.CheckBox_SensorOutput_YXZData_OutputItem_PlaneLocation_Survey.UseVisualStyleBackColor = True
        '
        'GroupBox_SensorOutput_XYZData_OutputItem_Survey
        '
        resources.ApplyResources(Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey, "GroupBox_SensorOutput_XYZData_OutputItem_Survey")
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.Controls.Add(Me.LinkLabel_SensorOutput_XYZData_OutputItem_SystemNumber)
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.Controls.Add(Me.ComboBox_SensorOutput_XYZData_OutputItem_Survey)
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.Controls.Add(Me.ComboBox_SensorOutput_XYZData_OutputItem_SystemNumber)
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.Controls.Add(Me.Label17)
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.Name = "GroupBox_SensorOutput_XYZData_OutputItem_Survey"
        Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey.TabStop = False
        Me.ToolTip_MainFormInfo.SetToolTip(Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey, resources.GetString("GroupBox_SensorOutput_XYZData_OutputItem_Survey.ToolTip"))
        Me.ToolTip_MainFormMessage.SetToolTip(Me.GroupBox_SensorOutput_XYZData_OutputItem_Survey, resources.GetString("GroupBox_SensorOutput_XYZData_OutputItem_Survey.ToolTip1"))
    End Sub

End Class
