' Draws the riverbed (bottom) profile of the flow-velocity cross-section onto a caller-supplied
' Graphics. It relies on the shared plot corners _FLUXgraph_*, the pixel scales _drawWidthUnitM
' and _drawHeightUnitM, the Xflip flag and the colour and width settings in Pblc.ConterInfo. Each
' routine walks consecutive point pairs and converts each depth to pixels: it is divided by 100
' unless it equals 9999, and the cumulative distance is measured from the point at index
' Pblc.DrawFluxStartEns - 1. It then clamps y into the plot's vertical span and appends one
' segment to a GraphicsPath. ボトムライン描画_FluxBT reads _btData with ΣDistance2 and can fill the area
' beside the line; the recalcDanmen28/Xkyori_28 routines add gray vertical lines from each point
' to the plot top, and 区分断面 first calls RecalcDanmenBT. The Depth_28 routine circles every point
' and strokes its path in magenta, and each routine disposes every pen, brush and path it creates.
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class classDrawFloatGraph
    '流速　断面

#Region "インポート関数"
#End Region

#Region "変数定義"

#End Region

    ''' <summary>
    ''' Draws the _btData bottom line as DrawDataCount joined segments, each from point ens to
    ''' ens+1, so _btData and ΣDistance2 must hold index DrawFluxEndEns - 1. For example,
    ''' DrawFluxStartEns 1 and DrawFluxEndEns 5 give ens 0..3, four segments and RowID 0..3. When
    ''' CanDrawBottomArea is set, it fills the polygon between the line and a plot edge before
    ''' stroking the line, so the line stays on top of the fill.
    ''' </summary>
    Private Shared Sub ボトムライン描画_FluxBT(ByRef conterGraphic As Graphics)

        Const CONTER_NOTHING As Short = -32768
        ' Number of segments, not points: start 1 and end 5 give 4.
        Dim DrawDataCount As Integer = (Pblc.DrawFluxEndEns - Pblc.DrawFluxStartEns) ' 描画数

        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        '対象の始点x,y終点x,yの宣言
        Dim x1, y1, x2, y2 As Single
        Dim xM, yM As Single 'コンターフィギアの座標
        Dim conterFigureMove As New Point 'コンターフィギアのスライド距離

        Dim ens2 As Long
        Dim bNan As Boolean
        Dim muki1, muki2 As Single
        Dim x01, y01, x02, y02 As Single
        Dim x001, y001, x002, y002 As Single
        Dim bFirstNan As Boolean

        Dim Bottomlinered As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim Bottomlinegreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim Bottomlineblue As Integer = Pblc.ConterInfo.BottomLineColor.B

        'ボトムラインの色と線の太さの設定
        Dim ConterLineWidth As Integer = CType(Pblc.ConterInfo.BottomLineWidth, Integer)
        ' The configured width is converted to a whole number before the pen is made; alpha is
        ' fixed at 255, so the line is always opaque.
        Dim ConterLine As New Pen(Color.FromArgb(255, Bottomlinered, Bottomlinegreen, Bottomlineblue), ConterLineWidth)

        Dim DanmenΣKyori() As Single = _mdlCalcDischarge.ΣDistance2

        Dim i, RowID As Integer
        Dim LeftDanmenidx As Integer = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART

        ' Holds DrawDataCount + 4 points, indexes 0..DrawDataCount+3: one per segment start plus
        ' the four closing vertices that the last segment writes at RowID+1..RowID+4, where the
        ' last RowID is DrawDataCount - 1.
        Dim conterFigurePoint((DrawDataCount + 3)) As Point ' コンターフィギアの座標
        Dim ContourCellPoint((DrawDataCount - 1), 1) As Point ' コンター単位セルの座標,X,Y両方保持
        Dim graphicspath As New GraphicsPath

        RowID = 0
        ' Stays 0 in this routine, so it adds nothing to the x offsets below.
        Dim LeftHokanKyori As Single = 0
        If Xflip = True Then
            x1 = _FLUXgraph_RightTop.X + 1
        End If
        Dim LookingFirstPoint, LookingLastPoint As Point

        ' LookingFirst 2 measures depth upward from the bottom edge, so the fill closes along the
        ' top edge; any other value measures downward from the top and closes along the bottom
        ' edge.
        Select Case Pblc.finalData.LookingFirst
            Case 2
                LookingFirstPoint = _FLUXgraph_LeftTop
                LookingLastPoint = _FLUXgraph_RightTop
            Case Else
                LookingFirstPoint = _FLUXgraph_LeftBottom
                LookingLastPoint = _FLUXgraph_RightBottom
        End Select


        For ens As Long = Pblc.DrawFluxStartEns - 1 To Pblc.DrawFluxEndEns - 2

            ' RowID starts at 0 for the first drawn ensemble and counts segments from there.
            RowID = ens - (Pblc.DrawFluxStartEns) + 1

            ' 9999 marks a missing depth and skips the /100; any other value is scaled, so 250
            ' with _drawHeightUnitM 2 gives 5 px. With a positive unit, 9999 lands far outside the
            ' plot and the clamp below pins it to an edge.
            If _btData(ens) <> 9999 Then
                y1 = _btData(ens) / 100 * _drawHeightUnitM
            Else
                y1 = _btData(ens) * _drawHeightUnitM
            End If

            If _btData(ens + 1) <> 9999 Then
                y2 = _btData(ens + 1) / 100 * _drawHeightUnitM
            Else
                y2 = _btData(ens + 1) * _drawHeightUnitM
            End If


            ' With Xflip, distance runs leftward from RightTop.X instead of rightward from
            ' LeftTop.X. For example, ΣKyori 12 against 10 at the start with unit 3 gives 6 px: x
            ' = RightTop.X - 6 flipped, LeftTop.X + 6 otherwise.
            If (Xflip = True) Then

                '距離が逆転する場合，ens -> Pblc.DrawFluxStartEns - 1
                x1 = CSng(_FLUXgraph_RightTop.X - ((DanmenΣKyori(ens) - DanmenΣKyori(Pblc.DrawFluxStartEns - 1)) + (LeftHokanKyori)) * _
                           _drawWidthUnitM)

                x2 = CSng(_FLUXgraph_RightTop.X - ((DanmenΣKyori(ens + 1) - DanmenΣKyori(Pblc.DrawFluxStartEns - 1)) + (LeftHokanKyori)) * _
                                                     _drawWidthUnitM)

            Else
                x1 = CSng(((DanmenΣKyori(ens) - DanmenΣKyori(Pblc.DrawFluxStartEns - 1)) + (LeftHokanKyori)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
                x2 = CSng(((DanmenΣKyori(ens + 1) - DanmenΣKyori(Pblc.DrawFluxStartEns - 1)) + (LeftHokanKyori)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)

            End If


            xM = x1
            yM = x2
            ' Converts the depth offset to a screen y: up from the bottom edge when LookingFirst
            ' is 2, down from the top edge otherwise.
            If (Pblc.finalData.LookingFirst = 2) Then
                y1 = _FLUXgraph_LeftBottom.Y - y1
                y2 = _FLUXgraph_LeftBottom.Y - y2
            Else
                y1 = y1 + _FLUXgraph_LeftTop.Y
                y2 = y2 + _FLUXgraph_LeftTop.Y
            End If

            ' These four checks keep both y values between LeftTop.Y and LeftBottom.Y, so
            ' out-of-range depths, including 9999, are drawn along an edge rather than outside the
            ' plot.
            If _FLUXgraph_LeftBottom.Y < y1 Then
                y1 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftBottom.Y < y2 Then
                y2 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftTop.Y > y1 Then
                y1 = _FLUXgraph_LeftTop.Y
            End If

            If _FLUXgraph_LeftTop.Y > y2 Then
                y2 = _FLUXgraph_LeftTop.Y
            End If


            ' x keeps two decimals and y is rounded to a whole pixel, halves away from zero (y
            ' 40.5 becomes 41). Successive AddLine calls on the open figure join end to end, so
            ' the path forms one polyline.
            graphicspath.AddLine(Convert.ToSingle(Math.Round(x1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2, 0, MidpointRounding.AwayFromZero)))

            ' Keeps each segment's rounded endpoints by RowID: column 0 holds the start and column
            ' 1 the end.
            ContourCellPoint(RowID, 0).X = CInt(Math.Round(x1))
            ContourCellPoint(RowID, 0).Y = CInt(Math.Round(y1))
            ContourCellPoint(RowID, 1).X = CInt(Math.Round(x2))
            ContourCellPoint(RowID, 1).Y = CInt(Math.Round(y2))

            ' Every pass writes RowID..RowID+4 and the next pass overwrites RowID+1..RowID+4.
            ' After the loop, the array holds: point 0 (edge X, first y1), each segment start,
            ' then (far edge X, last y2), the two corner points of the chosen edge, and (near edge
            ' X, last y2).
            If Pblc.ConterInfo.CanDrawBottomArea = True Then
                ' Xflip swaps which side is near and far, so point 0 starts at the right edge X
                ' and the closing run goes via the left corner.
                If (Xflip = True) Then
                    conterFigurePoint(0).X = LookingLastPoint.X
                    conterFigurePoint(RowID).X = CInt(Math.Round(x1))
                    conterFigurePoint(RowID).Y = CInt(Math.Round(y1))
                    conterFigurePoint(RowID + 1).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2))
                    conterFigurePoint(RowID + 2).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 2).Y = LookingFirstPoint.Y
                    conterFigurePoint(RowID + 3).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 3).Y = LookingLastPoint.Y
                    conterFigurePoint(RowID + 4).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 4).Y = CInt(Math.Round(y2))
                Else
                    conterFigurePoint(0).X = _FLUXgraph_LeftTop.X
                    conterFigurePoint(RowID).X = CInt(Math.Round(x1))
                    conterFigurePoint(RowID).Y = CInt(Math.Round(y1))
                    conterFigurePoint(RowID + 1).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2))
                    conterFigurePoint(RowID + 2).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 2).Y = LookingLastPoint.Y
                    conterFigurePoint(RowID + 3).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 3).Y = LookingFirstPoint.Y
                    conterFigurePoint(RowID + 4).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 4).Y = CInt(Math.Round(y2))
                End If
            End If
        Next

        'コンターフィギア
        Dim ConterFigureRed As Integer = Pblc.ConterInfo.BottomAreaColor.R
        Dim ConterFigureGreen As Integer = Pblc.ConterInfo.BottomAreaColor.G
        Dim ConterFigureBlue As Integer = Pblc.ConterInfo.BottomAreaColor.B
        Dim Bottomshita As SolidBrush

        Bottomshita = New SolidBrush(Color.FromArgb(255, ConterFigureRed, ConterFigureGreen, ConterFigureBlue))

        If Pblc.ConterInfo.CanDrawBottomArea = True Then
            ' The fill is painted before DrawPath so the bottom line is not covered by the area
            ' colour.
            conterGraphic.FillPolygon(Bottomshita, conterFigurePoint)
        End If
        conterGraphic.DrawPath(ConterLine, graphicspath)
        Bottomshita.Dispose()
        graphicspath.Dispose()
        ConterLine.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the profile from recalcDanmen28 depths at Xkyori_28 distances, one segment per point.
    ''' The last point gets a vertical closing segment up to the top edge. x always grows rightward
    ''' from LeftTop.X and y always grows downward from LeftTop.Y, whatever Xflip or LookingFirst
    ''' hold, and a gray vertical line runs from every point to the plot top.
    ''' </summary>
    Private Shared Sub ボトムライン描画_FluxBT_距離ピッチ再計算(ByRef conterGraphic As Graphics)

        '描画点数の取得
        Dim DrawDataCount As Integer = _mdlCalcDischarge.DanmenHeaderData_DATANUM - 2 + 1

        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        '対象の始点x,y終点x,yの宣言
        Dim x1_28, y1_28, x2_28, y2_28 As Single
        Dim xM, yM As Single 'コンターフィギアの座標
        Dim conterFigureMove As New Point 'コンターフィギアのスライド距離

        Dim ens2 As Long
        Dim bNan As Boolean
        Dim muki1, muki2 As Single
        Dim x01, y01, x02, y02 As Single
        Dim x001, y001, x002, y002 As Single
        Dim bFirstNan As Boolean

        Dim Bottomlinered As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim Bottomlinegreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim Bottomlineblue As Integer = Pblc.ConterInfo.BottomLineColor.B

        'ボトムラインの色と線の太さの設定
        Dim ConterLineWidth As Integer = CType(Pblc.ConterInfo.BottomLineWidth, Integer)
        Dim ConterLine As New Pen(Color.FromArgb(255, Bottomlinered, Bottomlinegreen, Bottomlineblue), ConterLineWidth)

        Dim DanmenΣKyori() As Single = _mdlCalcDischarge.ΣDistance2

        Dim i, RowID As Integer

        ' Sized for RowID 0..DATANUM-1 plus five closing vertices, and one extra ContourCellPoint
        ' row. These bounds match RowID = Ens, which holds when DrawFluxStartEns is 1.
        Dim conterFigurePoint((DrawDataCount + 5)) As Point ' コンターフィギアの座標
        Dim ContourCellPoint((DrawDataCount + 1), 1) As Point ' コンター単位セルの座標,X,Y両方保持
        Dim graphicspath As New GraphicsPath

        RowID = 0
        ' recalcDanmen28 supplies the depth of each point and Xkyori_28 its cumulative distance;
        ' both are indexed by Ens up to DATANUM - 1.
        Dim XkyoriPoint() As Single = _mdlCalcDischarge.recalcDanmen28
        Dim Xkyori() As Single = _mdlCalcDischarge.Xkyori_28
        Dim RightHokanKyori As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART

        Dim firstXkyori As Single = 0
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                firstXkyori = _mdlCalcDischarge.Xkyori_28.First
            End If
        End If

        If Xflip = True Then
            x1_28 = _FLUXgraph_RightTop.X + 1
        End If

        Dim LookingFirstPoint, LookingLastPoint As Point

        LookingFirstPoint = _FLUXgraph_LeftBottom
        LookingLastPoint = _FLUXgraph_RightBottom

        ' Visits every point, including the last, which has no successor and takes the closing
        ' branch below.
        For Ens As Long = 0 To (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 1)

            RowID = Ens - (Pblc.DrawFluxStartEns) + 1

            If XkyoriPoint(Ens) <> 9999 Then
                y1_28 = XkyoriPoint(Ens) / 100 * _drawHeightUnitM
            Else
                y1_28 = XkyoriPoint(Ens) * _drawHeightUnitM
            End If

            ' The last point uses x2 = x1 and y2 = 0. After LeftTop.Y is added, its segment runs
            ' straight up from the last depth to the top edge, closing the profile on the right.
            If Ens = _mdlCalcDischarge.DanmenHeaderData_DATANUM - 1 Then

                ' Distances are taken relative to Xkyori(DrawFluxStartEns - 1). For example,
                ' Xkyori 0, 2.5 and 5 with start 1 and _drawWidthUnitM 40 give x offsets of 0, 100
                ' and 200 px.
                x1_28 = CSng((Xkyori(Ens) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
                x2_28 = x1_28
                y2_28 = 0

            Else

                x1_28 = CSng((Xkyori(Ens) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
                x2_28 = CSng((Xkyori(Ens + 1) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)

                If XkyoriPoint(Ens + 1) <> 9999 Then
                    y2_28 = XkyoriPoint(Ens + 1) / 100 * _drawHeightUnitM
                Else
                    y2_28 = XkyoriPoint(Ens + 1) * _drawHeightUnitM
                End If
            End If


            xM = x1_28
            yM = x2_28
            ' Depth is always measured downward from the top edge here.
            y1_28 = y1_28 + _FLUXgraph_LeftTop.Y
            y2_28 = y2_28 + _FLUXgraph_LeftTop.Y

            If _FLUXgraph_LeftBottom.Y < y1_28 Then
                y1_28 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftBottom.Y < y2_28 Then
                y2_28 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftTop.Y > y1_28 Then
                y1_28 = _FLUXgraph_LeftTop.Y
            End If

            If _FLUXgraph_LeftTop.Y > y2_28 Then
                y2_28 = _FLUXgraph_LeftTop.Y
            End If

            graphicspath.AddLine(Convert.ToSingle(Math.Round(x1_28, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1_28, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2_28, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2_28, 0, MidpointRounding.AwayFromZero)))

            'ピッチの点(矩形)を描く
            Dim rectSize As New SizeF(7, 7)
            Dim Rect As New PointF

            Rect.X = x1_28 - rectSize.Width / 2
            Rect.Y = y1_28 - rectSize.Height / 2

            If My.Forms._MainForm.VScrollBar_Magnetic.Visible = True Then
                Rect.X = Rect.X - My.Forms._MainForm.VScrollBar_Magnetic.Width
            End If

            If Ens Mod 2 = 0 Then
                Dim dashPen As Pen = New Pen(Color.Gray, CSng(ConterLineWidth * 0.7))
                conterGraphic.DrawLine(dashPen, x1_28, y1_28, x1_28, _FLUXgraph_RightTop.Y)
                dashPen.Dispose()
            Else
                Dim dashPen As Pen = New Pen(Color.Gray, 0.5)
                dashPen.DashStyle = Drawing2D.DashStyle.Dash
                conterGraphic.DrawLine(dashPen, x1_28, y1_28, x1_28, _FLUXgraph_RightTop.Y)
                dashPen.Dispose()
            End If

            ContourCellPoint(RowID, 0).X = CInt(Math.Round(x1_28))
            ContourCellPoint(RowID, 0).Y = CInt(Math.Round(y1_28))
            ContourCellPoint(RowID, 1).X = CInt(Math.Round(x2_28))
            ContourCellPoint(RowID, 1).Y = CInt(Math.Round(y2_28))

            ' The last point writes a second ContourCellPoint row whose end Y is the top edge.
            If Ens = (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 1) Then
                ContourCellPoint(RowID + 1, 0).X = CInt(Math.Round(x1_28))
                ContourCellPoint(RowID + 1, 0).Y = CInt(Math.Round(y1_28))
                ContourCellPoint(RowID + 1, 1).X = CInt(Math.Round(x2_28))
                ContourCellPoint(RowID + 1, 1).Y = _FLUXgraph_LeftTop.Y
            End If

            '下段地形

            If Pblc.ConterInfo.CanDrawBottomArea = True Then

                ' Each pass writes RowID..RowID+5 and the next pass overwrites RowID+1 onward. The
                ' final polygon is: (LeftTop.X, first y1), every profile point, (last x, top),
                ' (right X, top), right-bottom corner, left-bottom corner, and (left X, top).
                conterFigurePoint(0).X = _FLUXgraph_LeftTop.X

                conterFigurePoint(RowID).X = CInt(Math.Round(x1_28))
                conterFigurePoint(RowID).Y = CInt(Math.Round(y1_28))

                conterFigurePoint(RowID + 1).X = CInt(Math.Round(x1_28))
                conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2_28))

                conterFigurePoint(RowID + 2).X = LookingLastPoint.X
                conterFigurePoint(RowID + 2).Y = CInt(Math.Round(y2_28))

                conterFigurePoint(RowID + 3).X = LookingLastPoint.X
                conterFigurePoint(RowID + 3).Y = LookingLastPoint.Y

                conterFigurePoint(RowID + 4).X = LookingFirstPoint.X
                conterFigurePoint(RowID + 4).Y = LookingFirstPoint.Y

                conterFigurePoint(RowID + 5).X = LookingFirstPoint.X
                conterFigurePoint(RowID + 5).Y = CInt(Math.Round(y2_28))

            End If
        Next

        'コンターフィギア
        Dim ConterFigureRed As Integer = Pblc.ConterInfo.BottomAreaColor.R
        Dim ConterFigureGreen As Integer = Pblc.ConterInfo.BottomAreaColor.G
        Dim ConterFigureBlue As Integer = Pblc.ConterInfo.BottomAreaColor.B
        Dim Bottomshita As SolidBrush

        Bottomshita = New SolidBrush(Color.FromArgb(255, ConterFigureRed, ConterFigureGreen, ConterFigureBlue))

        If Pblc.ConterInfo.CanDrawBottomArea = True Then
            ' The area is filled first so the bottom-line path stays visible on top of it.
            conterGraphic.FillPolygon(Bottomshita, conterFigurePoint)
        End If
        conterGraphic.DrawPath(ConterLine, graphicspath)
        Bottomshita.Dispose()
        graphicspath.Dispose()
        ConterLine.Dispose()

    End Sub

    ''' <summary>
    ''' Repeats the recalcDanmen28/Xkyori_28 geometry after refreshing the depths with
    ''' RecalcDanmenBT. Only the gray vertical guides are drawn onto conterGraphic; the path and
    ''' polygon are built, then the path and pen are disposed without being drawn.
    ''' </summary>
    Private Shared Sub 区分断面(ByRef conterGraphic As Graphics)

        '描画点数の取得
        Dim DrawDataCount As Integer = _mdlCalcDischarge.DanmenHeaderData_DATANUM - 2 + 1

        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        '対象の始点x,y終点x,yの宣言
        Dim x1_28, y1_28, x2_28, y2_28 As Single
        Dim xM, yM As Single 'コンターフィギアの座標
        Dim conterFigureMove As New Point 'コンターフィギアのスライド距離

        Dim ens2 As Long
        Dim bNan As Boolean
        Dim muki1, muki2 As Single
        Dim x01, y01, x02, y02 As Single
        Dim x001, y001, x002, y002 As Single
        Dim bFirstNan As Boolean

        Dim Bottomlinered As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim Bottomlinegreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim Bottomlineblue As Integer = Pblc.ConterInfo.BottomLineColor.B

        'ボトムラインの色と線の太さの設定
        Dim ConterLineWidth As Integer = CType(Pblc.ConterInfo.BottomLineWidth, Integer)
        Dim ConterLine As New Pen(Color.FromArgb(255, Bottomlinered, Bottomlinegreen, Bottomlineblue), ConterLineWidth)

        Dim DanmenΣKyori() As Single = _mdlCalcDischarge.ΣDistance2

        Dim i, RowID As Integer

        Dim conterFigurePoint((DrawDataCount + 5)) As Point ' コンターフィギアの座標
        Dim ContourCellPoint((DrawDataCount + 1), 1) As Point ' コンター単位セルの座標,X,Y両方保持
        Dim graphicspath As New GraphicsPath

        RowID = 0
        Dim XkyoriPoint() As Single = _mdlCalcDischarge.recalcDanmen28
        Dim Xkyori() As Single = _mdlCalcDischarge.Xkyori_28

        ' Must run before the loop reads depths. recalcDanmen28 is read again afterwards so
        ' XkyoriPoint refers to whatever array the call leaves there. Xkyori keeps the reference
        ' taken before the call.
        _mdlCalcDischarge.RecalcDanmenBT()
        XkyoriPoint = _mdlCalcDischarge.recalcDanmen28
        Dim RightHokanKyori As Single = _mdlCalcDischarge.DanmenHeaderData_SAGANSTART

        Dim firstXkyori As Single = 0
        If _mdlCalcDischarge.Xkyori_28 IsNot Nothing Then
            If _mdlCalcDischarge.LeftHokanKyori = 0 Then
                firstXkyori = _mdlCalcDischarge.Xkyori_28.First
            Else
                firstXkyori = _mdlCalcDischarge.Xkyori_28.First
            End If
        End If

        If Xflip = True Then
            x1_28 = _FLUXgraph_RightTop.X + 1
        End If

        Dim LookingFirstPoint, LookingLastPoint As Point

        LookingFirstPoint = _FLUXgraph_LeftBottom
        LookingLastPoint = _FLUXgraph_RightBottom

        For Ens As Long = 0 To (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 1)

            RowID = Ens - (Pblc.DrawFluxStartEns) + 1

            If XkyoriPoint(Ens) <> 9999 Then
                y1_28 = XkyoriPoint(Ens) / 100 * _drawHeightUnitM
            Else
                y1_28 = XkyoriPoint(Ens) * _drawHeightUnitM
            End If

            If Ens = _mdlCalcDischarge.DanmenHeaderData_DATANUM - 1 Then

                x1_28 = CSng((Xkyori(Ens) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
                x2_28 = x1_28
                y2_28 = 0

            Else

                x1_28 = CSng((Xkyori(Ens) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
                x2_28 = CSng((Xkyori(Ens + 1) - Xkyori(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)

                If XkyoriPoint(Ens + 1) <> 9999 Then
                    y2_28 = XkyoriPoint(Ens + 1) / 100 * _drawHeightUnitM
                Else
                    y2_28 = XkyoriPoint(Ens + 1) * _drawHeightUnitM
                End If
            End If

            xM = x1_28
            yM = x2_28
            y1_28 = y1_28 + _FLUXgraph_LeftTop.Y
            y2_28 = y2_28 + _FLUXgraph_LeftTop.Y

            If _FLUXgraph_LeftBottom.Y < y1_28 Then
                y1_28 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftBottom.Y < y2_28 Then
                y2_28 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftTop.Y > y1_28 Then
                y1_28 = _FLUXgraph_LeftTop.Y
            End If

            If _FLUXgraph_LeftTop.Y > y2_28 Then
                y2_28 = _FLUXgraph_LeftTop.Y
            End If


            graphicspath.AddLine(Convert.ToSingle(Math.Round(x1_28, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1_28, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2_28, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2_28, 0, MidpointRounding.AwayFromZero)))

            'ピッチの点(矩形)を描く
            Dim rectSize As New SizeF(7, 7)
            Dim Rect As New PointF

            Rect.X = x1_28 - rectSize.Width / 2
            Rect.Y = y1_28 - rectSize.Height / 2

            If My.Forms._MainForm.VScrollBar_Magnetic.Visible = True Then
                Rect.X = Rect.X - My.Forms._MainForm.VScrollBar_Magnetic.Width
            End If

            ' These dashed and solid guides are the only marks this routine puts on conterGraphic.
            If Ens Mod 2 = 0 Then
                Dim dashPen As Pen = New Pen(Color.Gray, CSng(ConterLineWidth * 0.7))
                conterGraphic.DrawLine(dashPen, x1_28, y1_28, x1_28, _FLUXgraph_RightTop.Y)
                dashPen.Dispose()
            Else
                Dim dashPen As Pen = New Pen(Color.Gray, 0.5)
                dashPen.DashStyle = Drawing2D.DashStyle.Dash
                conterGraphic.DrawLine(dashPen, x1_28, y1_28, x1_28, _FLUXgraph_RightTop.Y)
                dashPen.Dispose()
            End If

            ContourCellPoint(RowID, 0).X = CInt(Math.Round(x1_28))
            ContourCellPoint(RowID, 0).Y = CInt(Math.Round(y1_28))
            ContourCellPoint(RowID, 1).X = CInt(Math.Round(x2_28))
            ContourCellPoint(RowID, 1).Y = CInt(Math.Round(y2_28))

            If Ens = (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 1) Then
                ContourCellPoint(RowID + 1, 0).X = CInt(Math.Round(x1_28))
                ContourCellPoint(RowID + 1, 0).Y = CInt(Math.Round(y1_28))
                ContourCellPoint(RowID + 1, 1).X = CInt(Math.Round(x2_28))
                ContourCellPoint(RowID + 1, 1).Y = _FLUXgraph_LeftTop.Y
            End If

            '下段地形

            If Pblc.ConterInfo.CanDrawBottomArea = True Then

                conterFigurePoint(0).X = _FLUXgraph_LeftTop.X

                conterFigurePoint(RowID).X = CInt(Math.Round(x1_28))
                conterFigurePoint(RowID).Y = CInt(Math.Round(y1_28))

                conterFigurePoint(RowID + 1).X = CInt(Math.Round(x1_28))
                conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2_28))

                conterFigurePoint(RowID + 2).X = LookingLastPoint.X
                conterFigurePoint(RowID + 2).Y = CInt(Math.Round(y2_28))

                conterFigurePoint(RowID + 3).X = LookingLastPoint.X
                conterFigurePoint(RowID + 3).Y = LookingLastPoint.Y

                conterFigurePoint(RowID + 4).X = LookingFirstPoint.X
                conterFigurePoint(RowID + 4).Y = LookingFirstPoint.Y

                conterFigurePoint(RowID + 5).X = LookingFirstPoint.X
                conterFigurePoint(RowID + 5).Y = CInt(Math.Round(y2_28))

            End If
        Next
        ' No FillPolygon or DrawPath precedes these disposals in this routine.
        graphicspath.Dispose()
        ConterLine.Dispose()


    End Sub

    ''' <summary>
    ''' Draws the Depth_28/Xkyori_28 profile as DATANUM - 1 joined segments, stroked in magenta.
    ''' Each point is marked with a 10 px circle, alternating black and red, and the final point is
    ''' circled with the bottom-line pen. Depth is measured downward from the top edge.
    ''' </summary>
    Private Shared Sub ボトムライン描画_Flux_28外部データ(ByRef conterGraphic As Graphics)

        Const CONTER_NOTHING As Short = -32768
        ' Counts points (DATANUM), not segments, so with DrawFluxStartEns 1 both arrays below have
        ' room for the highest RowID, DATANUM - 2, and its closing entries.
        Dim DrawDataCount As Integer = _mdlCalcDischarge.DanmenHeaderData_DATANUM ' 描画数

        Dim NumberCell As Integer = Pblc.finalData.NumberCell

        '対象の始点x,y終点x,yの宣言
        Dim x1, y1, x2, y2 As Single
        Dim xM, yM As Single 'コンターフィギアの座標
        Dim conterFigureMove As New Point 'コンターフィギアのスライド距離

        Dim ens2 As Long
        Dim bNan As Boolean
        Dim muki1, muki2 As Single
        Dim x01, y01, x02, y02 As Single
        Dim x001, y001, x002, y002 As Single
        Dim bFirstNan As Boolean

        Dim Bottomlinered As Integer = Pblc.ConterInfo.BottomLineColor.R
        Dim Bottomlinegreen As Integer = Pblc.ConterInfo.BottomLineColor.G
        Dim Bottomlineblue As Integer = Pblc.ConterInfo.BottomLineColor.B

        Dim ConterLineWidth As Integer = CType(Pblc.ConterInfo.BottomLineWidth, Integer)

        'コンターの線属性
        Dim ConterLine As New Pen(Color.FromArgb(255, Bottomlinered, Bottomlinegreen, Bottomlineblue), ConterLineWidth)

        Dim DanmenΣKyori() As Single = _mdlCalcDischarge.ΣDistance2

        Dim i, RowID As Integer

        Dim conterFigurePoint((DrawDataCount + 3)) As Point ' コンターフィギアの座標
        Dim ContourCellPoint((DrawDataCount - 1), 1) As Point ' コンター単位セルの座標,X,Y両方保持
        Dim graphicspath As New GraphicsPath

        RowID = 0
        If Xflip = True Then
            x1 = _FLUXgraph_RightTop.X + 1
        End If

        Dim LookingFirstPoint, LookingLastPoint As Point

        LookingFirstPoint = _FLUXgraph_LeftBottom
        LookingLastPoint = _FLUXgraph_RightBottom

        ' Both arrays must hold DATANUM entries, since the loop reads index Ens + 1 up to DATANUM
        ' - 1.
        Dim depth_28() As Single = _mdlCalcDischarge.Depth_28
        Dim xkyori_28() As Single = _mdlCalcDischarge.Xkyori_28

        For Ens As Long = 0 To (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 2)

            ' RowID equals Ens when DrawFluxStartEns is 1.
            RowID = Ens - (Pblc.DrawFluxStartEns) + 1

            'real gaisanbu Depth
            If depth_28(Ens) <> 9999 Then
                ' Same 9999 rule as the other routines: other depths are divided by 100 before
                ' scaling.
                y1 = (depth_28(Ens) / 100) * _drawHeightUnitM
            Else
                y1 = depth_28(Ens) * _drawHeightUnitM
            End If

            If depth_28(Ens + 1) <> 9999 Then
                y2 = (depth_28(Ens + 1) / 100) * _drawHeightUnitM
            Else
                y2 = depth_28(Ens + 1) * _drawHeightUnitM
            End If

            'real gaisanbu danmenkyori
            x1 = CSng((xkyori_28(Ens) - xkyori_28(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)
            ' Measured from Xkyori_28(DrawFluxStartEns - 1), so that point sits on LeftTop.X.
            x2 = CSng((xkyori_28(Ens + 1) - xkyori_28(Pblc.DrawFluxStartEns - 1)) * _drawWidthUnitM + _FLUXgraph_LeftTop.X)

            xM = x1
            yM = x2
            ' Depth always grows downward from the top edge here.
            y1 = y1 + _FLUXgraph_LeftTop.Y
            y2 = y2 + _FLUXgraph_LeftTop.Y


            If _FLUXgraph_LeftBottom.Y < y1 Then
                y1 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftBottom.Y < y2 Then
                y2 = _FLUXgraph_LeftBottom.Y
            End If

            If _FLUXgraph_LeftTop.Y > y1 Then
                y1 = _FLUXgraph_LeftTop.Y
            End If

            If _FLUXgraph_LeftTop.Y > y2 Then
                y2 = _FLUXgraph_LeftTop.Y
            End If


            graphicspath.AddLine(Convert.ToSingle(Math.Round(x1, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y1, 0, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(x2, 2, MidpointRounding.AwayFromZero)), Convert.ToSingle(Math.Round(y2, 0, MidpointRounding.AwayFromZero)))

            'ピッチの点(矩形)を描く
            Dim rectSize As New SizeF(10, 10)
            Dim Rect As New PointF

            ' Offsets by half the 10 px box so the circle is centred on the point: (105, 40) gives
            ' a box corner at (100, 35).
            Rect.X = x1 - rectSize.Width / 2
            Rect.Y = y1 - rectSize.Height / 2

            ' When the magnetic scroll bar is visible, only the circle is shifted left by its
            ' width; the path segments are not. Width 17 moves that corner to (83, 35).
            If My.Forms._MainForm.VScrollBar_Magnetic.Visible = True Then
                Rect.X = Rect.X - My.Forms._MainForm.VScrollBar_Magnetic.Width
            End If

            Dim dotColor As Pen
            ' Even points get a black outline and odd points a red one, both at the bottom-line
            ' width.
            If Ens Mod 2 = 0 Then
                dotColor = New Pen(Color.Black, ConterLineWidth)
            Else
                dotColor = New Pen(Color.Red, ConterLineWidth)
            End If

            conterGraphic.DrawEllipse(dotColor, New RectangleF(Rect, rectSize))
            dotColor.Dispose()

            ' On the last segment, the end point also gets a circle, drawn with the configured
            ' bottom-line pen, so all DATANUM points are marked.
            If Ens = (_mdlCalcDischarge.DanmenHeaderData_DATANUM - 2) Then
                Rect.X = x2 - rectSize.Width / 2
                Rect.Y = y2 - rectSize.Height / 2

                If My.Forms._MainForm.VScrollBar_Magnetic.Visible = True Then
                    Rect.X = Rect.X - My.Forms._MainForm.VScrollBar_Magnetic.Width
                End If

                conterGraphic.DrawEllipse(ConterLine, New RectangleF(Rect, rectSize))

            End If

            ' The Double results of Math.Round are narrowed to Integer implicitly for the Point
            ' fields.
            ContourCellPoint(RowID, 0).X = Math.Round(x1)
            ContourCellPoint(RowID, 0).Y = Math.Round(y1)
            ContourCellPoint(RowID, 1).X = Math.Round(x2)
            ContourCellPoint(RowID, 1).Y = Math.Round(y2)

            ' Builds the same vertex layout as ボトムライン描画_FluxBT, mirrored when Xflip is set; no
            ' FillPolygon follows in this routine.
            If Pblc.ConterInfo.CanDrawBottomArea = True Then

                If Xflip = True Then
                    conterFigurePoint(0).X = LookingLastPoint.X
                    conterFigurePoint(RowID).X = CInt(Math.Round(x1))
                    conterFigurePoint(RowID).Y = CInt(Math.Round(y1))
                    conterFigurePoint(RowID + 1).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2))
                    conterFigurePoint(RowID + 2).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 2).Y = LookingFirstPoint.Y
                    conterFigurePoint(RowID + 3).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 3).Y = LookingLastPoint.Y
                    conterFigurePoint(RowID + 4).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 4).Y = CInt(Math.Round(y2))
                Else
                    conterFigurePoint(0).X = _FLUXgraph_LeftTop.X
                    conterFigurePoint(RowID).X = CInt(Math.Round(x1))
                    conterFigurePoint(RowID).Y = CInt(Math.Round(y1))
                    conterFigurePoint(RowID + 1).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 1).Y = CInt(Math.Round(y2))
                    conterFigurePoint(RowID + 2).X = LookingLastPoint.X
                    conterFigurePoint(RowID + 2).Y = LookingLastPoint.Y
                    conterFigurePoint(RowID + 3).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 3).Y = LookingFirstPoint.Y
                    conterFigurePoint(RowID + 4).X = LookingFirstPoint.X
                    conterFigurePoint(RowID + 4).Y = CInt(Math.Round(y2))

                End If
            End If
        Next

        ' The path is stroked in magenta at the bottom-line width; the configured colour appears
        ' only on the final circle.
        Dim magentaPen As New Pen(Color.Magenta, ConterLineWidth)
        conterGraphic.DrawPath(magentaPen, graphicspath)
        magentaPen.Dispose()
        graphicspath.Dispose()
        ConterLine.Dispose()
    End Sub

End Class
