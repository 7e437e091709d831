' Draws a top-down sketch of a transducer box with a box on each side and a rotated antenna, then
' turns the entered spacings and heading into X/Y/Z offsets. Load fills the controls and draws.
' The Button1 click and any change to the left radio button redraw. CreateADCP_Picture reads the
' text boxes, draws each shape on a new bitmap under its own transform, swaps that bitmap into the
' picture box, and writes the offsets to this form and to the main form. Button2 only hides the
' form, so the instance and its entered values stay.
Imports System.Drawing.Drawing2D

Public Class Form_Offset
    Private Sub Form_Offset_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Runs before the first drawing, so whatever this call puts into the controls is what
        ' CreateADCP_Picture reads.
        VecterDrawSettingsFormAction.Item2UI()

        Call CreateADCP_Picture()
    End Sub
    ''' <summary>
    ''' Redraws from scratch on every call and recomputes the offsets. Nothing is kept between calls
    ''' except the picture box image, which is replaced.
    ''' </summary>
    Private Sub CreateADCP_Picture()

        Dim picW As Integer = PictureBox_offset.ClientSize.Width
        Dim picH As Integer = PictureBox_offset.ClientSize.Height

        ' The canvas is not disposed here, because it becomes the picture box image. The previous
        ' image is disposed after the swap.
        Dim canvas As Image = New Bitmap(picW, picH)
        Dim drawFont As Font = New Font(My.Resources.Font_Def_Gothic, 14, FontStyle.Bold, GraphicsUnit.Point)
        Dim drawLine1 As Pen = New Pen(Brushes.Black, 2) 'オブジェクト作成
        Dim XYstr_size As Size = New Size()
        Dim ZEROstr_size As Size = New Size()

        Dim drawX As Single = 0.0
        Dim drawY As Single = 0.0

        Dim drawAngle As Double = 3.14159263 / 180
        Dim fX As Single = picW / 2
        Dim fY As Single = picH / 2

        Dim textColor As Color = Color.Black


        Dim halfXspan As Single 'PD０ボックスの半分の長さ
        ' TryParse leaves 0 on bad or empty input, so a blank spacing draws both side boxes at the
        ' centre and gives a zero X offset. Example: "1.2" halves to 0.6, putting the boxes 60 px
        ' either side.
        Single.TryParse(TextBox_Xspan.Text, halfXspan)
        halfXspan = halfXspan / 2

        Dim ADCPcourse As Single
        Single.TryParse(TextBox_Bhoui.Text, ADCPcourse)

        Dim cableDist As Single 'PD0-Tiltセンサ間距離
        ' Sets how far the antenna sits above the centre: 1.5 puts its centre 150 px up and gives
        ' a Y offset of -1.50.
        Single.TryParse(TextBox_Yspan.Text, cableDist)

        ' Converts input units to pixels. The shape tables below use the same units, so 1 unit is
        ' drawn as 100 px.
        Dim zoomscale As Single = 100.0

        Dim antenaSide As Integer
        ' Picks both the filled side marker and the sign of the X offset below.
        If (Radio_antenaLeft.Checked = True) Then
            antenaSide = 0
        Else
            antenaSide = 1
        End If 'antenaSide=0 左側　L_r=-1
        'antenaSide=1 右側    L_r=+1

        Dim antenalength As Single 'アンテナ長さ
        Single.TryParse(TextBox_AntenaH.Text, antenalength)

        Using g As Graphics = Graphics.FromImage(canvas)

            ' クリア
            g.Clear(Color.White)

            ' Puts the origin at the picture centre, so the axes and labels below are placed
            ' relative to it.
            g.TranslateTransform(fX, fY)

            g.ScaleTransform(1, 1)
            g.RotateTransform(0)

            '**************************************************************************************************************
            '*  初期位置にX−Y軸表示  *
            '**************************************************************************************************************

            Dim sf As StringFormat = New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            Dim _brushB As Brush = New SolidBrush(textColor)

            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            XYstr_size = System.Windows.Forms.TextRenderer.MeasureText(g, "Ｘ", drawFont, New System.Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)
            drawLine1.CustomEndCap = New Drawing2D.AdjustableArrowCap(5, 5, False) '矢印つけるほう　

            ' Only the end point gets the arrow cap: right for X, and the top for Y, which stops
            ' 40 px short of the edge to leave room for its label.
            g.DrawLine(drawLine1, -fX + 20, 0, fX - 20, 0)
            g.DrawLine(drawLine1, 0, fY - 20, 0, -(fY - 40))

            drawX = fX - 20 + 5
            drawY = -XYstr_size.Height / 2

            ' sf centres the text on the given point, so drawX/drawY name the label's centre, not
            ' its corner.
            g.DrawString("Ｘ", drawFont, _brushB, drawX, drawY, sf)

            XYstr_size = System.Windows.Forms.TextRenderer.MeasureText(g, "Ｙ", drawFont, New System.Drawing.Size(1000, 1000), TextFormatFlags.NoPadding)

            drawX = -XYstr_size.Width / 2
            drawY = -(fY - 40) - XYstr_size.Height / 2

            g.DrawString("Ｙ", drawFont, _brushB, 0, drawY, sf)

            '***********************************************************************************************************************

            '**************************************************************************************************************
            '*  ADCPの描写  *
            '**************************************************************************************************************

            'Definition of ADCP Shape (now RDI standerd型だけ）
            Dim Box1x(0 To 10) As Single 'From wUp=0.330 to wDw=0.225
            Dim Box1y(0 To 10) As Single
            Dim Box12x(0 To 10) As Single
            Dim Box12y(0 To 10) As Single
            Dim Box24x(0 To 10) As Single 'HHH-Br上(HHH=1.25-0.225(wDw)-0.695(HHHa)=0.33)
            Dim Box24y(0 To 10) As Single
            ' Each outline has 11 points, and the first equals the last, so the polygon closes on
            ' its tip. The tip has the largest positive y, e.g. 1.5 * 0.48 = 0.72 → 72 px for the
            ' main box.
            Box1x = {0.0, 0.075, 0.15, 0.225, 0.21, 0, -0.21, -0.225, -0.15, -0.075, 0.0}
            Box1y = {1.5 * 0.48, 1.35 * 0.48, 1.05 * 0.48, 0 * 0.48, -1.5 * 0.48, -1.5 * 0.48, -1.5 * 0.48, 0 * 0.48, 1.05 * 0.48, 1.35 * 0.48, 1.5 * 0.48}
            Box12x = {0.0, 0.05, 0.1, 0.1, 0.1, 0.0, -0.1, -0.1, -0.1, -0.05, 0.0}
            Box12y = {1.0 * 0.5, 0.8 * 0.5, 0.4 * 0.5, 0 * 0.5, -1.4 * 0.5, -1.4 * 0.5, -1.4 * 0.5, 0 * 0.5, 0.4 * 0.5, 0.8 * 0.5, 1.0 * 0.5}
            Box24x = {0.0, 0.05, 0.1, 0.1, 0.1, 0.0, -0.1, -0.1, -0.1, -0.05, 0.0}
            Box24y = {1.0 * 0.5, 0.8 * 0.5, 0.4 * 0.5, 0 * 0.5, -1.4 * 0.5, -1.4 * 0.5, -1.4 * 0.5, 0 * 0.5, 0.4 * 0.5, 0.8 * 0.5, 1.0 * 0.5}

            ' UBound is taken after the literals are assigned, so every point array gets 11
            ' entries, matching its table.
            Dim BoxPts(0 To UBound(Box1x)) As PointF
            Dim NxPts(0 To UBound(Box12x)) As PointF
            Dim PssPts(0 To UBound(Box12x)) As PointF

            Dim newPen As System.Drawing.Pen = New System.Drawing.Pen(Brushes.Red, 2.0F)

            Dim sb As SolidBrush = New SolidBrush(Color.Red)

            ' Each shape resets before translating and rotating. Without the reset the offsets and
            ' rotations would pile up from one shape to the next.
            g.ResetTransform()
            g.TranslateTransform(fX, fY)
            ' Screen y grows downward, and the 180° turn makes the tip at positive table y point
            ' up on screen.
            g.RotateTransform(180)

            'トランスジューサーボックス
            For kmt As Integer = 0 To UBound(Box1x)
                BoxPts(kmt).X = zoomscale * Box1x(kmt)
                BoxPts(kmt).Y = zoomscale * Box1y(kmt)
            Next kmt
            g.DrawPolygon(newPen, BoxPts)

            '************************
            'Antena
            '************************
            g.ResetTransform()
            g.TranslateTransform(fX, fY - cableDist * zoomscale)
            ' Rotates by the heading in degrees, clockwise on screen. The circles and the dash-dot
            ' axes drawn at 164 all follow this frame, so the axes show the antenna's turned
            ' heading.
            g.RotateTransform(ADCPcourse)

            Dim mainAWh As Single = 0.4 * zoomscale
            Dim mainAWx As Single = -mainAWh / 2
            Dim mainAWy As Single = -mainAWh / 2
            g.DrawEllipse(newPen, mainAWx, mainAWy, mainAWh, mainAWh)

            Dim subAWh As Single = 0.15 * zoomscale
            Dim subAWx As Single = -subAWh / 2
            Dim subAWy As Single = -subAWh / 2

            'Master/Slave
            g.DrawEllipse(newPen, subAWx, -subAWh - 5.0F, subAWh, subAWh)
            g.FillEllipse(sb, subAWx, -subAWh - 5.0F, subAWh, subAWh)
            g.DrawEllipse(newPen, subAWx, 5.0F, subAWh, subAWh)

            'Serial?
            g.DrawEllipse(newPen, -subAWh - 5.0F, subAWy, subAWh, subAWh)
            g.DrawEllipse(newPen, 5.0F, subAWy, subAWh, subAWh)

            '描写
            'x座標における座標平面
            Dim boxcen = New Pen(Brushes.DarkBlue, 2)
            boxcen.DashStyle = Drawing2D.DashStyle.DashDot
            boxcen.CustomEndCap = New Drawing2D.AdjustableArrowCap(5, 5, False)
            g.DrawLine(boxcen, -fX + 20, 0, fX - 20, 0)
            g.DrawLine(boxcen, 0, fY - 20, 0, -(fY - 40))

            '************************
            'PD0(Xspanはxoffsetに置き換え）
            '************************
            newPen.Dispose()
            newPen = New System.Drawing.Pen(Brushes.Orange, 2.0F)
            g.ResetTransform()
            ' This box is centred halfXspan to the left. The tilt box at 202 mirrors it to the
            ' right.
            g.TranslateTransform(fX - zoomscale * halfXspan, fY)
            g.RotateTransform(180)

            For kmt As Integer = 0 To UBound(Box12x)
                NxPts(kmt).X = zoomscale * Box12x(kmt)
                NxPts(kmt).Y = zoomscale * Box12y(kmt)
            Next kmt
            g.DrawPolygon(newPen, NxPts)
            g.DrawLine(newPen, 0, -10, 0, 10)

            Dim PD0h As Single = -0.075 * zoomscale
            Dim PD0x As Single = -0.075 * zoomscale
            Dim PD0y As Single = 0.15 * zoomscale
            ' The arguments are x = -7.5, y = -7.5, width = height = 15, a 15 px circle centred on
            ' the box origin.
            g.DrawEllipse(newPen, PD0h, PD0x, PD0y, PD0y)

            ' Left fills this marker orange. Right instead fills the tilt marker green at 217, so
            ' exactly one side is marked.
            If antenaSide = 0 Then

                sb.Dispose()
                sb = New SolidBrush(Color.Orange)
                g.FillEllipse(sb, PD0h, PD0x, PD0y, PD0y)

            End If

            '************************
            'Tilt
            '************************
            newPen.Dispose()
            newPen = New System.Drawing.Pen(Brushes.Green, 2.0F)
            g.ResetTransform()
            g.TranslateTransform(fX + zoomscale * halfXspan, fY)
            g.RotateTransform(180)

            For kmt As Integer = 0 To UBound(Box24x)
                PssPts(kmt).X = zoomscale * Box24x(kmt)
                PssPts(kmt).Y = zoomscale * Box24y(kmt)
            Next kmt
            g.DrawPolygon(newPen, PssPts)
            g.DrawLine(newPen, 0, -10, 0, 10)

            Dim Tilth As Single = -0.075 * zoomscale
            Dim Tiltx As Single = -0.075 * zoomscale
            Dim Tilty As Single = 0.15 * zoomscale
            g.DrawEllipse(newPen, Tilth, Tiltx, Tilty, Tilty)

            If antenaSide = 1 Then
                sb.Dispose()
                sb = New SolidBrush(Color.Green)
                g.FillEllipse(sb, Tilth, Tiltx, Tilty, Tilty)

            End If
            '***********************************************************************************************************************
            '***********************************************************************************************************************

            newPen.Dispose()
            sb.Dispose()
            boxcen.Dispose()
            _brushB.Dispose()
            sf.Dispose()
            drawLine1.Dispose()
            drawFont.Dispose()
        End Using
        ' The old image is disposed only after the new one is assigned, so the picture box never
        ' holds a disposed bitmap.
        Dim oldImage As Image = PictureBox_offset.Image
        PictureBox_offset.Image = canvas
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Forces an immediate repaint instead of waiting for the message loop.
        PictureBox_offset.Update()

        Dim XoffsetValue As Single

        ' Left puts the antenna at minus half the spacing, matching the filled marker on the PD0
        ' box drawn at fX - halfXspan.
        If antenaSide = 0 Then
            XoffsetValue = -halfXspan
        Else
            XoffsetValue = halfXspan
        End If
        Dim YoffsetValue As Single = -cableDist

        ' Rotates (X, Y) by the heading: x' = x cos θ − y sin θ, y' = x sin θ + y cos θ. Example:
        ' left, spacing 1.0, cableDist 2, heading 90 gives (-0.5, -2) → newX ≈ 2.00, newY ≈ -0.50.
        Dim newX As Single = XoffsetValue * Math.Cos(drawAngle * ADCPcourse) + YoffsetValue * -Math.Sin(drawAngle * ADCPcourse)
        Dim newY As Single = XoffsetValue * Math.Sin(drawAngle * ADCPcourse) + YoffsetValue * Math.Cos(drawAngle * ADCPcourse)

        TextBox_trueX.Text = Format(newX, "0.00")
        TextBox_trueY.Text = Format(newY, "0.00")
        ' Z is not rotated; it is the antenna length as entered (0 if unparsable).
        TextBox_trueZ.Text = Format(antenalength, "0.00")

        ' Copies the same formatted strings into the main form's default instance, so closing this
        ' form is not needed to pass the offsets on.
        My.Forms._MainForm.TextBox_offsetX.Text = Format(newX, "0.00")
        My.Forms._MainForm.TextBox_offsetY.Text = Format(newY, "0.00")
        My.Forms._MainForm.TextBox_offsetZ.Text = Format(antenalength, "0.00")


    End Sub
    ''' <summary>
    ''' Redraws after the text boxes are edited, since editing them does not trigger a redraw.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Call CreateADCP_Picture()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Hiding keeps the form instance, so reopening it shows the last inputs.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button is checked and when it is unchecked, so switching
    ''' sides redraws either way.
    ''' </summary>
    Private Sub Radio_antenaLeft_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_antenaLeft.CheckedChanged
        Call CreateADCP_Picture()

    End Sub
End Class
