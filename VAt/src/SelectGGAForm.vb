Option Strict Off
Option Explicit On
Friend Class SelectGGAForm
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' File extension typed in Text1, without the dot, used to build the file-list filter.
    ''' </summary>
    Dim kakutyousi As String
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim filesel, directo As String
        Dim i As Integer
        Try
            filesel = ""
            directo = Me.Dir1.Path
            ' Each selected file becomes "directory\name" plus vbCrLf, so two picks in C:\a give
            ' "C:\a\x.gga" & vbCrLf & "C:\a\y.gga" & vbCrLf.
            For i = 0 To File1.Items.Count - 1
                If File1.GetSelected(i) = True Then
                    filesel = filesel & directo & "\" & File1.Items(i) & vbCrLf
                End If
            Next
            Dim ln As Integer = Len(filesel)
            ' An empty string here means no file was selected; the trailing two-character vbCrLf
            ' is then cut off below.
            If ln = 0 Then
                MsgBox(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
                Exit Sub
            End If
            'NMEAファイル
            NMEA_File = Strings.Left(filesel, ln - 2)
            ' The time offset that ReadNMEA adds to each fix.
            addHour = CInt(Text_AddHour.Text)
            ' CInt throws on non-numeric text, so the catch below logs it, DialogResult stays
            ' unset and the form remains open.
            addminute = CInt(Text_Addmin.Text)
            addsec = CInt(Text_Addsec.Text)
            ' Setting DialogResult before hiding lets the caller read OK and the shared NMEA_File
            ' and offsets.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        Catch ex As Exception
            myFnc.WriteLog(ex)
        End Try
    End Sub
	
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub


	Private Sub Dir1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir1.Change
        ' The extension is re-read on every directory change, so an edit to Text1 applies only
        ' after the folder changes.
        kakutyousi = Text1.Text
        File1.Path = Dir1.Path
        File1.Pattern = "*." & kakutyousi
	End Sub

    Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        Dir1.Path = Drive1.Drive
    End Sub

    Private Sub BatFileSelect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)) Then System.IO.Directory.SetCurrentDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory))

        kakutyousi = Text1.Text
        File1.Pattern = "*." & kakutyousi

        ' Starts browsing in BinFPath.
        Dir1.Path = BinFPath
    End Sub

End Class
