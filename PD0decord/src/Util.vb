''' <summary>
''' Holds helpers for direction math and logging. EN2Dir turns east and north components into a
''' clockwise-from-north angle times ten, and passes the BADVD value through unchanged. WriteLog
''' appends a timestamped line to a per-month Shift JIS file under the common application data
''' folder, then calls AddFullAccessRule on that file.
''' </summary>
Public Class Util
    Public Sub New(bad_velocity As Short)

        BADVD = bad_velocity

    End Sub
    Public ReadOnly BADVD As Short
    Public Function EN2Dir(orgE As Double, orgN As Double) As Double

        ' If either component equals BADVD, that value itself is returned, without the ×10
        ' scaling.
        If orgE = BADVD OrElse orgN = BADVD Then
            Return BADVD
        End If

        Dim theta As Double = Math.Atan2(orgN, orgE)
        Dim deg As Double = Rad2Deg(theta)


        Dim retDir As Double

        ' 数学的にオイラー角を求める
        If deg < 0 Then     ' 0未満だったら
            ' Maps the math angle, which runs counterclockwise from east, to an angle clockwise
            ' from north: -90 (south) gives 180, 45 gives 45, and 180 (west) gives 270.
            retDir = -deg + 90.0
        ElseIf deg < 90 Then
            retDir = 90 - deg
        ElseIf deg = 90 Then
            ' Straight north is handled separately so that it yields 0, not the 360 the last
            ' branch would give.
            retDir = 0
        Else
            retDir = 450 - deg
        End If

        ' The result is ten times the angle, so pure east (E=1, N=0) returns 900.
        Return retDir * 10 '単位不明

    End Function

    Public Shared Function Deg2Rad(deg As Double) As Double
        Return deg * Math.PI / 180.0
    End Function
    Private Function Rad2Deg(rad As Double) As Double
        Return rad * 180.0 / Math.PI
    End Function

    Public Shared Sub WriteLog(message As String)

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932) ' Shift JIS
        Dim now As DateTime = DateTime.Now

        Dim dir As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "LorviVex", "PD0Reader", "pd0log")
        ' There is one file per month, named from the yyyyMM of the current time; each call
        ' appends one line to it.
        Dim file As String = System.IO.Path.Combine(dir, $"PD0Reader_LOG_{now:yyyyMM}.log")

        If Not System.IO.Directory.Exists(dir) Then
            System.IO.Directory.CreateDirectory(dir)
        End If

        Dim line As String = $"{now:yyyy/MM/dd HH:mm:ss}|{message}"
        Using writer = New System.IO.StreamWriter(file, True, enc) ' 追記モード
            writer.WriteLine(line)
        End Using

        '全員にフルコントロール権を付ける
        AddFullAccessRule(file)

    End Sub

    ''' <summary>
    ''' Adds a rule allowing Everyone full control and clears the read-only flag; any exception is
    ''' caught and ignored, so a failure here does not reach the caller of WriteLog.
    ''' </summary>
    Public Shared Sub AddFullAccessRule(_path As String)

        Try

            ' FileInfoオブジェクトの作成
            Dim _winfo As System.IO.FileInfo = New System.IO.FileInfo(_path)

            ' FileSecurityオブジェクトの取得
            Dim _security As System.Security.AccessControl.FileSecurity = _winfo.GetAccessControl()

            ' FileSystemAccessRuleオブジェクトの作成
            Dim _rule As New System.Security.AccessControl.FileSystemAccessRule _
                ("Everyone",
                 System.Security.AccessControl.FileSystemRights.FullControl,
                 System.Security.AccessControl.AccessControlType.Allow)

            ' 追加する
            _security.AddAccessRule(_rule)

            ' 変更を適用する
            _winfo.SetAccessControl(_security)

            '読み込み専用属性を解除
            If (_winfo.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                ' Assigning Normal replaces the whole attribute set, not only the ReadOnly flag.
                _winfo.Attributes = System.IO.FileAttributes.Normal 'ReadOnly属性を外す
            End If

        Catch ex As Exception


        End Try

    End Sub

End Class
