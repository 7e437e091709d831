' Builds the default drawing settings for the track/vector picture and for the time-series vector
' form. Each initializer creates a fresh shared object (TrackVectorInfo or TsVectorFormInfo) and
' fills it with fixed values, so any settings it held before the call are lost. Every colour scale
' here is built the same way: seven ColorGradationInfo stops with rising Scale values, then
' separate Min, Max and Bad colours, a BadColorFilter of 9999 and a line width. Apart from the
' font-name and title resources, neither method reads any input, so calling one twice gives the
' same state.
Imports ADCP_File_Input.adcp_file_reader
Imports ADCP_File_Input.adcp_file_reader.DATA_TYPE_ID
Imports ADCP_File_Input.adcp_file_reader.PD11
Imports ADCP_MOVING_AVERAGE_10.ADCP_Volt_Moving_Avarage
Imports System.Collections.Concurrent
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Security.Cryptography.X509Certificates
Imports VAt.MainFormDelegate
Imports VAt.OpenFileDialogMultiFilter

Partial Public Module MainFormAction

    ''' <summary>
    ''' Replaces TrackVectorInfo with a new instance and sets defaults for rotation, arrows,
    ''' margins, the GGA, BT and VTG track lines, four colour scales (ABT, vector, bed vector, point
    ''' cloud) and the label fonts. It also sets TrackLineInfoList to Nothing. Anything stored
    ''' earlier in either shared object is discarded, so settings a user changed must be reapplied
    ''' after this runs.
    ''' </summary>
    Sub InitializeTrackVectorInfoClass()
        TrackVectorInfo = New TrackVectorPictureInfoClass
        TrackVectorInfo.VectorRotate = 0.0#
        ' Arrow heads start disabled, but the arrow width (5) and angle (15) still get values, so
        ' they are set even while arrows are off.
        TrackVectorInfo.IsUseVectorArrow = False
        TrackVectorInfo.VectorArrowWidth = 5.0#
        TrackVectorInfo.VectorArrowDegrees = 15.0#

        ' Both margins get the same value, 50, so the picture starts with equal spacing vertically
        ' and horizontally.
        TrackVectorInfo.MarginUD = 50
        TrackVectorInfo.MarginLR = 50

        ' The GGA, BT and VTG track lines each get their own colour and the same 2.0 width.
        TrackVectorInfo.TrackLineColorGGA = Color.Red
        TrackVectorInfo.TrackLineWidthGGA = 2.0#

        TrackVectorInfo.TrackLineColorBT = Color.Orange
        TrackVectorInfo.TrackLineWidthBT = 2.0#

        ' The colour-scaled ABT line is off by default, yet its full colour scale is still built
        ' below so it is ready if the flag is turned on.
        TrackVectorInfo.IsUseTrackLineABT = False

        ' Both drag offsets start at zero, so a new object carries no offset from earlier
        ' dragging.
        TrackVectorInfo.DragOffsetX = 0
        TrackVectorInfo.DragOffsetY = 0

        ' The three-argument Color.FromArgb reads its arguments as red, green and blue with alpha
        ' fixed at 255, so this is an opaque (0,192,0).
        TrackVectorInfo.TrackLineColorVTG = Color.FromArgb(0, 192, 0)
        TrackVectorInfo.TrackLineWidthVTG = 2.0#

        ' ABT colour scale: a new CommonDrawInfoClass whose stops run blue, light blue, light
        ' cyan, green, yellow, red, purple. ContourLine use is off, and the unit text is "ABT".
        TrackVectorInfo.TrackLineColorInfoABT = New CommonDrawInfoClass
        TrackVectorInfo.TrackLineColorInfoABT.UnitText = "ABT"
        TrackVectorInfo.TrackLineColorInfoABT.UseConterLine = False

        ' All seven slots 0 to 6 get a fresh ColorGradationInfo before any R, G, B or Scale is
        ' written. The index range assumes ColorInfos already has room for at least seven entries.
        For colorCounter As Integer = 0 To 6
            TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(colorCounter) = New ColorGradationInfo()
        Next

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(0).R = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(0).G = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(0).B = 255
        ' In this scale Scale rises by 20 per stop, so stop n sits at 20 × n. For example, stop 3
        ' (green) is at 60 and stop 6 (purple) is at 120.
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(0).Scale = 0

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(1).R = 128
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(1).G = 128
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(1).B = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(1).Scale = 20

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(2).R = 128
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(2).G = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(2).B = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(2).Scale = 40

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(3).R = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(3).G = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(3).B = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(3).Scale = 60

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(4).R = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(4).G = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(4).B = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(4).Scale = 80

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(5).R = 255
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(5).G = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(5).B = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(5).Scale = 100

        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(6).R = 128
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(6).G = 0
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(6).B = 128
        TrackVectorInfo.TrackLineColorInfoABT.ColorInfos(6).Scale = 120

        ' The Min and Max colours are set separately from the seven stops: (128,64,0) and
        ' (255,128,192) for ABT.
        TrackVectorInfo.TrackLineColorInfoABT.MinColorInfo = New ColorInfo
        TrackVectorInfo.TrackLineColorInfoABT.MinColorInfo.R = 128
        TrackVectorInfo.TrackLineColorInfoABT.MinColorInfo.G = 64
        TrackVectorInfo.TrackLineColorInfoABT.MinColorInfo.B = 0

        TrackVectorInfo.TrackLineColorInfoABT.MaxColorInfo = New ColorInfo
        TrackVectorInfo.TrackLineColorInfoABT.MaxColorInfo.R = 255
        TrackVectorInfo.TrackLineColorInfoABT.MaxColorInfo.G = 128
        TrackVectorInfo.TrackLineColorInfoABT.MaxColorInfo.B = 192

        ' BadColorFilter takes the same value, 9999, in all four scales built by this module.
        TrackVectorInfo.TrackLineColorInfoABT.BadColorFilter = 9999

        ' For ABT the bad colour is light grey (192,192,192), while the other three scales use
        ' white.
        TrackVectorInfo.TrackLineColorInfoABT.BadColorInfo = New ColorInfo
        TrackVectorInfo.TrackLineColorInfoABT.BadColorInfo.R = 192
        TrackVectorInfo.TrackLineColorInfoABT.BadColorInfo.G = 192
        TrackVectorInfo.TrackLineColorInfoABT.BadColorInfo.B = 192

        ' The ABT line is drawn 5 wide, wider than the 2.0 used for the plain GGA, BT and VTG
        ' lines.
        TrackVectorInfo.TrackLineColorInfoABT.LineWidth = 5

        ' Vector colour scale in cm/s. It uses the same seven stop colours as ABT, but Scale steps
        ' by 10 from 0 to 60. For example, stop 5 (red) is at 50.
        TrackVectorInfo.VectorLineColorInfo = New CommonDrawInfoClass
        TrackVectorInfo.VectorLineColorInfo.UnitText = "cm/s"
        TrackVectorInfo.VectorLineColorInfo.UseConterLine = False

        For colorCounter As Integer = 0 To 6
            TrackVectorInfo.VectorLineColorInfo.ColorInfos(colorCounter) = New ColorGradationInfo()
        Next

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(0).R = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(0).G = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(0).B = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(0).Scale = 0

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(1).R = 128
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(1).G = 128
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(1).B = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(1).Scale = 10

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(2).R = 128
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(2).G = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(2).B = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(2).Scale = 20

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(3).R = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(3).G = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(3).B = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(3).Scale = 30

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(4).R = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(4).G = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(4).B = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(4).Scale = 40

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(5).R = 255
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(5).G = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(5).B = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(5).Scale = 50

        TrackVectorInfo.VectorLineColorInfo.ColorInfos(6).R = 128
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(6).G = 0
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(6).B = 128
        TrackVectorInfo.VectorLineColorInfo.ColorInfos(6).Scale = 60

        ' The vector Min colour (64,0,255) and Max colour (64,0,64) are reused unchanged by the
        ' bed vector scale and by the time-series vector scale.
        TrackVectorInfo.VectorLineColorInfo.MinColorInfo = New ColorInfo
        TrackVectorInfo.VectorLineColorInfo.MinColorInfo.R = 64
        TrackVectorInfo.VectorLineColorInfo.MinColorInfo.G = 0
        TrackVectorInfo.VectorLineColorInfo.MinColorInfo.B = 255

        TrackVectorInfo.VectorLineColorInfo.MaxColorInfo = New ColorInfo
        TrackVectorInfo.VectorLineColorInfo.MaxColorInfo.R = 64
        TrackVectorInfo.VectorLineColorInfo.MaxColorInfo.G = 0
        TrackVectorInfo.VectorLineColorInfo.MaxColorInfo.B = 64

        TrackVectorInfo.VectorLineColorInfo.BadColorFilter = 9999

        TrackVectorInfo.VectorLineColorInfo.BadColorInfo = New ColorInfo
        TrackVectorInfo.VectorLineColorInfo.BadColorInfo.R = 255
        TrackVectorInfo.VectorLineColorInfo.BadColorInfo.G = 255
        TrackVectorInfo.VectorLineColorInfo.BadColorInfo.B = 255

        ' Vector lines are drawn 1 wide in this picture, compared with 2 in the time-series form.
        TrackVectorInfo.VectorLineColorInfo.LineWidth = 1

        ' Bed vector colour scale, also in cm/s. It repeats the vector scale's colours, Min, Max
        ' and bad colour, but Scale steps by only 1 from 0 to 6. For example, stop 4 (yellow) is
        ' at 4.
        TrackVectorInfo.BedVectorLineColorInfo = New CommonDrawInfoClass
        TrackVectorInfo.BedVectorLineColorInfo.UnitText = "cm/s"
        TrackVectorInfo.BedVectorLineColorInfo.UseConterLine = False

        For colorCounter As Integer = 0 To 6
            TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(colorCounter) = New ColorGradationInfo()
        Next

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(0).R = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(0).G = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(0).B = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(0).Scale = 0

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(1).R = 128
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(1).G = 128
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(1).B = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(1).Scale = 1

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(2).R = 128
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(2).G = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(2).B = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(2).Scale = 2

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(3).R = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(3).G = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(3).B = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(3).Scale = 3

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(4).R = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(4).G = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(4).B = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(4).Scale = 4

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(5).R = 255
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(5).G = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(5).B = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(5).Scale = 5

        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(6).R = 128
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(6).G = 0
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(6).B = 128
        TrackVectorInfo.BedVectorLineColorInfo.ColorInfos(6).Scale = 6

        TrackVectorInfo.BedVectorLineColorInfo.MinColorInfo = New ColorInfo
        TrackVectorInfo.BedVectorLineColorInfo.MinColorInfo.R = 64
        TrackVectorInfo.BedVectorLineColorInfo.MinColorInfo.G = 0
        TrackVectorInfo.BedVectorLineColorInfo.MinColorInfo.B = 255

        TrackVectorInfo.BedVectorLineColorInfo.MaxColorInfo = New ColorInfo
        TrackVectorInfo.BedVectorLineColorInfo.MaxColorInfo.R = 64
        TrackVectorInfo.BedVectorLineColorInfo.MaxColorInfo.G = 0
        TrackVectorInfo.BedVectorLineColorInfo.MaxColorInfo.B = 64

        TrackVectorInfo.BedVectorLineColorInfo.BadColorFilter = 9999

        TrackVectorInfo.BedVectorLineColorInfo.BadColorInfo = New ColorInfo
        TrackVectorInfo.BedVectorLineColorInfo.BadColorInfo.R = 255
        TrackVectorInfo.BedVectorLineColorInfo.BadColorInfo.G = 255
        TrackVectorInfo.BedVectorLineColorInfo.BadColorInfo.B = 255

        TrackVectorInfo.BedVectorLineColorInfo.LineWidth = 1


        ' All five label font names come from the TEXT_DEFAULT_FONTNAME resource and all sizes are
        ' 8. Changing that resource therefore changes every axis and legend font default at once.
        TrackVectorInfo.YTitleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        TrackVectorInfo.YTitleLabelFontSize = 8

        TrackVectorInfo.YScaleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        TrackVectorInfo.YScaleLabelFontSize = 8

        TrackVectorInfo.XTitleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        TrackVectorInfo.XTitleLabelFontSize = 8

        TrackVectorInfo.XScaleLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        TrackVectorInfo.XScaleLabelFontSize = 8

        TrackVectorInfo.LegendLabelFontName = My.Resources.TEXT_DEFAULT_FONTNAME
        TrackVectorInfo.LegendLabelFontSize = 8

        ' Track-line colouring starts disabled, and TrackLineInfoList is cleared at the same
        ' point. A list left from before the reset does not carry over.
        TrackVectorInfo.CanUseTrackLineColor = False
        TrackLineInfoList = Nothing

        ' Point-cloud colour scale in metres. Its stops run dark red, red, orange, yellow, green,
        ' light cyan, blue, the reverse direction from the other three scales. Scale steps by 1
        ' from 0 to 6.
        TrackVectorInfo.PointCloudColorInfo = New CommonDrawInfoClass
        TrackVectorInfo.PointCloudColorInfo.UnitText = "m"
        TrackVectorInfo.PointCloudColorInfo.UseConterLine = False

        For colorCounter As Integer = 0 To 6
            TrackVectorInfo.PointCloudColorInfo.ColorInfos(colorCounter) = New ColorGradationInfo()
        Next

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(0).R = 192
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(0).G = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(0).B = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(0).Scale = 0

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(1).R = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(1).G = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(1).B = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(1).Scale = 1

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(2).R = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(2).G = 128
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(2).B = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(2).Scale = 2

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(3).R = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(3).G = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(3).B = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(3).Scale = 3

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(4).R = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(4).G = 192
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(4).B = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(4).Scale = 4

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(5).R = 128
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(5).G = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(5).B = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(5).Scale = 5

        TrackVectorInfo.PointCloudColorInfo.ColorInfos(6).R = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(6).G = 0
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(6).B = 255
        TrackVectorInfo.PointCloudColorInfo.ColorInfos(6).Scale = 6

        ' The point-cloud Min colour is (128,64,0), the same as ABT's, and its Max colour is dark
        ' blue (0,0,128).
        TrackVectorInfo.PointCloudColorInfo.MinColorInfo = New ColorInfo
        TrackVectorInfo.PointCloudColorInfo.MinColorInfo.R = 128
        TrackVectorInfo.PointCloudColorInfo.MinColorInfo.G = 64
        TrackVectorInfo.PointCloudColorInfo.MinColorInfo.B = 0

        TrackVectorInfo.PointCloudColorInfo.MaxColorInfo = New ColorInfo
        TrackVectorInfo.PointCloudColorInfo.MaxColorInfo.R = 0
        TrackVectorInfo.PointCloudColorInfo.MaxColorInfo.G = 0
        TrackVectorInfo.PointCloudColorInfo.MaxColorInfo.B = 128

        TrackVectorInfo.PointCloudColorInfo.BadColorFilter = 9999

        TrackVectorInfo.PointCloudColorInfo.BadColorInfo = New ColorInfo
        TrackVectorInfo.PointCloudColorInfo.BadColorInfo.R = 255
        TrackVectorInfo.PointCloudColorInfo.BadColorInfo.G = 255
        TrackVectorInfo.PointCloudColorInfo.BadColorInfo.B = 255

        TrackVectorInfo.PointCloudColorInfo.LineWidth = 1

        ' The default Color is replaced at once. FromArgb(255,128,0) is read as red 255, green
        ' 128, blue 0 at full opacity, not as an alpha of 255.
        TrackVectorInfo.PointCloudColorInfo.MonoColorInfo = New Color
        TrackVectorInfo.PointCloudColorInfo.MonoColorInfo = Color.FromArgb(255, 128, 0)

        ' ColorInfosB needs slots 0 to 5. Each slot is first given a default Color, and every slot
        ' is then overwritten with its own value.
        For i As Integer = 0 To 5
            TrackVectorInfo.PointCloudColorInfo.ColorInfosB(i) = New Color
        Next

        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(1) = Color.FromArgb(192, 64, 0)
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(2) = Color.FromArgb(128, 0, 128)
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(3) = Color.FromArgb(0, 192, 0)
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(4) = Color.FromArgb(255, 255, 0)
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(5) = Color.FromArgb(255, 0, 255)

        ' Index 0 is written after 1 to 5. The order does not change the result because each
        ' assignment targets a different index.
        TrackVectorInfo.PointCloudColorInfo.ColorInfosB(0) = Color.FromArgb(0, 0, 128)

    End Sub
    '20230927-------------------------------------------------------------------
    Sub InitializeTrackVectorTimeseriesInfoClass()
        ' Replaces TsVectorFormInfo with a new instance holding the time-series vector form
        ' defaults. These cover a window of 2500 × 860 at (40,30), display flags, the layer range,
        ' arrow and rotation settings, X-axis scale options and the form's own vector colour
        ' scale. Earlier contents of TsVectorFormInfo are discarded.
        TsVectorFormInfo = New TsVectorFormInfoClass
        TsVectorFormInfo.FormSize = New Size(2500, 860)
        TsVectorFormInfo.StartLocation = New Point(40, 30)
        ' The side-lobe, bottom-line and bottom-draw displays start on, while SideCut starts off.
        TsVectorFormInfo.DisplaySidelobe = True
        TsVectorFormInfo.SideCut = False
        TsVectorFormInfo.DisplayBottomLine = True
        TsVectorFormInfo.DisplayBottomDraw = True
        ' Both layer bounds start at the same value, -1, with a layer pitch of 1.
        TsVectorFormInfo.StartLayer = -1
        TsVectorFormInfo.EndLayer = -1
        TsVectorFormInfo.LayerPitch = 1
        TsVectorFormInfo.CanAutoCalcMaxDepth = False
        ' Arrow and rotation defaults match TrackVectorInfo. VectorArrowDegrees is not set here,
        ' so it keeps whatever value a new TsVectorFormInfoClass starts with.
        TsVectorFormInfo.IsUseVectorArrow = False
        TsVectorFormInfo.VectorArrowWidth = 5.0#
        TsVectorFormInfo.VectorRotate = 0.0#
        ' The Y-axis title comes from a resource string, so it changes with the resources rather
        ' than being fixed in code.
        TsVectorFormInfo.YAxisTitle = My.Resources.TEXT_LABEL_DEFAULT_YJIKUTITLE_TSVECTOR
        ' In the Kyori X-axis mode, which is on, the evenly spaced option (count "4") and the
        ' pitch option (value "5", type 0) are both enabled, and the scale is fixed. The counts
        ' and values are assigned as string literals.
        TsVectorFormInfo.ConterXKyori = True
        TsVectorFormInfo.ConterXKyoriEvenlySpaced = True
        TsVectorFormInfo.ConterXKyoriEvenlySpacedCount = "4"
        TsVectorFormInfo.ConterXKyoriPitch = True
        TsVectorFormInfo.ConterXKyoriPitchValue = "5"
        TsVectorFormInfo.ConterXKyoriPitchType = 0
        TsVectorFormInfo.ConterXScaleFixed = True
        ' The Jikan mode starts off. Among its options only the evenly spaced count "4" is
        ' enabled, while monthly ("1"), daily ("1") and minutes ("10") are off, though they
        ' already carry values.
        TsVectorFormInfo.ConterXJikan = False
        TsVectorFormInfo.ConterXJikanEvenlySpaced = True
        TsVectorFormInfo.ConterXJikanEvenlySpacedCount = "4"
        TsVectorFormInfo.ConterXJikanMonthly = False
        TsVectorFormInfo.ConterXJikanMonthlyValue = "1"
        TsVectorFormInfo.ConterXJikanDaily = False
        TsVectorFormInfo.ConterXJikanDailyValue = "1"
        TsVectorFormInfo.ConterXJikanInMinutes = False
        TsVectorFormInfo.ConterXJikanInMinutesValue = "10"
        TsVectorFormInfo.VectorDataType = 0 '20231116
        TsVectorFormInfo.LRFlip = False

        ' The vector data type and the vector colour data type both start at 0, and LRFlip is off.
        TsVectorFormInfo.VectorColorDataType = 0

        ' This form gets its own CommonDrawInfoClass, so edits here do not affect
        ' TrackVectorInfo.VectorLineColorInfo. Its stops, Min, Max, white bad colour and 9999
        ' filter match that scale, with Scale again stepping by 10 from 0 to 60.
        TsVectorFormInfo.VectorLineColorInfo = New CommonDrawInfoClass
        TsVectorFormInfo.VectorLineColorInfo.UnitText = "cm/s"
        TsVectorFormInfo.VectorLineColorInfo.UseConterLine = False

        ' The same seven-slot fill as in the other scales: every index 0 to 6 is created before
        ' its colour fields are written.
        For colorCounter As Integer = 0 To 6
            TsVectorFormInfo.VectorLineColorInfo.ColorInfos(colorCounter) = New ColorGradationInfo()
        Next

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).R = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).G = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).B = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(0).Scale = 0

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(1).R = 128
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(1).G = 128
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(1).B = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(1).Scale = 10

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(2).R = 128
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(2).G = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(2).B = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(2).Scale = 20

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(3).R = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(3).G = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(3).B = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(3).Scale = 30

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(4).R = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(4).G = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(4).B = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(4).Scale = 40

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(5).R = 255
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(5).G = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(5).B = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(5).Scale = 50

        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).R = 128
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).G = 0
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).B = 128
        TsVectorFormInfo.VectorLineColorInfo.ColorInfos(6).Scale = 60

        TsVectorFormInfo.VectorLineColorInfo.MinColorInfo = New ColorInfo
        TsVectorFormInfo.VectorLineColorInfo.MinColorInfo.R = 64
        TsVectorFormInfo.VectorLineColorInfo.MinColorInfo.G = 0
        TsVectorFormInfo.VectorLineColorInfo.MinColorInfo.B = 255

        TsVectorFormInfo.VectorLineColorInfo.MaxColorInfo = New ColorInfo
        TsVectorFormInfo.VectorLineColorInfo.MaxColorInfo.R = 64
        TsVectorFormInfo.VectorLineColorInfo.MaxColorInfo.G = 0
        TsVectorFormInfo.VectorLineColorInfo.MaxColorInfo.B = 64

        TsVectorFormInfo.VectorLineColorInfo.BadColorFilter = 9999

        TsVectorFormInfo.VectorLineColorInfo.BadColorInfo = New ColorInfo
        TsVectorFormInfo.VectorLineColorInfo.BadColorInfo.R = 255
        TsVectorFormInfo.VectorLineColorInfo.BadColorInfo.G = 255
        TsVectorFormInfo.VectorLineColorInfo.BadColorInfo.B = 255

        ' Line width 2 is the only value that differs from the vector scale in the track vector
        ' picture, which uses 1.
        TsVectorFormInfo.VectorLineColorInfo.LineWidth = 2

    End Sub
    '20230927-------------------------------------------------------------------
End Module
