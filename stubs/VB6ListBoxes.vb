' Stand-in for the FileListBox, DirListBox and DriveListBox of Microsoft.VisualBasic.Compatibility.VB6,
' the VB6 compatibility library that Mono lacks (used by SelectGGAForm and SelectHeadingForm).
' Working list boxes with the members those forms use: the file list shows the files of its Path
' that match its Pattern, the folder list shows the folders around its Path and raises Change when
' Path changes, the drive list shows this machine's roots ("/" on Linux).
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>Lists the files of Path whose names match Pattern ("*.txt;*.csv"), sorted by name.</summary>
    Public Class FileListBox
        Inherits ListBox

        Private _path As String = Directory.GetCurrentDirectory()
        Private _pattern As String = "*.*"
        Private ReadOnly _items As FileItemCollection

        Public Sub New()
            _items = New FileItemCollection(Me)
            Refill()
        End Sub

        ''' <summary>The folder whose files are listed; a folder that does not exist is refused.</summary>
        Public Property Path As String
            Get
                Return _path
            End Get
            Set(value As String)
                _path = FullFolderPath(value)
                Refill()
            End Set
        End Property

        ''' <summary>One or more file patterns separated by ";", matched as VB6 did (case ignored).</summary>
        Public Property Pattern As String
            Get
                Return _pattern
            End Get
            Set(value As String)
                _pattern = value
                Refill()
            End Set
        End Property

        ''' <summary>The listed file names (without folder).</summary>
        Public Shadows ReadOnly Property Items As FileItemCollection
            Get
                Return _items
            End Get
        End Property

        Public Class FileItemCollection
            Private ReadOnly _owner As FileListBox

            Friend Sub New(owner As FileListBox)
                _owner = owner
            End Sub

            Public ReadOnly Property Count As Integer
                Get
                    Return _owner.BaseItems.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(index As Integer) As String
                Get
                    Return CStr(_owner.BaseItems(index))
                End Get
            End Property
        End Class

        Private ReadOnly Property BaseItems As ObjectCollection
            Get
                Return MyBase.Items
            End Get
        End Property

        Private Sub Refill()
            Dim matchers As New List(Of Regex)
            For Each p As String In If(_pattern, "").Split(";"c)
                If p.Trim() <> "" Then matchers.Add(WildcardToRegex(p.Trim()))
            Next

            Dim names As New List(Of String)
            Try
                For Each f As String In Directory.GetFiles(_path)
                    If (File.GetAttributes(f) And (FileAttributes.Hidden Or FileAttributes.System)) <> 0 Then Continue For
                    Dim name As String = IO.Path.GetFileName(f)
                    For Each m As Regex In matchers
                        If m.IsMatch(name) Then
                            names.Add(name)
                            Exit For
                        End If
                    Next
                Next
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            names.Sort(StringComparer.OrdinalIgnoreCase)

            BeginUpdate()
            MyBase.Items.Clear()
            MyBase.Items.AddRange(names.ToArray())
            EndUpdate()
        End Sub

        ''' <summary>"*" any characters, "?" one character; "*.*" also takes names without a dot.</summary>
        Private Shared Function WildcardToRegex(pattern As String) As Regex
            If pattern = "*.*" Then pattern = "*"
            Dim body As String = Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".")
            Return New Regex("^" & body & "$", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
        End Function

    End Class

    ''' <summary>Shows the folders from the root down to Path, then the folders inside Path.
    ''' A double-click on a folder makes it the Path; every change of Path raises Change.</summary>
    Public Class DirListBox
        Inherits ListBox

        Private _path As String = Directory.GetCurrentDirectory()

        Public Event Change As EventHandler

        Public Sub New()
            Refill()
        End Sub

        ''' <summary>The current folder; a folder that does not exist is refused.</summary>
        Public Property Path As String
            Get
                Return _path
            End Get
            Set(value As String)
                Dim full As String = FullFolderPath(value)
                If String.Equals(full, _path, StringComparison.Ordinal) Then Exit Property
                _path = full
                Refill()
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim entry As FolderEntry = TryCast(SelectedItem, FolderEntry)
            If entry IsNot Nothing Then Path = entry.FullPath
        End Sub

        Private Class FolderEntry
            Public ReadOnly FullPath As String
            Private ReadOnly _text As String

            Public Sub New(fullPath As String, depth As Integer)
                Me.FullPath = fullPath
                Dim name As String = IO.Path.GetFileName(fullPath)
                If name = "" Then name = fullPath
                _text = New String(" "c, depth * 2) & name
            End Sub

            Public Overrides Function ToString() As String
                Return _text
            End Function
        End Class

        Private Sub Refill()
            Dim chain As New List(Of String)
            Dim d As DirectoryInfo = New DirectoryInfo(_path)
            Do While d IsNot Nothing
                chain.Insert(0, d.FullName)
                d = d.Parent
            Loop

            Dim subs As New List(Of String)
            Try
                For Each s As String In Directory.GetDirectories(_path)
                    If (File.GetAttributes(s) And (FileAttributes.Hidden Or FileAttributes.System)) = 0 Then subs.Add(s)
                Next
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            subs.Sort(StringComparer.OrdinalIgnoreCase)

            BeginUpdate()
            Items.Clear()
            For i As Integer = 0 To chain.Count - 1
                Items.Add(New FolderEntry(chain(i), i))
            Next
            Dim current As Integer = Items.Count - 1
            For Each s As String In subs
                Items.Add(New FolderEntry(s, chain.Count))
            Next
            SelectedIndex = current
            EndUpdate()
        End Sub

    End Class

    ''' <summary>Lists this machine's drive roots; Drive is the selected one.</summary>
    Public Class DriveListBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Dim roots As String()
            If IO.Path.DirectorySeparatorChar = "/"c Then
                roots = New String() {"/"}
            Else
                roots = Environment.GetLogicalDrives()
            End If
            Items.AddRange(roots)
            Dim here As String = IO.Path.GetPathRoot(Directory.GetCurrentDirectory())
            Dim i As Integer = Array.FindIndex(roots, Function(r) String.Equals(r, here, StringComparison.OrdinalIgnoreCase))
            If roots.Length > 0 Then SelectedIndex = Math.Max(i, 0)
        End Sub

        Public ReadOnly Property Drive As String
            Get
                Return If(SelectedItem, "").ToString()
            End Get
        End Property

    End Class

    Friend Module FolderPaths
        ''' <summary>The full path of an existing folder, without a trailing separator but at a root.</summary>
        Friend Function FullFolderPath(value As String) As String
            If String.IsNullOrEmpty(value) OrElse Not Directory.Exists(value) Then
                Throw New DirectoryNotFoundException("Path not found: " & value)
            End If
            Dim full As String = Path.GetFullPath(value)
            Dim root As String = Path.GetPathRoot(full)
            If full.Length > root.Length Then full = full.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Return full
        End Function
    End Module

End Namespace
