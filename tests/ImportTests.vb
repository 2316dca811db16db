' RWmod, GlobalMod, PasswordForm and STEP 3 part 2 of importForm, called as the import form calls them.
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp path, named with a new GUID without hyphens, so
    ''' runs share no files; Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "importtests" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function Named(ByVal name As String) As String
        Return Path.Combine(folder, name)
    End Function

    <Fact>
    Public Sub UtilFileGivesCompanyFolderAndNameAndMissingFileLeavesRecordBlank()
        ' Company 2 of the five, as the suite's setup writes the record.
        File.WriteAllText(Named("Util.fil"), "7  2" & Space(100) & "co2".PadRight(100) & Space(300) & Space(50) & "Second Ltd".PadRight(50) & Space(150) & "1")
        ' loadNoPath opens the name as it is given, so the current folder has to be the test
        ' folder for "Util.fil" to be found.
        ChDir(folder)
        ' The written line is 3+1+100+100+300+50+50+150+1 = 755 characters, one record of utln, so
        ' company 2's folder lands in Bpath20 and its name in Bname20.
        RWmod.loadNoPath("Util.fil", 0, 1, 2, utln)
        Assert.Equal("7", Trim(Utilfile0.ComputerNum0))
        Assert.Equal(2, CInt(Val(Utilfile0.CompanyNum0)))
        Assert.Equal("Second Ltd", Trim(Utilfile0.Bname20))
        Assert.Equal(1, CInt(Val(Utilfile0.windowsXP0)))
        ' LoadNetPath resolves "co2" against the current folder and adds the separator.
        RWmod.LoadNetPath(Trim(Utilfile0.Bpath20))
        Assert.Equal(Named("co2") & Path.DirectorySeparatorChar, NetPath)

        File.Delete(Named("Util.fil"))
        ' With the file gone, the record is still reset to blank, so Val of CompanyNum0 gives 0.
        RWmod.loadNoPath("Util.fil", 0, 1, 2, utln)
        Assert.Equal(0, CInt(Val(Utilfile0.CompanyNum0)))
    End Sub

    <Theory>
    <InlineData("4321", 1)>
    <InlineData("1234", 0)>
    <InlineData("", 0)>
    Public Sub MasterPinFromCompanyFolderIsTheOnlyPinThatGoesOn(ByVal typed As String, ByVal verdict As Integer)
        ' loadone puts NetPath straight before the file name, so NetPath must end in a separator.
        NetPath = folder & Path.DirectorySeparatorChar
        File.WriteAllText(Named("pinSetup7.fil"), "4321".PadRight(pinsetupln))
        RWmod.loadone("pinSetup7.fil", 0, 1, 26, pinsetupln)
        Assert.Equal("4321", Trim(pinSetup0.pinMaster0))
        ' Starting at 1 means a result of 1 can only come from FormClosing leaving it, which it
        ' does just for OK with the matching PIN.
        password = 1
        Using pin As New PasswordForm
            ' ShowDialog does not return until the form closes, so the PIN is typed and OK pressed
            ' from the Shown handler.
            AddHandler pin.Shown, Sub()
                                      pin.PinBox.Text = typed
                                      pin.OKBut.PerformClick()
                                  End Sub
            pin.ShowDialog()
        End Using
        Assert.Equal(verdict, password)
    End Sub

    <Fact>
    Public Sub TaxYearEndsNextYearFromTheFirstMonthOn()
        ' Today is in a financial year that began this month, so it ends next year; in January
        ' firstmonth is 1, which fails the firstmonth > 1 test.
        firstmonth = Today.Month
        TaxYearSet()
        Assert.Equal(Today.Year.ToString, dateyear)
        Assert.Equal(If(Today.Month = 1, Today.Year, Today.Year + 1).ToString, taxyear)
        ' Next month, with December giving 1: either today is before it or firstmonth is 1, so
        ' taxyear stays this year.
        firstmonth = Today.Month Mod 12 + 1
        TaxYearSet()
        Assert.Equal(Today.Year.ToString, taxyear)
    End Sub

    <Fact>
    Public Sub OneSourceKeepsEachRecordsBytesAtTheNewLength()
        File.WriteAllBytes(Named("ACTNAM.AB1"), New Byte() {65, 0, 255, 66, 67, 200})
        File.WriteAllText(Named("ANamedata.bw1"), "old contents that go")
        ' Six bytes at old length 3 make two records, each padded with spaces (32) to 5; the old
        ' target contents are replaced.
        RWmod.custFiles(Named("ACTNAM.AB1"), Named("ANamedata.bw1"), 0, 3, 5)
        Assert.Equal(New Byte() {65, 0, 255, 32, 32, 66, 67, 200, 32, 32}, File.ReadAllBytes(Named("ANamedata.bw1")))
        ' New length 2 cuts each 3-byte record to its first two bytes.
        RWmod.LOADFiles(Named("ACTNAM.AB1"), Named("AB-CDEF.led"), 3, 2)
        Assert.Equal(New Byte() {65, 0, 66, 67}, File.ReadAllBytes(Named("AB-CDEF.led")))
    End Sub

    <Fact>
    Public Sub TwoSourcesJoinRecordByRecord()
        File.WriteAllText(Named("CATEGORY.FIL"), "c1c2")
        File.WriteAllText(Named("GSTCODE.FIL"), "g1-g2-")
        ' The GST file comes first in the arguments; "c1" + "g1-" fill 5 of the 6 bytes and a
        ' space pads the rest.
        RWmod.LOADcats(Named("GSTCODE.FIL"), Named("CATEGORY.FIL"), Named("catnames.fil"), 0, 2, 3, 6)
        Assert.Equal("c1g1- c2g2- ", File.ReadAllText(Named("catnames.fil")))
    End Sub

    <Fact>
    Public Sub StockAndBankTotalsBothStandInStartLed()
        File.WriteAllText(Named("ABCDstk.ab6"), "s1s2")
        File.WriteAllText(Named("ABCDRec.ab6"), "b1")
        ' The stock totals create start.led; the bank totals are appended after them, each record
        ' padded to 3.
        RWmod.loadstocktots(Named("ABCDstk.ab6"), Named("ABCDstart.led"), 0, 2, 3)
        RWmod.loadbanktots(Named("ABCDRec.ab6"), Named("ABCDstart.led"), 0, 2, 3)
        Assert.Equal("s1 s2 b1 ", File.ReadAllText(Named("ABCDstart.led")))
    End Sub

    <Fact>
    Public Sub UnreadableOldFileIsToldAndCancelStopsTheImport()
        File.WriteAllText(Named("ACTNAM.AB1"), "c1")
        frompath = folder & Path.DirectorySeparatorChar
        NetPath = frompath
        Dim told As Integer = 0
        ' FileShare.None makes ReadAllBytes fail with an error that ReadOld does not catch.
        Using held As New FileStream(Named("ACTNAM.AB1"), FileMode.Open, FileAccess.Read, FileShare.None),
              form As New importForm, answer As New Timer With {.Interval = 100}
            form.FileListBox1.Path = frompath
            AddHandler answer.Tick, Sub()
                                        ' At 100 the import says all was copied and then ends the program, and
                                        ' this run with it: it fails the run instead.
                                        If form.ProgressBar1.Value = 100 Then
                                            Console.WriteLine("FAIL: the import said all files were copied after a failed conversion")
                                            Environment.Exit(1)
                                        End If
                                        ' The timer ticks on the UI thread while a message box
                                        ' runs its loop; each open form other than the import form
                                        ' is counted and closed.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If box IsNot form Then
                                                told += 1
                                                box.Close()
                                            End If
                                        Next
                                    End Sub
            answer.Start()
            ' OnClick is protected, so it is reached by reflection; the form itself is never
            ' shown.
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.OkImportBut, {EventArgs.Empty})
            answer.Stop()
            Assert.Equal(1, told)
            Assert.Equal(0, form.ProgressBar1.Value)
        End Using
        Assert.False(File.Exists(Named("ANamedata.bw1")))
    End Sub

    <Fact>
    Public Sub MissingSourceLeavesTargetAsItWas()
        File.WriteAllText(Named("credrec.led"), "kept")
        ' Neither source exists, so ConvertRecords returns before opening any target: the old file
        ' stays and no new one is made.
        RWmod.credFiles(Named("credrec.ab0"), Named("credrec.led"), 0, 4, 8)
        RWmod.salesLOAD(Named("X.yr1"), Named("X2026.Pbs"), 0, 4, 8)
        Assert.Equal("kept", File.ReadAllText(Named("credrec.led")))
        Assert.False(File.Exists(Named("X2026.Pbs")))
    End Sub
End Class
