' Stand-in for the FileListBox of the VB6 compatibility library, which is not to be had here:
' a ListBox that lists the names of the files in Path that match Pattern.

Public Class FileListBox
    Inherits ListBox

    Private _path As String = ""
    Private _pattern As String = "*.*"

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
            Refresh()
        End Set
    End Property

    ' One or more patterns split by ";", with ? and *, matched without regard to case.
    Public Property Pattern() As String
        Get
            Return _pattern
        End Get
        Set(ByVal value As String)
            _pattern = value
            Refresh()
        End Set
    End Property

    ' Hidden and system files are not told apart here; the setting is only kept.
    Public Property System() As Boolean

    Public Overrides Sub Refresh()
        Dim names As New List(Of String)
        Dim folder As String = If(_path, "").Replace("\"c, IO.Path.DirectorySeparatorChar)
        If folder <> "" Then
            Dim rules As New List(Of Regex)
            For Each one As String In If(_pattern, "").Split(";"c)
                one = one.Trim()
                If one = "*.*" Then one = "*"
                If one <> "" Then rules.Add(New Regex("^" & Regex.Escape(one).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase))
            Next
            Try
                For Each file As String In Directory.GetFiles(folder)
                    Dim name As String = IO.Path.GetFileName(file)
                    If rules.Exists(Function(r) r.IsMatch(name)) Then names.Add(name)
                Next
            Catch ex As Exception
                names.Clear()
            End Try
            names.Sort(StringComparer.OrdinalIgnoreCase)
        End If
        Items.Clear()
        Items.AddRange(names.ToArray())
        MyBase.Refresh()
    End Sub
End Class
