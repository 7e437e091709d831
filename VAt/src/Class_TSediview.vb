''' <summary>
''' Defines plain data holders with no methods or constructors: a configuration class of scalar
''' settings, working-data classes for a single set, a Multi set and a Series set, and three classes
''' of maximum, axis and index values. Every array and String field stays Nothing until assigned
''' elsewhere, and numeric fields start at 0. The Multi and Series classes repeat the same kinds of
''' arrays under the suffixes 1 to 3. Their length counters are separate fields that nothing here
''' keeps equal to any array's length.
''' </summary>
Public Class TSediviewConf
    'Sediview変換の設定

    Public IOTYPE As Integer
    Public CSVFILE1 As String
    Public CSVFILE2 As String
    Public OUTFILE As String
    Public vsa As Double
    Public vsb As Double
    Public vsc As Double
    Public vsd As Double
    Public PH As Double
    Public TOKELVIN As Double

    Public ADCPFREQ As Double
    Public αw As Double
    Public WF As Double
    Public PulseLen As Double
    Public WS As Double
    Public PI As Double

    ''' <summary>
    ''' Kc and Er are the only arrays in this class, so unlike the scalar settings they must be
    ''' sized before any element is written.
    ''' </summary>
    Public Kc() As Double
    Public Er() As Double

    Public Ka As Double
    Public AsAs As Double
    Public ROs As Double
    Public ROw As Double

    Public CALMAX As Integer
    Public CALFOCUS As Double
    Public S As Double
    Public DBN As Double
    Public Ks As Double
    Public vw As Double
    Public Te As Double
    ''' <summary>
    ''' TeAll is an array kept alongside the scalar Te, and neither is derived from the other here.
    ''' </summary>
    Public TeAll() As Double
    Public Tr As Double
    Public D As Double

    Public UserFactor As Double
    Public UserConstant As Double

    'WQプロファイルの出力形式[時間/シリアルナンバー][On/OFF]
    Public WQprofileformat As String ', row4
    Public WQtimeformat As String ', row5
    '背景処理用の行数指定
    Public Background As Double ', row7
End Class

Public Class TSediviewData
    '変換したSediviewの内部クラス
    Public lengn1 As Integer
    Public depth_ADCP() As Double
    ''' <summary>
    ''' beam and EIdbALL are three-dimensional while Eint and EIdb are two-dimensional, and ReDim
    ''' can change their bounds but never their rank.
    ''' </summary>
    Public beam(,,) As Double
    Public Eint(,) As Double
    Public EIdb(,) As Double
    Public EIdbALL(,,) As Double
    Public lengn2 As Integer
    Public depth2() As Double
    Public torg() As Double
    Public sorg() As Double
    Public turb() As Double
    Public vs() As Double
    Public t() As Double
    ''' <summary>
    ''' S here is an array of Double, whereas the field with the same name in TSediviewConf is a
    ''' single Double.
    ''' </summary>
    Public S() As Double
    Public tur() As Double
    Public abw() As Double
    Public r() As Double
    Public aw() As Double

    Public siguma_tueta(,) As Double
    Public sum_tueta(,) As Double
    Public sum_aw(,) As Double
    Public rn As Double

    Public fai() As Double

    Public MrRes(,) As Double
    Public MrResAve() As Double
End Class

''' <summary>
''' len1 to len3 are independent counters beside the suffixed depth, torg, sorg and turb arrays, and
''' this class alone adds MrRes2 and MrRes3 beside MrRes.
''' </summary>
Public Class TSediviewData_Multi
    '多地点用
    Public len1 As Integer
    Public len2 As Integer
    Public len3 As Integer

    Public depth_Multi1() As Double
    Public depth_Multi2() As Double
    Public depth_Multi3() As Double

    Public torg_Multi1() As Double
    Public torg_Multi2() As Double
    Public torg_Multi3() As Double

    Public sorg_Multi1() As Double
    Public sorg_Multi2() As Double
    Public sorg_Multi3() As Double

    Public turb_Multi1() As Double
    Public turb_Multi2() As Double
    Public turb_Multi3() As Double

    Public vs() As Double
    Public t() As Double
    Public S() As Double
    Public abw() As Double
    Public r() As Double
    Public aw() As Double

    Public siguma_tueta(,) As Double
    Public sum_tueta(,) As Double
    Public sum_aw(,) As Double
    Public rn As Double

    Public fai() As Double

    Public MrRes(,) As Double
    Public MrRes2(,) As Double
    Public MrRes3(,) As Double
    Public MrResAve() As Double
End Class

''' <summary>
''' Unlike the Multi class, this keeps one shared depth array, depth2_series, beside three copies
''' each of torg, sorg, turb and the myDateTime Date arrays.
''' </summary>
Public Class TSediviewData_Series
    '連続地点用
    Public depth2_series() As Double

    Public lengn2_series1 As Integer
    Public lengn2_series2 As Integer
    Public lengn2_series3 As Integer

    Public torg_Series1() As Double
    Public torg_Series2() As Double
    Public torg_Series3() As Double

    Public sorg_Series1() As Double
    Public sorg_Series2() As Double
    Public sorg_Series3() As Double

    Public turb_Series1() As Double
    Public turb_Series2() As Double
    Public turb_Series3() As Double

    Public myDateTime1() As Date
    Public myDateTime2() As Date
    Public myDateTime3() As Date

    Public vs() As Double
    Public t() As Double
    Public S() As Double

    Public abw() As Double
    Public r() As Double
    Public aw() As Double

    Public siguma_tueta(,) As Double
    Public sum_tueta(,) As Double
    Public sum_aw(,) As Double
    Public rn As Double

    Public fai() As Double

    Public MrRes(,) As Double
    Public MrResAve() As Double
End Class

''' <summary>
''' Maxima are mostly Double, but TurPich and depMax are Single and the _j fields are Integer, so
''' Double results stored in them lose precision or are rounded.
''' </summary>
Public Class WaterCalpara
    '水質観測用の最大最小計算変数群
    Public tmpMax As Double
    Public saliMax As Double
    Public tmpAxisMax As Double
    Public saliAxisMax As Double
    Public turbAxisMax As Double 'TurbAxisMax
    Public TurPich As Single 'TurbAxisPich
    Public depAxisMax As Double
    Public ABTAxisMax As Double
    Public ABTAxisPith As Double
    Public turbmax As Double
    Public depMax As Single
    Public B1Max As Double
    Public B2Max As Double
    Public B3Max As Double
    Public B4Max As Double
    Public ABTmax As Double
    Public turb_j As Integer
    Public sali_j As Integer
    Public tmp_j As Integer
    Public dep_j As Integer
    Public ABT_j As Integer
End Class

''' <summary>
''' Same fields as WaterCalpara except that ABTAxisPith is absent.
''' </summary>
Public Class WaterCalpara_Multi
    '水質観測用の最大最小計算変数群 多地点用
    Public tmpMax As Double
    Public saliMax As Double
    Public tmpAxisMax As Double
    Public saliAxisMax As Double
    Public turbAxisMax As Double
    Public TurPich As Single
    Public depAxisMax As Double
    Public ABTAxisMax As Double
    Public turbmax As Double
    Public depMax As Single
    Public B1Max As Double
    Public B2Max As Double
    Public B3Max As Double
    Public B4Max As Double
    Public ABTmax As Double
    Public turb_j As Integer
    Public sali_j As Integer
    Public tmp_j As Integer
    Public dep_j As Integer
    Public ABT_j As Integer
End Class

''' <summary>
''' Lacks TurPich and ABTAxisPith, and declares turb_j and ABT_j as Single where the other two
''' classes use Integer, so code copying between these classes must handle each difference.
''' </summary>
Public Class WaterCalpara_Series
    '水質観測用の最大最小計算変数群 連続データ用
    Public tmpMax As Double
    Public saliMax As Double
    Public tmpAxisMax As Double
    Public saliAxisMax As Double
    Public turbAxisMax As Double
    Public depAxisMax As Double
    Public ABTAxisMax As Double
    Public turbmax As Double
    Public depMax As Single
    Public B1Max As Double
    Public B2Max As Double
    Public B3Max As Double
    Public B4Max As Double
    Public ABTmax As Double
    Public turb_j As Single
    Public sali_j As Integer
    Public tmp_j As Integer
    Public dep_j As Integer
    Public ABT_j As Single 'ABT_j
End Class
