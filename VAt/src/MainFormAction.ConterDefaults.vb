' Builds the default settings for the Conter picture by storing a new ConterPictureInfoClass in
' the module-level ConterInfo and filling it in place: first axes, line and area drawing, padding,
' fonts and surface options, then one block for each of eleven data groups. Every group block has
' the same shape: contour lines off, a unit label, seven ColorGradationInfo stops with ascending
' Scale values, its own Min, Max and Bad ColorInfo objects, BadColorFilter 9999 and
' ConterLinePattern -1. Because the sub replaces ConterInfo outright, calling it again discards
' every change made since the last call instead of merging with it. Option Strict Off allows
' implicit narrowing conversions and late binding anywhere in this file.
Option Strict Off

Partial Public Module MainFormAction

    ''' <summary>
    ''' Has no parameters and returns nothing; its only effect is on the shared ConterInfo. Code
    ''' that reads ConterInfo before the first call finds whatever the module held before, which is
    ''' not set here. The groups below are only written into, never created, so
    ''' ConterPictureInfoClass must create each group object and its ColorInfos storage in its
    ''' constructor. Otherwise the first group access fails with a null reference.
    ''' </summary>
    Public Sub InitializeConterInfoClass()
        ' Swaps in a brand-new object rather than resetting fields one by one, so no value from an
        ' earlier session survives. Any other code still holding the old instance keeps the old
        ' values and does not see these defaults.
        ConterInfo = New ConterPictureInfoClass

        ' The title text comes from the resource file, so it follows whatever resource set the
        ' application loads, not a literal in this code.
        ConterInfo.YAxisTitle = My.Resources.TEXT_LABEL_DEFAULT_YJIKUTITLE_CONTER
        ' An interval of 2 sets the step between Y scale marks. With YAxisDigit 2 below, each
        ' label shows two decimal places.
        ConterInfo.YAxisScaleInterval = 2
        ConterInfo.CanDisplayYAxisZero = True
        ' DisplayMaxDepth starts at 0 with CanAutoCalcMaxDepth off, so neither of these settings
        ' supplies a nonzero maximum depth at startup.
        ConterInfo.DisplayMaxDepth = 0
        ConterInfo.CanAutoCalcMaxDepth = False

        ' The two digit counts differ: Y labels get two decimals and X labels get none.
        ConterInfo.YAxisDigit = 2
        ConterInfo.XAxisDigit = 0
        ' Read as a .NET custom date and time format, HH is the 24-hour hour and FF is hundredths
        ' of a second with trailing zeros dropped. For example, 13:05:07.250 prints as
        ' "13:05:07.25" and 13:05:07.200 prints as "13:05:07.2".
        ConterInfo.XAxisSeriesFormat = "HH:mm:ss.FF"

        ' The sidelobe line is drawn gray at width 2, but its down-cut option starts off. Drawing
        ' the line and cutting below it are separate switches.
        ConterInfo.CanDrawSidelobeLine = True
        ConterInfo.SidelobeLineDownColor = Color.Gray
        ConterInfo.SidelobeLineDownWidth = 2
        ' The bottom line, black at width 2, and a brown bottom area are both enabled. Like the
        ' sidelobe settings, each has its own flag, so either can be switched off without touching
        ' the other.
        ConterInfo.CanSidelobeDownCut = False
        ConterInfo.CanDrawBottomLine = True
        ConterInfo.BottomLineColor = Color.Black
        ConterInfo.BottomLineWidth = 2
        ConterInfo.CanDrawBottomArea = True
        ConterInfo.BottomAreaColor = Color.Brown

        ' The four margins are set separately: 200 on the left, 80 on the right and top, and 50 at
        ' the bottom. Padding members are assigned one at a time, which works because Padding is
        ' reachable as a writable member here.
        ConterInfo.Padding.Left = 200
        ConterInfo.Padding.Right = 80
        ConterInfo.Padding.Top = 80
        ConterInfo.Padding.Bottom = 50

        ' All five label kinds (Y title, Y scale, X title, X scale, legend) use the same resource
        ' font name at size 11. Changing that one resource string changes every label font
        ' together.
        ConterInfo.YTitleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        ConterInfo.YTitleLabelFontSize = 11
        ConterInfo.YScaleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        ConterInfo.YScaleLabelFontSize = 11
        ConterInfo.XTitleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        ConterInfo.XTitleLabelFontSize = 11
        ConterInfo.XScaleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        ConterInfo.XScaleLabelFontSize = 11
        ConterInfo.LegendLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        ConterInfo.LegendLabelFontSize = 11

        ' Air masking draws in white and the surface line in cyan at width 2.
        ' SurfacePositionComplement starts at 0.
        ConterInfo.CanDrawAirMasking = True
        ConterInfo.AirMaskColor = Color.White
        ConterInfo.CanDrawSurfaceLine = True
        ConterInfo.SurfaceLineColor = Color.Cyan
        ConterInfo.SurfaceLineWidth = 2
        ConterInfo.SurfacePositionComplement = 0
        ' Surface cutting starts disabled, with SurfaceCutArea 0. The two values are set together
        ' here, so a nonzero area alone does not turn cutting on.
        ConterInfo.CanSurfaceCut = False
        ConterInfo.SurfaceCutArea = 0

        ' First of eleven group blocks. Each group's UseConterLine is False and its
        ' ConterLinePattern is -1, so the line-related pair of values starts out the same in every
        ' group.
        ConterInfo.ConterNorthInfo.UseConterLine = False
        ConterInfo.ConterNorthInfo.UnitText = "cm/s"
        ' Puts a fresh ColorGradationInfo into each of slots 0 to 6 before any field is written,
        ' so no stop keeps values left by the constructor. The loop only fills slots and does not
        ' size the storage, so ColorInfos must already have at least seven of them or index 6
        ' fails.
        For i As Integer = 0 To 6
            ConterInfo.ConterNorthInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops run from blue at Scale -150 through white at 0 to dark purple at 150, in equal
        ' steps of 50. With seven stops this gives six bands of width 50 on each side of the white
        ' midpoint.
        ConterInfo.ConterNorthInfo.ColorInfos(0).R = 0
        ConterInfo.ConterNorthInfo.ColorInfos(0).G = 0
        ConterInfo.ConterNorthInfo.ColorInfos(0).B = 255
        ConterInfo.ConterNorthInfo.ColorInfos(0).Scale = -150
        ConterInfo.ConterNorthInfo.ColorInfos(1).R = 128
        ConterInfo.ConterNorthInfo.ColorInfos(1).G = 128
        ConterInfo.ConterNorthInfo.ColorInfos(1).B = 255
        ConterInfo.ConterNorthInfo.ColorInfos(1).Scale = -100
        ConterInfo.ConterNorthInfo.ColorInfos(2).R = 128
        ConterInfo.ConterNorthInfo.ColorInfos(2).G = 255
        ConterInfo.ConterNorthInfo.ColorInfos(2).B = 255
        ConterInfo.ConterNorthInfo.ColorInfos(2).Scale = -50
        ConterInfo.ConterNorthInfo.ColorInfos(3).R = 255
        ConterInfo.ConterNorthInfo.ColorInfos(3).G = 255
        ConterInfo.ConterNorthInfo.ColorInfos(3).B = 255
        ConterInfo.ConterNorthInfo.ColorInfos(3).Scale = 0
        ConterInfo.ConterNorthInfo.ColorInfos(4).R = 255
        ConterInfo.ConterNorthInfo.ColorInfos(4).G = 255
        ConterInfo.ConterNorthInfo.ColorInfos(4).B = 0
        ConterInfo.ConterNorthInfo.ColorInfos(4).Scale = 50
        ConterInfo.ConterNorthInfo.ColorInfos(5).R = 255
        ConterInfo.ConterNorthInfo.ColorInfos(5).G = 0
        ConterInfo.ConterNorthInfo.ColorInfos(5).B = 0
        ConterInfo.ConterNorthInfo.ColorInfos(5).Scale = 100
        ConterInfo.ConterNorthInfo.ColorInfos(6).R = 128
        ConterInfo.ConterNorthInfo.ColorInfos(6).G = 0
        ConterInfo.ConterNorthInfo.ColorInfos(6).B = 128
        ConterInfo.ConterNorthInfo.ColorInfos(6).Scale = 150

        ' Min, Max and Bad each get their own new ColorInfo in every group. A later change to one
        ' group's Min color therefore cannot leak into another group, even where the RGB values
        ' are identical.
        ConterInfo.ConterNorthInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterNorthInfo.MinColorInfo.R = 128
        ConterInfo.ConterNorthInfo.MinColorInfo.G = 64
        ConterInfo.ConterNorthInfo.MinColorInfo.B = 0

        ' Min 128,64,0 and Max 64,0,64 are the same pair used by eight of the eleven groups. Only
        ' PersentGood, Corrilation and ABT set a different Max, and the first two also change Min.
        ConterInfo.ConterNorthInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterNorthInfo.MaxColorInfo.R = 64
        ConterInfo.ConterNorthInfo.MaxColorInfo.G = 0
        ConterInfo.ConterNorthInfo.MaxColorInfo.B = 64

        ' BadColorFilter is 9999 in every group, and the Bad color here is mid-gray 192,192,192.
        ' Groups that change the Bad color still keep the same filter value.
        ConterInfo.ConterNorthInfo.BadColorFilter = 9999
        ConterInfo.ConterNorthInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterNorthInfo.BadColorInfo.R = 192
        ConterInfo.ConterNorthInfo.BadColorInfo.G = 192
        ConterInfo.ConterNorthInfo.BadColorInfo.B = 192

        ConterInfo.ConterNorthInfo.ConterLinePattern = -1

        ' East repeats the North block value for value: same unit, same seven stops from -150 to
        ' 150 and the same Min, Max and Bad colors. Because every object is new, the two groups
        ' can later be edited apart without affecting each other.
        ConterInfo.ConterEastInfo.UseConterLine = False
        ConterInfo.ConterEastInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterEastInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' The stops match North exactly, blue at -150, white at 0 and dark purple at 150. If the
        ' two groups are meant to look alike, both blocks must be edited, since nothing links
        ' them.
        ConterInfo.ConterEastInfo.ColorInfos(0).R = 0
        ConterInfo.ConterEastInfo.ColorInfos(0).G = 0
        ConterInfo.ConterEastInfo.ColorInfos(0).B = 255
        ConterInfo.ConterEastInfo.ColorInfos(0).Scale = -150
        ConterInfo.ConterEastInfo.ColorInfos(1).R = 128
        ConterInfo.ConterEastInfo.ColorInfos(1).G = 128
        ConterInfo.ConterEastInfo.ColorInfos(1).B = 255
        ConterInfo.ConterEastInfo.ColorInfos(1).Scale = -100
        ConterInfo.ConterEastInfo.ColorInfos(2).R = 128
        ConterInfo.ConterEastInfo.ColorInfos(2).G = 255
        ConterInfo.ConterEastInfo.ColorInfos(2).B = 255
        ConterInfo.ConterEastInfo.ColorInfos(2).Scale = -50
        ConterInfo.ConterEastInfo.ColorInfos(3).R = 255
        ConterInfo.ConterEastInfo.ColorInfos(3).G = 255
        ConterInfo.ConterEastInfo.ColorInfos(3).B = 255
        ConterInfo.ConterEastInfo.ColorInfos(3).Scale = 0
        ConterInfo.ConterEastInfo.ColorInfos(4).R = 255
        ConterInfo.ConterEastInfo.ColorInfos(4).G = 255
        ConterInfo.ConterEastInfo.ColorInfos(4).B = 0
        ConterInfo.ConterEastInfo.ColorInfos(4).Scale = 50
        ConterInfo.ConterEastInfo.ColorInfos(5).R = 255
        ConterInfo.ConterEastInfo.ColorInfos(5).G = 0
        ConterInfo.ConterEastInfo.ColorInfos(5).B = 0
        ConterInfo.ConterEastInfo.ColorInfos(5).Scale = 100
        ConterInfo.ConterEastInfo.ColorInfos(6).R = 128
        ConterInfo.ConterEastInfo.ColorInfos(6).G = 0
        ConterInfo.ConterEastInfo.ColorInfos(6).B = 128
        ConterInfo.ConterEastInfo.ColorInfos(6).Scale = 150

        ConterInfo.ConterEastInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterEastInfo.MinColorInfo.R = 128
        ConterInfo.ConterEastInfo.MinColorInfo.G = 64
        ConterInfo.ConterEastInfo.MinColorInfo.B = 0

        ConterInfo.ConterEastInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterEastInfo.MaxColorInfo.R = 64
        ConterInfo.ConterEastInfo.MaxColorInfo.G = 0
        ConterInfo.ConterEastInfo.MaxColorInfo.B = 64

        ConterInfo.ConterEastInfo.BadColorFilter = 9999
        ConterInfo.ConterEastInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterEastInfo.BadColorInfo.R = 192
        ConterInfo.ConterEastInfo.BadColorInfo.G = 192
        ConterInfo.ConterEastInfo.BadColorInfo.B = 192

        ConterInfo.ConterEastInfo.ConterLinePattern = -1

        ' Magnitude and StreamWise share one layout that starts at zero instead of running
        ' symmetrically around it like North and East.
        ConterInfo.ConterMagnitudeInfo.UseConterLine = False
        ConterInfo.ConterMagnitudeInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterMagnitudeInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops rise from 0 to 180 in steps of 30. Index 3 at Scale 90 is pure green 0,255,0,
        ' where North and East use white at their midpoint.
        ConterInfo.ConterMagnitudeInfo.ColorInfos(0).R = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(0).G = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(0).B = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(1).R = 128
        ConterInfo.ConterMagnitudeInfo.ColorInfos(1).G = 128
        ConterInfo.ConterMagnitudeInfo.ColorInfos(1).B = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(1).Scale = 30
        ConterInfo.ConterMagnitudeInfo.ColorInfos(2).R = 128
        ConterInfo.ConterMagnitudeInfo.ColorInfos(2).G = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(2).B = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(2).Scale = 60
        ConterInfo.ConterMagnitudeInfo.ColorInfos(3).R = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(3).G = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(3).B = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(3).Scale = 90
        ConterInfo.ConterMagnitudeInfo.ColorInfos(4).R = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(4).G = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(4).B = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(4).Scale = 120
        ConterInfo.ConterMagnitudeInfo.ColorInfos(5).R = 255
        ConterInfo.ConterMagnitudeInfo.ColorInfos(5).G = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(5).B = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(5).Scale = 150
        ConterInfo.ConterMagnitudeInfo.ColorInfos(6).R = 128
        ConterInfo.ConterMagnitudeInfo.ColorInfos(6).G = 0
        ConterInfo.ConterMagnitudeInfo.ColorInfos(6).B = 128
        ConterInfo.ConterMagnitudeInfo.ColorInfos(6).Scale = 180

        ' Min, Max and Bad colors are the common set used by most groups: brown-toned Min, dark
        ' purple Max and gray Bad.
        ConterInfo.ConterMagnitudeInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterMagnitudeInfo.MinColorInfo.R = 128
        ConterInfo.ConterMagnitudeInfo.MinColorInfo.G = 64
        ConterInfo.ConterMagnitudeInfo.MinColorInfo.B = 0

        ConterInfo.ConterMagnitudeInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterMagnitudeInfo.MaxColorInfo.R = 64
        ConterInfo.ConterMagnitudeInfo.MaxColorInfo.G = 0
        ConterInfo.ConterMagnitudeInfo.MaxColorInfo.B = 64

        ConterInfo.ConterMagnitudeInfo.BadColorFilter = 9999
        ConterInfo.ConterMagnitudeInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterMagnitudeInfo.BadColorInfo.R = 192
        ConterInfo.ConterMagnitudeInfo.BadColorInfo.G = 192
        ConterInfo.ConterMagnitudeInfo.BadColorInfo.B = 192

        ConterInfo.ConterMagnitudeInfo.ConterLinePattern = -1

        ' StreamWise is a copy of the Magnitude block, with its unit in cm/s and contour lines
        ' off.
        ConterInfo.ConterStreamWiseInfo.UseConterLine = False
        ConterInfo.ConterStreamWiseInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterStreamWiseInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Same 0 to 180 scale in steps of 30 and the same colors as Magnitude, including the green
        ' stop at 90.
        ConterInfo.ConterStreamWiseInfo.ColorInfos(0).R = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(0).G = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(0).B = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(1).R = 128
        ConterInfo.ConterStreamWiseInfo.ColorInfos(1).G = 128
        ConterInfo.ConterStreamWiseInfo.ColorInfos(1).B = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(1).Scale = 30
        ConterInfo.ConterStreamWiseInfo.ColorInfos(2).R = 128
        ConterInfo.ConterStreamWiseInfo.ColorInfos(2).G = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(2).B = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(2).Scale = 60
        ConterInfo.ConterStreamWiseInfo.ColorInfos(3).R = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(3).G = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(3).B = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(3).Scale = 90
        ConterInfo.ConterStreamWiseInfo.ColorInfos(4).R = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(4).G = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(4).B = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(4).Scale = 120
        ConterInfo.ConterStreamWiseInfo.ColorInfos(5).R = 255
        ConterInfo.ConterStreamWiseInfo.ColorInfos(5).G = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(5).B = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(5).Scale = 150
        ConterInfo.ConterStreamWiseInfo.ColorInfos(6).R = 128
        ConterInfo.ConterStreamWiseInfo.ColorInfos(6).G = 0
        ConterInfo.ConterStreamWiseInfo.ColorInfos(6).B = 128
        ConterInfo.ConterStreamWiseInfo.ColorInfos(6).Scale = 180

        ConterInfo.ConterStreamWiseInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterStreamWiseInfo.MinColorInfo.R = 128
        ConterInfo.ConterStreamWiseInfo.MinColorInfo.G = 64
        ConterInfo.ConterStreamWiseInfo.MinColorInfo.B = 0

        ConterInfo.ConterStreamWiseInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterStreamWiseInfo.MaxColorInfo.R = 64
        ConterInfo.ConterStreamWiseInfo.MaxColorInfo.G = 0
        ConterInfo.ConterStreamWiseInfo.MaxColorInfo.B = 64

        ConterInfo.ConterStreamWiseInfo.BadColorFilter = 9999
        ConterInfo.ConterStreamWiseInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterStreamWiseInfo.BadColorInfo.R = 192
        ConterInfo.ConterStreamWiseInfo.BadColorInfo.G = 192
        ConterInfo.ConterStreamWiseInfo.BadColorInfo.B = 192

        ConterInfo.ConterStreamWiseInfo.ConterLinePattern = -1

        ' Vertical and ErrorVelocity use a much narrower symmetric range than North and East. The
        ' unit text is still cm/s.
        ConterInfo.ConterVerticalInfo.UseConterLine = False
        ConterInfo.ConterVerticalInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterVerticalInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops run from -6 to 6 in steps of 2, so each band is 2 wide against 50 for North. The
        ' stop at 0 is green 0,255,0 rather than white, so the zero color here differs from North
        ' and East.
        ConterInfo.ConterVerticalInfo.ColorInfos(0).R = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(0).G = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(0).B = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(0).Scale = -6
        ConterInfo.ConterVerticalInfo.ColorInfos(1).R = 128
        ConterInfo.ConterVerticalInfo.ColorInfos(1).G = 128
        ConterInfo.ConterVerticalInfo.ColorInfos(1).B = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(1).Scale = -4
        ConterInfo.ConterVerticalInfo.ColorInfos(2).R = 128
        ConterInfo.ConterVerticalInfo.ColorInfos(2).G = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(2).B = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(2).Scale = -2
        ConterInfo.ConterVerticalInfo.ColorInfos(3).R = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(3).G = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(3).B = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(3).Scale = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(4).R = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(4).G = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(4).B = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(4).Scale = 2
        ConterInfo.ConterVerticalInfo.ColorInfos(5).R = 255
        ConterInfo.ConterVerticalInfo.ColorInfos(5).G = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(5).B = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(5).Scale = 4
        ConterInfo.ConterVerticalInfo.ColorInfos(6).R = 128
        ConterInfo.ConterVerticalInfo.ColorInfos(6).G = 0
        ConterInfo.ConterVerticalInfo.ColorInfos(6).B = 128
        ConterInfo.ConterVerticalInfo.ColorInfos(6).Scale = 6

        ' Min, Max and Bad follow the common set, so only the stops and their scale distinguish
        ' this group visually from Magnitude.
        ConterInfo.ConterVerticalInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterVerticalInfo.MinColorInfo.R = 128
        ConterInfo.ConterVerticalInfo.MinColorInfo.G = 64
        ConterInfo.ConterVerticalInfo.MinColorInfo.B = 0

        ConterInfo.ConterVerticalInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterVerticalInfo.MaxColorInfo.R = 64
        ConterInfo.ConterVerticalInfo.MaxColorInfo.G = 0
        ConterInfo.ConterVerticalInfo.MaxColorInfo.B = 64

        ConterInfo.ConterVerticalInfo.BadColorFilter = 9999
        ConterInfo.ConterVerticalInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterVerticalInfo.BadColorInfo.R = 192
        ConterInfo.ConterVerticalInfo.BadColorInfo.G = 192
        ConterInfo.ConterVerticalInfo.BadColorInfo.B = 192

        ConterInfo.ConterVerticalInfo.ConterLinePattern = -1

        ' ErrorVelocity copies the Vertical block exactly, including the -6 to 6 range.
        ConterInfo.ConterErrorVelocityInfo.UseConterLine = False
        ConterInfo.ConterErrorVelocityInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterErrorVelocityInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Seven stops at -6, -4, -2, 0, 2, 4 and 6, with the same colors as Vertical. Changing one
        ' of these groups does not change the other.
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(0).R = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(0).G = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(0).B = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(0).Scale = -6
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(1).R = 128
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(1).G = 128
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(1).B = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(1).Scale = -4
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(2).R = 128
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(2).G = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(2).B = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(2).Scale = -2
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(3).R = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(3).G = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(3).B = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(3).Scale = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(4).R = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(4).G = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(4).B = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(4).Scale = 2
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(5).R = 255
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(5).G = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(5).B = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(5).Scale = 4
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(6).R = 128
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(6).G = 0
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(6).B = 128
        ConterInfo.ConterErrorVelocityInfo.ColorInfos(6).Scale = 6

        ConterInfo.ConterErrorVelocityInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterErrorVelocityInfo.MinColorInfo.R = 128
        ConterInfo.ConterErrorVelocityInfo.MinColorInfo.G = 64
        ConterInfo.ConterErrorVelocityInfo.MinColorInfo.B = 0

        ConterInfo.ConterErrorVelocityInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterErrorVelocityInfo.MaxColorInfo.R = 64
        ConterInfo.ConterErrorVelocityInfo.MaxColorInfo.G = 0
        ConterInfo.ConterErrorVelocityInfo.MaxColorInfo.B = 64

        ConterInfo.ConterErrorVelocityInfo.BadColorFilter = 9999
        ConterInfo.ConterErrorVelocityInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterErrorVelocityInfo.BadColorInfo.R = 192
        ConterInfo.ConterErrorVelocityInfo.BadColorInfo.G = 192
        ConterInfo.ConterErrorVelocityInfo.BadColorInfo.B = 192

        ConterInfo.ConterErrorVelocityInfo.ConterLinePattern = -1

        ' PersentGood is the only group with "%" as its unit, and its whole color scheme differs
        ' from the velocity groups.
        ConterInfo.ConterPersentGoodInfo.UseConterLine = False
        ConterInfo.ConterPersentGoodInfo.UnitText = "%"
        For i As Integer = 0 To 6
            ConterInfo.ConterPersentGoodInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops go from black at 0 through dark blue, blue, green, yellow and orange to red at
        ' 100. The steps are uneven, 16 or 17 wide (0, 16, 33, 49, 66, 82, 100), so the seven
        ' stops split 0 to 100 into six nearly equal bands.
        ConterInfo.ConterPersentGoodInfo.ColorInfos(0).R = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(0).G = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(0).B = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(1).R = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(1).G = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(1).B = 160
        ConterInfo.ConterPersentGoodInfo.ColorInfos(1).Scale = 16
        ConterInfo.ConterPersentGoodInfo.ColorInfos(2).R = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(2).G = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(2).B = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(2).Scale = 33
        ConterInfo.ConterPersentGoodInfo.ColorInfos(3).R = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(3).G = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(3).B = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(3).Scale = 49
        ConterInfo.ConterPersentGoodInfo.ColorInfos(4).R = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(4).G = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(4).B = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(4).Scale = 66
        ConterInfo.ConterPersentGoodInfo.ColorInfos(5).R = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(5).G = 128
        ConterInfo.ConterPersentGoodInfo.ColorInfos(5).B = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(5).Scale = 82
        ConterInfo.ConterPersentGoodInfo.ColorInfos(6).R = 255
        ConterInfo.ConterPersentGoodInfo.ColorInfos(6).G = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(6).B = 0
        ConterInfo.ConterPersentGoodInfo.ColorInfos(6).Scale = 100

        ' Min is gray 192,192,192 here, the same RGB that most other groups use for Bad, so in
        ' this group gray marks the Min color and not the Bad one.
        ConterInfo.ConterPersentGoodInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterPersentGoodInfo.MinColorInfo.R = 192
        ConterInfo.ConterPersentGoodInfo.MinColorInfo.G = 192
        ConterInfo.ConterPersentGoodInfo.MinColorInfo.B = 192

        ' Max is magenta 255,0,255 instead of the common dark purple.
        ConterInfo.ConterPersentGoodInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterPersentGoodInfo.MaxColorInfo.R = 255
        ConterInfo.ConterPersentGoodInfo.MaxColorInfo.G = 0
        ConterInfo.ConterPersentGoodInfo.MaxColorInfo.B = 255

        ' The filter value stays 9999, but the Bad color is violet 128,0,255, unlike the gray used
        ' by most groups.
        ConterInfo.ConterPersentGoodInfo.BadColorFilter = 9999
        ConterInfo.ConterPersentGoodInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterPersentGoodInfo.BadColorInfo.R = 128
        ConterInfo.ConterPersentGoodInfo.BadColorInfo.G = 0
        ConterInfo.ConterPersentGoodInfo.BadColorInfo.B = 255

        ConterInfo.ConterPersentGoodInfo.ConterLinePattern = -1

        ' Corrilation uses "Count" as its unit, as Echo does, but its stops and Min, Max and Bad
        ' colors are its own.
        ConterInfo.ConterCorrilationInfo.UseConterLine = False
        ConterInfo.ConterCorrilationInfo.UnitText = "Count"
        For i As Integer = 0 To 6
            ConterInfo.ConterCorrilationInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops are spaced unevenly: black at 0, then blue at 40, then every 20 up to brown
        ' 128,64,0 at 140. The first band is therefore twice as wide as each later one.
        ConterInfo.ConterCorrilationInfo.ColorInfos(0).R = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(0).G = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(0).B = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(1).R = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(1).G = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(1).B = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(1).Scale = 40
        ConterInfo.ConterCorrilationInfo.ColorInfos(2).R = 128
        ConterInfo.ConterCorrilationInfo.ColorInfos(2).G = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(2).B = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(2).Scale = 60
        ConterInfo.ConterCorrilationInfo.ColorInfos(3).R = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(3).G = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(3).B = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(3).Scale = 80
        ConterInfo.ConterCorrilationInfo.ColorInfos(4).R = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(4).G = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(4).B = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(4).Scale = 100
        ConterInfo.ConterCorrilationInfo.ColorInfos(5).R = 255
        ConterInfo.ConterCorrilationInfo.ColorInfos(5).G = 128
        ConterInfo.ConterCorrilationInfo.ColorInfos(5).B = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(5).Scale = 120
        ConterInfo.ConterCorrilationInfo.ColorInfos(6).R = 128
        ConterInfo.ConterCorrilationInfo.ColorInfos(6).G = 64
        ConterInfo.ConterCorrilationInfo.ColorInfos(6).B = 0
        ConterInfo.ConterCorrilationInfo.ColorInfos(6).Scale = 140

        ' Min is white and Max is red 255,0,0. The top stop, brown 128,64,0, has the same RGB that
        ' other groups use as their Min color.
        ConterInfo.ConterCorrilationInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterCorrilationInfo.MinColorInfo.R = 255
        ConterInfo.ConterCorrilationInfo.MinColorInfo.G = 255
        ConterInfo.ConterCorrilationInfo.MinColorInfo.B = 255

        ConterInfo.ConterCorrilationInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterCorrilationInfo.MaxColorInfo.R = 255
        ConterInfo.ConterCorrilationInfo.MaxColorInfo.G = 0
        ConterInfo.ConterCorrilationInfo.MaxColorInfo.B = 0

        ConterInfo.ConterCorrilationInfo.BadColorFilter = 9999
        ' Bad is magenta 255,0,255, the same RGB that PersentGood uses for its Max.
        ConterInfo.ConterCorrilationInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterCorrilationInfo.BadColorInfo.R = 255
        ConterInfo.ConterCorrilationInfo.BadColorInfo.G = 0
        ConterInfo.ConterCorrilationInfo.BadColorInfo.B = 255

        ConterInfo.ConterCorrilationInfo.ConterLinePattern = -1

        ' Echo shares the "Count" unit with Corrilation but uses the common Min, Max and Bad
        ' colors and a wider scale.
        ConterInfo.ConterEchoInfo.UseConterLine = False
        ConterInfo.ConterEchoInfo.UnitText = "Count"
        For i As Integer = 0 To 6
            ConterInfo.ConterEchoInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops rise evenly by 35 from 0 to 210. The colors match Magnitude's sequence: blue,
        ' light blue, pale cyan, green, yellow, red, dark purple.
        ConterInfo.ConterEchoInfo.ColorInfos(0).R = 0
        ConterInfo.ConterEchoInfo.ColorInfos(0).G = 0
        ConterInfo.ConterEchoInfo.ColorInfos(0).B = 255
        ConterInfo.ConterEchoInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterEchoInfo.ColorInfos(1).R = 128
        ConterInfo.ConterEchoInfo.ColorInfos(1).G = 128
        ConterInfo.ConterEchoInfo.ColorInfos(1).B = 255
        ConterInfo.ConterEchoInfo.ColorInfos(1).Scale = 35
        ConterInfo.ConterEchoInfo.ColorInfos(2).R = 128
        ConterInfo.ConterEchoInfo.ColorInfos(2).G = 255
        ConterInfo.ConterEchoInfo.ColorInfos(2).B = 255
        ConterInfo.ConterEchoInfo.ColorInfos(2).Scale = 70
        ConterInfo.ConterEchoInfo.ColorInfos(3).R = 0
        ConterInfo.ConterEchoInfo.ColorInfos(3).G = 255
        ConterInfo.ConterEchoInfo.ColorInfos(3).B = 0
        ConterInfo.ConterEchoInfo.ColorInfos(3).Scale = 105
        ConterInfo.ConterEchoInfo.ColorInfos(4).R = 255
        ConterInfo.ConterEchoInfo.ColorInfos(4).G = 255
        ConterInfo.ConterEchoInfo.ColorInfos(4).B = 0
        ConterInfo.ConterEchoInfo.ColorInfos(4).Scale = 140
        ConterInfo.ConterEchoInfo.ColorInfos(5).R = 255
        ConterInfo.ConterEchoInfo.ColorInfos(5).G = 0
        ConterInfo.ConterEchoInfo.ColorInfos(5).B = 0
        ConterInfo.ConterEchoInfo.ColorInfos(5).Scale = 175
        ConterInfo.ConterEchoInfo.ColorInfos(6).R = 128
        ConterInfo.ConterEchoInfo.ColorInfos(6).G = 0
        ConterInfo.ConterEchoInfo.ColorInfos(6).B = 128
        ConterInfo.ConterEchoInfo.ColorInfos(6).Scale = 210

        ConterInfo.ConterEchoInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterEchoInfo.MinColorInfo.R = 128
        ConterInfo.ConterEchoInfo.MinColorInfo.G = 64
        ConterInfo.ConterEchoInfo.MinColorInfo.B = 0

        ConterInfo.ConterEchoInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterEchoInfo.MaxColorInfo.R = 64
        ConterInfo.ConterEchoInfo.MaxColorInfo.G = 0
        ConterInfo.ConterEchoInfo.MaxColorInfo.B = 64

        ConterInfo.ConterEchoInfo.BadColorFilter = 9999
        ConterInfo.ConterEchoInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterEchoInfo.BadColorInfo.R = 192
        ConterInfo.ConterEchoInfo.BadColorInfo.G = 192
        ConterInfo.ConterEchoInfo.BadColorInfo.B = 192

        ConterInfo.ConterEchoInfo.ConterLinePattern = -1

        ' The ABT group uses "ABT" as its unit text, the only group whose unit matches its own
        ' name.
        ConterInfo.ConterABTInfo.UseConterLine = False
        ConterInfo.ConterABTInfo.UnitText = "ABT"
        For i As Integer = 0 To 6
            ConterInfo.ConterABTInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops rise by 20 from 0 to 120, with the same color sequence as Magnitude and Echo.
        ConterInfo.ConterABTInfo.ColorInfos(0).R = 0
        ConterInfo.ConterABTInfo.ColorInfos(0).G = 0
        ConterInfo.ConterABTInfo.ColorInfos(0).B = 255
        ConterInfo.ConterABTInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterABTInfo.ColorInfos(1).R = 128
        ConterInfo.ConterABTInfo.ColorInfos(1).G = 128
        ConterInfo.ConterABTInfo.ColorInfos(1).B = 255
        ConterInfo.ConterABTInfo.ColorInfos(1).Scale = 20
        ConterInfo.ConterABTInfo.ColorInfos(2).R = 128
        ConterInfo.ConterABTInfo.ColorInfos(2).G = 255
        ConterInfo.ConterABTInfo.ColorInfos(2).B = 255
        ConterInfo.ConterABTInfo.ColorInfos(2).Scale = 40
        ConterInfo.ConterABTInfo.ColorInfos(3).R = 0
        ConterInfo.ConterABTInfo.ColorInfos(3).G = 255
        ConterInfo.ConterABTInfo.ColorInfos(3).B = 0
        ConterInfo.ConterABTInfo.ColorInfos(3).Scale = 60
        ConterInfo.ConterABTInfo.ColorInfos(4).R = 255
        ConterInfo.ConterABTInfo.ColorInfos(4).G = 255
        ConterInfo.ConterABTInfo.ColorInfos(4).B = 0
        ConterInfo.ConterABTInfo.ColorInfos(4).Scale = 80
        ConterInfo.ConterABTInfo.ColorInfos(5).R = 255
        ConterInfo.ConterABTInfo.ColorInfos(5).G = 0
        ConterInfo.ConterABTInfo.ColorInfos(5).B = 0
        ConterInfo.ConterABTInfo.ColorInfos(5).Scale = 100
        ConterInfo.ConterABTInfo.ColorInfos(6).R = 128
        ConterInfo.ConterABTInfo.ColorInfos(6).G = 0
        ConterInfo.ConterABTInfo.ColorInfos(6).B = 128
        ConterInfo.ConterABTInfo.ColorInfos(6).Scale = 120

        ConterInfo.ConterABTInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterABTInfo.MinColorInfo.R = 128
        ConterInfo.ConterABTInfo.MinColorInfo.G = 64
        ConterInfo.ConterABTInfo.MinColorInfo.B = 0

        ' Max is pink 255,128,192, the only group with this color. Min and Bad stay at the common
        ' brown-toned and gray values.
        ConterInfo.ConterABTInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterABTInfo.MaxColorInfo.R = 255
        ConterInfo.ConterABTInfo.MaxColorInfo.G = 128
        ConterInfo.ConterABTInfo.MaxColorInfo.B = 192

        ConterInfo.ConterABTInfo.BadColorFilter = 9999
        ConterInfo.ConterABTInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterABTInfo.BadColorInfo.R = 192
        ConterInfo.ConterABTInfo.BadColorInfo.G = 192
        ConterInfo.ConterABTInfo.BadColorInfo.B = 192

        ConterInfo.ConterABTInfo.ConterLinePattern = -1

        ' WaterFlux has the widest range of any group. Its unit text is cm/s, like the velocity
        ' groups.
        ConterInfo.ConterWaterFluxInfo.UseConterLine = False
        ConterInfo.ConterWaterFluxInfo.UnitText = "cm/s"
        For i As Integer = 0 To 6
            ConterInfo.ConterWaterFluxInfo.ColorInfos(i) = New ColorGradationInfo
        Next i

        ' Stops rise by 50 from 0 to 300, so each of the six bands spans 50 units. The colors
        ' repeat the Magnitude sequence.
        ConterInfo.ConterWaterFluxInfo.ColorInfos(0).R = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(0).G = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(0).B = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(0).Scale = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(1).R = 128
        ConterInfo.ConterWaterFluxInfo.ColorInfos(1).G = 128
        ConterInfo.ConterWaterFluxInfo.ColorInfos(1).B = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(1).Scale = 50
        ConterInfo.ConterWaterFluxInfo.ColorInfos(2).R = 128
        ConterInfo.ConterWaterFluxInfo.ColorInfos(2).G = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(2).B = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(2).Scale = 100
        ConterInfo.ConterWaterFluxInfo.ColorInfos(3).R = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(3).G = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(3).B = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(3).Scale = 150
        ConterInfo.ConterWaterFluxInfo.ColorInfos(4).R = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(4).G = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(4).B = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(4).Scale = 200
        ConterInfo.ConterWaterFluxInfo.ColorInfos(5).R = 255
        ConterInfo.ConterWaterFluxInfo.ColorInfos(5).G = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(5).B = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(5).Scale = 250
        ConterInfo.ConterWaterFluxInfo.ColorInfos(6).R = 128
        ConterInfo.ConterWaterFluxInfo.ColorInfos(6).G = 0
        ConterInfo.ConterWaterFluxInfo.ColorInfos(6).B = 128
        ConterInfo.ConterWaterFluxInfo.ColorInfos(6).Scale = 300

        ' Min, Max and Bad use the common set, so apart from its scale this group looks identical
        ' to Magnitude, StreamWise and Echo.
        ConterInfo.ConterWaterFluxInfo.MinColorInfo = New ColorInfo
        ConterInfo.ConterWaterFluxInfo.MinColorInfo.R = 128
        ConterInfo.ConterWaterFluxInfo.MinColorInfo.G = 64
        ConterInfo.ConterWaterFluxInfo.MinColorInfo.B = 0

        ConterInfo.ConterWaterFluxInfo.MaxColorInfo = New ColorInfo
        ConterInfo.ConterWaterFluxInfo.MaxColorInfo.R = 64
        ConterInfo.ConterWaterFluxInfo.MaxColorInfo.G = 0
        ConterInfo.ConterWaterFluxInfo.MaxColorInfo.B = 64

        ConterInfo.ConterWaterFluxInfo.BadColorFilter = 9999
        ConterInfo.ConterWaterFluxInfo.BadColorInfo = New ColorInfo
        ConterInfo.ConterWaterFluxInfo.BadColorInfo.R = 192
        ConterInfo.ConterWaterFluxInfo.BadColorInfo.G = 192
        ConterInfo.ConterWaterFluxInfo.BadColorInfo.B = 192

        ' Last assignment in the sub. After this line every one of the eleven groups has its unit,
        ' seven stops, three extra colors, filter value and line pattern set. Nothing is
        ' validated, so ordering or range checks on Scale, if any, happen wherever these settings
        ' are read.
        ConterInfo.ConterWaterFluxInfo.ConterLinePattern = -1

    End Sub

End Module
