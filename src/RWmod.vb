' Reads the suite's setup records, starts its other programs and opens the help, and converts the
' old data files record by record into the new ones.
Module RWmod
    ' Reads record rec (0 is the first) of the file as it is named, opened as file number fnum,
    ' into the record that n picks: 2 Utilfile0, 6 AllSetup0, 26 pinSetup0. A missing file leaves
    ' the record blank.
    Public Sub loadNoPath(ByVal fileName As String, ByVal rec As Integer, ByVal fnum As Integer, ByVal n As Integer, ByVal ln As Integer)
        Select Case n
            Case 2 : Utilfile0 = New UtilRecord
            Case 6 : AllSetup0 = New SetupRecord
            Case 26 : pinSetup0 = New PinRecord
        End Select
        If Not File.Exists(fileName) Then Exit Sub
        FileOpen(fnum, fileName, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, ln)
        Select Case n
            Case 2 : FileGet(fnum, Utilfile0, rec + 1)
            Case 6 : FileGet(fnum, AllSetup0, rec + 1)
            Case 26 : FileGet(fnum, pinSetup0, rec + 1)
        End Select
        FileClose(fnum)
    End Sub

    ' The same, with the file in the company's folder.
    Public Sub loadone(ByVal fileName As String, ByVal rec As Integer, ByVal fnum As Integer, ByVal n As Integer, ByVal ln As Integer)
        loadNoPath(NetPath & fileName, rec, fnum, n, ln)
    End Sub

    ' NetPath is the company's data folder, ending in a separator.
    Public Sub LoadNetPath(ByVal folder As String)
        NetPath = Path.GetFullPath(folder)
        If Not NetPath.EndsWith(Path.DirectorySeparatorChar) Then NetPath &= Path.DirectorySeparatorChar
    End Sub

    ' Starts a program of the suite from the current folder and goes on.
    Public Sub loadprogram(ByVal name As String, ByVal n1 As Integer, ByVal n2 As Integer)
        Try
            Process.Start(Path.Combine(CurDir(), name))
        Catch ex As Exception
            MsgBox("PROGRAM FILE COULD NOT LOAD " & name)
        End Try
    End Sub

    ' Opens a help page from the current folder with the system's handler.
    Public Sub loadhelp(ByVal page As String)
        Try
            Process.Start(Path.Combine(CurDir(), page))
        Catch ex As Exception
            MsgBox("The help page " & page & " could not be opened" & Chr(13) & ex.Message)
        End Try
    End Sub

    ' Writes record n of the first source, followed by record n of the second where one is named,
    ' as record n of the target at the new length: the old bytes as they are, padded with spaces or
    ' cut. The target is written anew, or added to at its end. A missing first source writes nothing.
    Private Sub ConvertRecords(ByVal toFile As String, ByVal newLn As Integer, ByVal append As Boolean, ByVal fromFile As String, ByVal oldLn As Integer, Optional ByVal fromFile2 As String = "", Optional ByVal oldLn2 As Integer = 0)
        Dim first As Byte() = ReadOld(fromFile)
        If first Is Nothing Then Exit Sub
        Dim second As Byte() = If(ReadOld(fromFile2), New Byte() {})
        Dim rec(newLn - 1) As Byte
        Using target As New FileStream(toFile, If(append, FileMode.Append, FileMode.Create))
            For r As Integer = 0 To (first.Length + oldLn - 1) \ oldLn - 1
                For i As Integer = 0 To newLn - 1
                    rec(i) = 32
                Next
                PutPart(first, r * oldLn, oldLn, rec, 0)
                PutPart(second, r * oldLn2, oldLn2, rec, oldLn)
                target.Write(rec, 0, newLn)
            Next
        End Using
    End Sub

    ' The whole old file, or Nothing where it is missing or not named; a file that is there but
    ' can't be read raises its error. A path written with \ is opened as this machine maps it.
    Private Function ReadOld(ByVal fileName As String) As Byte()
        If fileName = "" Then Return Nothing
        Try
            Return File.ReadAllBytes(fileName)
        Catch ex As FileNotFoundException
            Return Nothing
        Catch ex As DirectoryNotFoundException
            Return Nothing
        End Try
    End Function

    Private Sub PutPart(ByVal source As Byte(), ByVal start As Integer, ByVal ln As Integer, ByVal rec As Byte(), ByVal at As Integer)
        Dim count As Integer = Math.Min(Math.Min(ln, source.Length - start), rec.Length - at)
        If count > 0 Then Array.Copy(source, start, rec, at, count)
    End Sub

    Public Sub custFiles(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    Public Sub suppFiles(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    Public Sub SuppCustOtherFiles(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    Public Sub LOADFiles(ByVal fromFile As String, ByVal toFile As String, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    ' Each category record is followed by its GST code record.
    Public Sub LOADcats(ByVal gstFile As String, ByVal catFile As String, ByVal toFile As String, ByVal n As Integer, ByVal catOldLn As Integer, ByVal gstLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, catFile, catOldLn, gstFile, gstLn)
    End Sub

    Public Sub LOADbanks(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    ' The stock totals start <name>start.led; the bank totals follow them there.
    Public Sub loadstocktots(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    Public Sub loadbanktots(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, True, fromFile, oldLn)
    End Sub

    Public Sub loadLhead(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    Public Sub credFiles(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    ' Each invoice top is followed by its bottom.
    Public Sub invtopLOAD(ByVal topFile As String, ByVal botFile As String, ByVal toFile As String, ByVal prefix As String, ByVal topLn As Integer, ByVal botLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, topFile, topLn, botFile, botLn)
    End Sub

    Public Sub invbot2LOAD(ByVal fromFile As String, ByVal toFile As String, ByVal prefix As String, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    ' Each order top is followed by its bottom.
    Public Sub ordtopLOAD(ByVal topFile As String, ByVal botFile As String, ByVal toFile As String, ByVal prefix As String, ByVal topLn As Integer, ByVal botLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, topFile, topLn, botFile, botLn)
    End Sub

    Public Sub ordbot2LOAD(ByVal fromFile As String, ByVal toFile As String, ByVal prefix As String, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub

    ' Each part record of the .pb9 file is followed by its record of the .2pb file.
    Public Sub partsLOAD(ByVal fromFile As String, ByVal fromFile2 As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal oldLn2 As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn, fromFile2, oldLn2)
    End Sub

    Public Sub salesLOAD(ByVal fromFile As String, ByVal toFile As String, ByVal n As Integer, ByVal oldLn As Integer, ByVal newLn As Integer)
        ConvertRecords(toFile, newLn, False, fromFile, oldLn)
    End Sub
End Module
