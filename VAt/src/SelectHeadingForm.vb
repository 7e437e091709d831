' A file-picker dialog: the drive list sets the folder list's path, a folder change points the
' file list at that folder filtered by "*." plus the extension typed in Text1, and OK gathers the
' selected files. On OK the full paths of the selected files, joined by CrLf, go into both
' NMEA_File and DVL_Heading, and the hour, minute and second fields go into addHour, addminute and
' addsec. DialogResult tells whoever shows the form which button closed it. The form is hidden
' rather than closed on either button.
Option Strict On
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.IO

Friend Class SelectHeadingForm
    Inherits System.Windows.Forms.Form
    Dim kakutyousi As String

    ''' <summary>
    ''' Walks File1 in list order and adds each selected item, prefixed with Dir1's path, to one
    ''' CrLf-terminated string.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Try

            Dim sAllFilename As String = ""
            Dim sDirPath As String
            sDirPath = Dir1.Path

            For i As Integer = 0 To File1.Items.Count - 1
                If File1.GetSelected(i) Then
                    sAllFilename &= sDirPath & "\" & File1.Items(i) & vbCrLf
                End If
            Next
            Dim length As Integer
            Dim result As String
            length = Len(sAllFilename)
            If length = 0 Then
                MsgBox(My.Resources.TEXT_MESSAGE_ERROR_NOSELECTFILE)
                Exit Sub
            End If

            ' Each selected path ends in vbCrLf, so the last two characters are dropped. For two
            ' files the result is "dir\a" & vbCrLf & "dir\b". With nothing selected the user is
            ' asked to choose a file and the dialog stays open.
            result = VB.Left(sAllFilename, length - 2)

            'NMEA_Heading用ファイル設定
            NMEA_File = result
            DVL_Heading = result
            ' The time offset that ReadDVLHeading adds to each heading.
            addHour = CInt(Text_AddHour.Text)
            addminute = CInt(Text_Addmin.Text)
            addsec = CInt(Text_Addsec.Text)
            ' This is reached only if all three offset fields parse; a non-numeric field makes
            ' CInt throw, so the error is logged, the form stays open, and NMEA_File and
            ' DVL_Heading keep the paths already set.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

        Catch ex As Exception
            WriteLog(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Cancel leaves the shared file and offset values as they were.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Text1 is reread on each folder change, so an edited extension filters the list only after
    ''' the folder changes.
    ''' </summary>
    Private Sub Dir1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir1.Change
        kakutyousi = Me.Text1.Text
        File1.Path = Dir1.Path
        File1.Pattern = "*." & kakutyousi
    End Sub

    Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        Dir1.Path = Drive1.Drive
    End Sub

    ''' <summary>
    ''' Starts in the folder of LoadFilePath, or the desktop when that path has no directory part;
    ''' the pattern is set before Dir1.Path so the file list is filtered by the time it is filled.
    ''' </summary>
    Private Sub BatFileSelect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim initialPath As String
        initialPath = IO.Path.GetDirectoryName(LoadFilePath)

        If initialPath = "" Then
            initialPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If

        kakutyousi = Me.Text1.Text
        File1.Pattern = "*." & kakutyousi
        Dir1.Path = initialPath

    End Sub

End Class
