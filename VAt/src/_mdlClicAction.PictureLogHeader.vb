' Builds the header text for a picture output log and refreshes the discharge form's quay display.
' GetPictureLogHeader writes a "key,value" line for each output switch in Pblc.PictureOutputInfo,
' then a data count line, then one path line. The path line lists one comma-separated entry for
' each enabled switch, in the same order as the switch lines, so a reader can match every enabled
' switch to a path column. checkQform_BankHokan does nothing unless a cfgDischarge form is open.
' Otherwise it has configDischargeAction show each side's quay distance and then compute the cross
' point.
Imports System.Drawing.Drawing2D
Imports System.Text
Imports VAt.My.Resources


Partial Public Module _mdlClicAction

    Function GetPictureLogHeader(ByVal dataCount As Integer) As String
        Dim sb As New StringBuilder

        ' The track vector is treated as off whenever Pblc.IsTeiten is set, even if it was
        ' selected. This combined value feeds both the VecT line and the track path column, so the
        ' two always agree.
        Dim vecTrack As Boolean = Pblc.PictureOutputInfo.IsSelectOutputVecTrack AndAlso Not Pblc.IsTeiten

        ' Each Boolean goes through AppendFormat, so the value reads True or False, e.g.
        ' "TcoN,True".
        sb.AppendFormat("{0},{1}{2}", "TcoN", Pblc.PictureOutputInfo.IsSelectOutputConN, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TcoE", Pblc.PictureOutputInfo.IsSelectOutputConE, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TcoV", Pblc.PictureOutputInfo.IsSelectOutputConMag, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TSW", Pblc.PictureOutputInfo.IsSelectOutputConSw, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TcoZ", Pblc.PictureOutputInfo.IsSelectOutputConVertical, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TErr", Pblc.PictureOutputInfo.IsSelectOutputConErr, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TPG", Pblc.PictureOutputInfo.IsSelectOutputConPg, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "Tcor", Pblc.PictureOutputInfo.IsSelectOutputConCor, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TcoI", Pblc.PictureOutputInfo.IsSelectOutputConEI, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TABT", Pblc.PictureOutputInfo.IsSelectOutputConAbt, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TFLUX", Pblc.PictureOutputInfo.IsSelectOutputConFlux, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "VecT", vecTrack, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "VecD", Pblc.PictureOutputInfo.IsSelectOutputVecTimeseries, Environment.NewLine)
        sb.AppendFormat("{0},{1}{2}", "TFLUXFloat", Pblc.PictureOutputInfo.IsSelectOutputConFluxFloat, Environment.NewLine)
        ' The count line uses a resource string as its key rather than a fixed code; dataCount is
        ' written unchecked, so zero or a negative value appears as given.
        sb.AppendFormat("{0},{1}{2}", My.Resources.TEXT_OUTPUT_DATATOTALCOUNT, dataCount, Environment.NewLine)
        ' The path line starts without a comma and gets no trailing line break, so the returned
        ' text ends on this line.
        sb.Append(My.Resources.TEXT_OUTPUT_FILEPATH)
        If Pblc.PictureOutputInfo.IsSelectOutputConN Then
            ' The resource string acts as the format and the suffix fills its {0}. With only N and
            ' FLUX selected, the path label is followed by the format filled with N and then with
            ' FLUX, each after a comma.
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("N"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConE Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("E"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConMag Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("MAG"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConSw Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("SW"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConVertical Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("Vertical"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConErr Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("ERR"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConPg Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("PG"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConCor Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("COR"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConEI Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("EI"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConAbt Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("ABT"))
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputConFlux Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("FLUX"))
        End If
        If vecTrack Then
            sb.Append("," & My.Resources.TEXT_OUTPUT_TRACKVECTORFILEPATH)
        End If
        If Pblc.PictureOutputInfo.IsSelectOutputVecTimeseries Then
            sb.Append("," & My.Resources.TEXT_OUTPUT_TIMESERIESVECTORFILEPATH)
        End If
        ' FLUXFloat comes after the vector entries, just as its flag line follows VecD, keeping
        ' column order equal to flag order.
        If Pblc.PictureOutputInfo.IsSelectOutputConFluxFloat Then
            sb.AppendFormat("," & My.Resources.TEXT_FORMAT_CONTERFILEPATH, ("FLUXFloat"))
        End If

        Return sb.ToString
    End Function

    '***** 関数追加 2022.12.09 放流出力用
    Public Sub checkQform_BankHokan()
        ' The method only checks whether such a form exists; with none open it returns at once.
        Dim forms = Application.OpenForms.OfType(Of cfgDischarge)()
        If forms.Any() = False Then Exit Sub

        ' Argument 1 is used for the left-shore start point and 2 for the right; a side without a
        ' value is skipped.
        If SelectPointActionForm._quayLineStartPointFromLeftShore.HasValue Then
            Call configDischargeAction.DisplayQuayDistance(1)
        End If
        If SelectPointActionForm._quayLineStartPointFromRightShore.HasValue Then
            Call configDischargeAction.DisplayQuayDistance(2)
        End If

        ' The cross point is recalculated even when neither start point is set.
        Call configDischargeAction.CalcQuayCrossPoint()
    End Sub


End Module
