' Moves an older installation's data into the current company folder held in NetPath. On load the
' form reads utility settings to choose NetPath and the business name, may ask for a master pin,
' then asks for the old version number: 14 shows a folder panel and the v14to15 button, while 6 to
' 13 show the file list and import buttons. OkImportBut walks the source folder frompath with
' FileListBox1, changing its Pattern for each kind of old file and passing each match, with a
' destination under NetPath, to an RWmod routine. v14to15But copies every top-level file, then the
' docman and Pictures subfolders, straight across. Both handlers rely on FileListBox1.Text naming
' the current file, and both finish by starting Menu.exe and ending the program.
Imports System.IO

Public Class importForm
    ''' <summary>
    ''' Version number typed at load. 0 or 15 returns to the menu, and anything outside 6 to 14 asks
    ''' again.
    ''' </summary>
    Dim ver As Integer

    Private Sub importForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cDrive As New DirectoryInfo("c:\")

        ' Util.fil must be loaded first, because the computer number and company number read from
        ' Utilfile0 drive everything below.
        RWmod.loadNoPath("Util.fil", 0, 1, 2, utln)
        computer = Trim(Utilfile0.ComputerNum0)
        ' Only company numbers 1 to 5 match a branch. Any other value leaves NetPath and bizName
        ' with whatever they held before.
        If Val(Utilfile0.CompanyNum0) = 1 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath10))
            bizName = Trim(Utilfile0.Bname10)
        End If
        If Val(Utilfile0.CompanyNum0) = 2 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath20))
            bizName = Trim(Utilfile0.Bname20)
        End If
        If Val(Utilfile0.CompanyNum0) = 3 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath30))
            bizName = Trim(Utilfile0.Bname30)
        End If
        If Val(Utilfile0.CompanyNum0) = 4 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath40))
            bizName = Trim(Utilfile0.Bname40)
        End If
        If Val(Utilfile0.CompanyNum0) = 5 Then
            RWmod.LoadNetPath(Trim(Utilfile0.Bpath50))
            bizName = Trim(Utilfile0.Bname50)
        End If
        Me.Text = NetPath & " Import - " & Trim(bizName) & " / Company No. " & Utilfile0.CompanyNum0
        headerLabel.Text = "Import old Data to " & Trim(bizName) & " Company " & Utilfile0.CompanyNum0
        group0(1) = "General"
        group0(2) = "Sales"
        group0(3) = "Capital"
        group0(4) = "Other"
        group0(5) = "Taxes"
        winxP = Val(Utilfile0.windowsXP0)
        ' frompath is set to c:\ only when the drive exists. Otherwise FileListBox1 is pointed at
        ' frompath's previous value.
        If cDrive.Exists = False Then
            MsgBox("No C: Drive was found import may not be able to be done ", MsgBoxStyle.SystemModal + MsgBoxStyle.Critical)
        Else
            frompath = "c:\"
        End If
        FileListBox1.Path = frompath
        ' The semicolon lets the list show two names, so it shows only those two files in the
        ' folder.
        FileListBox1.Pattern = "GARRONEX.DAT;lhead.fil"
        ' The pin setup file name includes the computer number, so this must come after the
        ' Util.fil load above.
        RWmod.loadone("pinSetup" & computer & ".fil", 0, 1, 26, pinsetupln)
        Panel1.Left = 203
        Panel1.Top = 129
        Application.DoEvents()
        'PASSWORD REQUEST
        If Val(pinSetup0.pinMaster0) <> 0 Then
            PasswordForm.Label2.Text = "GarroNex Master Pin"
            ' password is set to 1 before the dialog. If it is 0 once the dialog closes, the
            ' program ends.
            password = 1
            PasswordForm.ShowDialog()
            If password = 0 Then
                End
            End If
        End If
' Target of the loop that asks again when the version number is out of range.
retry:

        Rub = InputBox("Please Enter the old version number of GarroNex you have!" & Chr(13) & "Eg: 6 , 7 , 8 , 9 , 10 , 11 , 12 , 14", "Old Version", "14")
        ver = Val(Rub)
        ' Val of an empty reply, which is what Cancel gives, is 0. So Cancel, non-numeric text and
        ' 15 all start Menu.exe and end.
        If ver = 0 Or ver = 15 Then
            RWmod.loadprogram("Menu.exe", 0, 0)
            End
        End If
        ' For example, 5 or 20 jumps back to retry. 13 is accepted even though the prompt does not
        ' list it.
        If ver < 6 Or ver > 14 Then GoTo retry
        If ver = 14 Then
            oldverBut.Visible = False
            OkImportBut.Visible = False
            v14to15But.Visible = True
            folderPanel.Top = 129
            folderPanel.Left = 10
            folderPanel.Visible = True
            FileListBox1.Visible = False
            ' Mid(CurDir(), 1, 2) keeps only the drive letter and colon, so a current directory on
            ' D: gives a default path starting D:\ and ending in the company number folder.
            FPathbox.Text = Mid(CurDir(), 1, 2) & "\GarroNex14\Company" & Utilfile0.CompanyNum0 & "\"
        Else
            v14to15But.Visible = False
            oldverBut.Visible = True
            OkImportBut.Visible = True
            firstmonth = Val(InputBox("Input the number of the first Month" & Chr(13) & "of your financial year?", "Year Start", "7"))
            ' A cancelled or out-of-range answer becomes 7. firstmonth is always settled before
            ' TaxYearSet runs, and taxyear is read later for the annual sales file names.
            If firstmonth < 1 Or firstmonth > 12 Then firstmonth = 7
            TaxYearSet()
            folderPanel.Visible = False
            FileListBox1.Visible = True
        End If
    End Sub

    Private Sub OkImportBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkImportBut.Click
        Dim i As Integer

        ' Disabling the buttons keeps a second click from starting the import again while the
        ' DoEvents calls below process messages.
        OkImportBut.Enabled = False
        BrowseBut.Enabled = False
        Panel1.Visible = True
        ' From here a failing conversion or copy jumps to NOFILE13, which tells of it. OK skips it
        ' and goes on, Cancel stops the import.
        On Error GoTo NOFILE13
        'CUSTOMERS
        FileListBox1.Pattern = "ACTNAM.AB1"
        ' Each loop relies on setting Pattern to refresh the list, and on SetSelected making
        ' FileListBox1.Text the current file name. The error handler also uses that text to name
        ' the failing file.
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.custFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANamedata.bw1", 0, 400, custln)
        Next i
        ProgressBar1.Value = 10
        Me.Refresh()
        Application.DoEvents()
        FileListBox1.Pattern = "ACT*.AB6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            If UCase(Trim(FileListBox1.Text)) = "ACTNOTE.AB6" Then RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANameMemo.bw1", 2, 250, 256)
            If UCase(Trim(FileListBox1.Text)) = "ACTNOTE2.AB6" Then RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANameNote.bw1", 3, 2000, 2000)
            If UCase(Trim(FileListBox1.Text)) = "ACTBANK.AB6" Then RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "ANamebank.bw1", 4, 85, 128)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 20
        Me.Refresh()
        Application.DoEvents()
        'LEDGERS
        FileListBox1.Pattern = "??-????.ab0"

        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Keeps the name up to and including the dot, so AB-CDEF.ab0 becomes AB-CDEF. and the
            ' destination AB-CDEF.led.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".") + 1))
            RWmod.LOADFiles(frompath & Trim(FileListBox1.Text), NetPath & Trim(Rub) & "led", ledOldLn, ledln)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 30
        Me.Refresh()
        Application.DoEvents()
        ' REP receipts
        FileListBox1.Pattern = "CATEGORY.FIL"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' GSTCODE.FIL is read from the same folder and passed along with each category file.
            RWmod.LOADcats(frompath & "GSTCODE.FIL", frompath & Trim(FileListBox1.Text), NetPath & "catnames.fil", 0, OldCatln, lnGCode, catln)
            Application.DoEvents()
        Next i
        'BANKS
        FileListBox1.Pattern = "abksetup.fil"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.LOADbanks(frompath & Trim(FileListBox1.Text), NetPath & "bank.fil", 0, 1000, bkln)
            Application.DoEvents()
        Next i
        ' STARTING BANK BALANCES 
        FileListBox1.Pattern = "????stk.ab6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' The first four characters form the destination prefix, so ABCDstk.ab6 writes
            ' ABCDstart.led.
            RWmod.loadstocktots(frompath & Trim(FileListBox1.Text), NetPath & Mid(Trim(FileListBox1.Text), 1, 4) & "start.led", 0, 15, 15)
            Application.DoEvents()
        Next i
        FileListBox1.Pattern = "????Rec.ab6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' A Rec file with the same four-character prefix maps to the same start.led file as
            ' the matching stk file, so both loaders receive one destination.
            RWmod.loadbanktots(frompath & Trim(FileListBox1.Text), NetPath & Mid(Trim(FileListBox1.Text), 1, 4) & "start.led", 0, 288, 15)
            Application.DoEvents()
        Next i

        'LABELS
        FileListBox1.Pattern = "lhead.fil"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.loadLhead(frompath & Trim(FileListBox1.Text), NetPath & "lhead1.fil", 0, 142, 192)
        Next i
        ProgressBar1.Value = 35
        Me.Refresh()
        Application.DoEvents()
        'SUPPLIERS
        FileListBox1.Pattern = "CREDNAM.AB1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.suppFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNamedata.bw1", 0, 400, Scustln)
            Application.DoEvents()
        Next i
        'CREDITIO
        FileListBox1.Pattern = "credrec.ab0"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            RWmod.credFiles(frompath & Trim(FileListBox1.Text), NetPath & "credrec.led", 0, credOldLn, credln)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 40
        Me.Refresh()
        Application.DoEvents()
        FileListBox1.Pattern = "CR??????.AB6"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            If UCase(Trim(FileListBox1.Text)) = "CREDNOTE.AB6" Then RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNameMemo.bw1", 0, 250, 256)
            If UCase(Trim(FileListBox1.Text)) = "CRDNOTE2.AB6" Then RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & "SNameNote.bw1", 1, 2000, 2000)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 45
        Me.Refresh()
        Application.DoEvents()
        'DOCUMENTATION 
        FileListBox1.Pattern = "*.dmf"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Same trim as for ledgers: X.dmf becomes X.bdf.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".") + 1))
            RWmod.SuppCustOtherFiles(frompath & Trim(FileListBox1.Text), NetPath & Trim(Rub) & "bdf", 5, 175, DocLN)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 50
        Me.Refresh()
        Application.DoEvents()
        'IVTOP FILES
        FileListBox1.Pattern = "?invtop.iv1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' The first character selects the set. For example, 3invtop.iv1 pairs with
            ' 3invbot.iv1, and both feed 3invtop.iv4.
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.invtopLOAD(frompath & Trim(Rub) & "invtop.iv1", frompath & Trim(Rub) & "invbot.iv1", NetPath & Trim(Rub) & "invtop.iv4", Trim(Rub), 192, 2644, IvTopLn)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 60
        Me.Refresh()
        Application.DoEvents()
        FileListBox1.Pattern = "?invbot2.iv1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.invbot2LOAD(frompath & Trim(Rub) & "invbot2.iv1", NetPath & Trim(Rub) & "invbot2.iv4", Trim(Rub), 7140, Ivbot2Ln)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 70
        Me.Refresh()
        Application.DoEvents()
        'ORDTOP FILES
        FileListBox1.Pattern = "?ordtop.or1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            ' Order files are given IvTopLn, like the invoice loader, and their destination also
            ' ends in .iv4.
            RWmod.ordtopLOAD(frompath & Trim(Rub) & "ordtop.or1", frompath & Trim(Rub) & "ordbot.or1", NetPath & Trim(Rub) & "ordtop.iv4", Trim(Rub), 120, 2604, IvTopLn)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 75
        Me.Refresh()
        Application.DoEvents()
        FileListBox1.Pattern = "?ordbot2.or1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Mid(Trim(FileListBox1.Text), 1, 1)
            RWmod.ordbot2LOAD(frompath & Trim(Rub) & "ordbot2.or1", NetPath & Trim(Rub) & "ordbot2.iv4", Trim(Rub), 7020, Ivbot2Ln)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 80
        Me.Refresh()
        Application.DoEvents()
        ' PARTREC
        Directory.CreateDirectory(NetPath & "Pictures\")
        FileListBox1.Pattern = "*.pb9"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Here the dot is dropped and each extension is added back, so every .pb9 is paired
            ' with the .2pb of the same name.
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.partsLOAD(frompath & Trim(Rub) & ".pb9", frompath & Trim(Rub) & ".2pb", NetPath & Trim(Rub) & ".Pbf", 0, 128, 227, 416)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 85
        Me.Refresh()
        Application.DoEvents()

        ' ANNUAL FILES
        'SALES
        FileListBox1.Pattern = "*.yr1"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            ' .yr1, .yr2 and .yr3 map to taxyear, taxyear - 1 and taxyear - 2. With taxyear 30,
            ' X.yr2 becomes X29.Pbs.
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr1", NetPath & Trim(Rub) & Trim(taxyear) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next i
        FileListBox1.Pattern = "*.yr2"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr2", NetPath & Trim(Rub) & Trim((Val(taxyear) - 1).ToString) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next i
        FileListBox1.Pattern = "*.yr3"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            Rub = Trim(FileListBox1.Text.Substring(0, FileListBox1.Text.LastIndexOf(".")))
            RWmod.salesLOAD(frompath & Trim(Rub) & ".yr3", NetPath & Trim(Rub) & Trim((Val(taxyear) - 2).ToString) & ".Pbs", 0, 312, saleLn)
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 90
        Me.Refresh()
        Application.DoEvents()

        FileCopy(frompath & "garronex.dat", NetPath & "garronex.dat")
        Directory.CreateDirectory(NetPath & "docman\")
        ' Moving the list to the subfolder with pattern *.* copies every file in it under the same
        ' name.
        FileListBox1.Path = frompath & "docman\"
        FileListBox1.Pattern = "*.*"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            FileCopy(frompath & "docman\" & Trim(FileListBox1.Text), NetPath & "docman\" & Trim(FileListBox1.Text))
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 95
        Me.Refresh()
        Application.DoEvents()
        FileListBox1.Path = frompath & "Pictures\"
        FileListBox1.Pattern = "*.*"
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            FileCopy(frompath & "Pictures\" & Trim(FileListBox1.Text), NetPath & "Pictures\" & Trim(FileListBox1.Text))
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 100
        Me.Refresh()
        Application.DoEvents()
        MsgBox("All Files have been copied")
        ' End stops the program here, so NOFILE13 below is reached only through an error.
        RWmod.loadprogram("Menu.exe", 0, 0)
        End

NOFILE13:
        Rub = " Error in import File " + Chr(13) + frompath & Trim(FileListBox1.Text) + Chr(13) + Err.Description
        If MsgBox(Rub, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        ' OK continues after the statement that raised the error.
        Resume Next
    End Sub

    Private Sub v14to15But_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles v14to15But.Click
        frompath = Trim(FPathbox.Text)
        ' Both paths are upper-cased, which makes the comparison ignore case.
        If UCase(NetPath) = UCase(frompath) Then
            MsgBox("Folder Paths can not be the same", MsgBoxStyle.Critical, "Path Error")
            Exit Sub
        End If
        If Val(Mid(Strings.Right(frompath, 2), 1, 1)) <> Val(Utilfile0.CompanyNum0) Then
            If MsgBox("The Company numbers are not the same is this ok" + Chr(13) + "From: " & frompath & Chr(13) & "  To  : " & UCase(NetPath), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Check Path") = vbNo Then Exit Sub
        End If
        Dim catnames As New FileInfo(frompath & "catnames.fil")
        If catnames.Exists = False Then
            If MsgBox("The Folder Path may not be right as 'catnames.fil' is not found, is this ok" + Chr(13) + "From: " & frompath & Chr(13) & "  To  : " & UCase(NetPath), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Check Path") = vbNo Then Exit Sub
            catnames = Nothing
        End If

        On Error Resume Next
        v14to15But.Visible = False
        Panel1.Visible = True
        folderPanel.Visible = False
        FileListBox1.Visible = True
        ' From here, errors while reading AllSetup.fil from the source folder are skipped
        ' silently. Its start month wins, the user is asked only if it is out of range, and 7 is
        ' the fallback.
        RWmod.loadNoPath(frompath & "AllSetup.fil", 0, 1, 6, SUln)
        firstmonth = Val(AllSetup0.startmonth0)
        If firstmonth < 1 Or firstmonth > 12 Then firstmonth = Val(InputBox("Input the number of the first Month" & Chr(13) & "of your financial year?", "Year Start", "7"))
        If firstmonth < 1 Or firstmonth > 12 Then firstmonth = 7
        TaxYearSet()
        Dim i As Integer
        ' From here Rub is a local string, so the messages built below leave the Rub shared with
        ' the other handlers unchanged.
        Dim Rub As String = ""
        Dim taxyear0 As Integer
        ProgressBar1.Visible = True
        ProgressBar1.Value = 10
        Me.Refresh()
        Application.DoEvents()
        Me.Refresh()
        Application.DoEvents()
        On Error Resume Next
        ' Errors here are ignored. The delete runs before the copy, so any matched files are not
        ' carried across.
        Kill(frompath & ".pb?")
        On Error GoTo NOFILE12
        FileListBox1.Path = frompath
        FileListBox1.Pattern = "*.*"
        counterlabel.Text = "Coping Data Files"
        FileListBox1.Refresh()
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            ' Passing True overwrites files already in NetPath. Only top-level files are copied
            ' here; subfolders are handled below.
            My.Computer.FileSystem.CopyFile(frompath & Trim(FileListBox1.Text), NetPath & Trim(FileListBox1.Text), True)
            ' Progress for this loop runs from 10 to 60. For example, with 200 files and i =
            ' 99, 50 / (200 / 100) = 25, so the bar shows 35. The last file always lands on 60. An
            ' empty folder skips the loop.
            ProgressBar1.Value = 10 + 50 / (FileListBox1.Items.Count / (i + 1))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next i
        ' Creates an empty marker file in NetPath whose name comes from formatting the current
        ' date and time.
        File.Create(NetPath & Format(Date.Now, "0 d-M-yy 'updated from 14'.ddd"))
        On Error Resume Next
        ' Takes characters 3 and 4 of dateyear and subtracts 3. If they are 45, taxyear0 is 42,
        ' and source files matching ??-42-??? followed by the computer number and .arc are
        ' deleted, with errors ignored.
        taxyear0 = Val(Mid(dateyear, 3, 2)) - 3
        Kill(frompath & "??-" + Format(taxyear0, "00") & "-???" & computer & ".arc")
        taxyear0 = 0
        ProgressBar1.Value = 60
        ProgressBar1.Refresh()
        Application.DoEvents()
        'the big files have all been coped
        On Error Resume Next
        FileCopy(frompath & "garronex.dat", NetPath & "garronex.dat")
        counterlabel.Text = "Coping Document Files"
        Directory.CreateDirectory(NetPath & "Docman\")
        ' Creating the source subfolder means the Path change below points at an existing folder.
        ' An empty folder simply skips the loop.
        Directory.CreateDirectory(frompath & "Docman\")
        FileListBox1.Path = frompath & "docman\"
        FileListBox1.Pattern = "*.*"
        FileListBox1.Refresh()
        Application.DoEvents()
        On Error GoTo NOFILE12
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            My.Computer.FileSystem.CopyFile(frompath & "docman\" & Trim(FileListBox1.Text), NetPath & "docman\" & Trim(FileListBox1.Text), True)
            ' Same scaling as the data loop, over the 60 to 80 band. With 40 documents and i =
            ' 9 this gives 60 + 20 / 4 = 65.
            ProgressBar1.Value = 60 + 20 / (FileListBox1.Items.Count / (i + 1))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 80
        Me.Refresh()
        Application.DoEvents()
        On Error Resume Next
        Directory.CreateDirectory(NetPath & "Pictures\")
        Directory.CreateDirectory(frompath & "Pictures\")
        counterlabel.Text = "Coping Picture Files"
        FileListBox1.Path = frompath & "Pictures\"
        FileListBox1.Pattern = "*.*"
        On Error GoTo NOFILE12
        For i = 0 To FileListBox1.Items.Count - 1
            FileListBox1.SetSelected(i, True)
            My.Computer.FileSystem.CopyFile(frompath & "Pictures\" & Trim(FileListBox1.Text), NetPath & "Pictures\" & Trim(FileListBox1.Text), True)
            ' Same scaling over the 80 to 100 band. With 10 pictures and i = 4, the bar shows 80 +
            ' 20 / 2 = 90.
            ProgressBar1.Value = 80 + 20 / (FileListBox1.Items.Count / (i + 1))
            ProgressBar1.Refresh()
            Application.DoEvents()
        Next i
        ProgressBar1.Value = 100
        Me.Refresh()
        Rub = "ALL FILES HAVE BEEN COPIED !     " + Chr(13) + Chr(13) + "Please check the computer numbers" + Chr(13) + "on all computers are set to " + Chr(13) + "the same numbers as in version 14" + Chr(13) + Chr(13) + "NOW UNINSTALL VERSION 14 USING WINDOWS 'REMOVE PROGRAMS'"
        MsgBox(Rub)
        RWmod.loadprogram("Menu.exe", 0, 0)
        End

' Reached only when Cancel is chosen in NOFILE12. It leaves the copy partly done and returns to
' the form.
THEEND:
        Me.Enabled = True
        ProgressBar1.Visible = False
        Exit Sub

NOFILE12:
        ' FileListBox1.Text still holds the item selected when the copy failed, so it names that
        ' file in the message.
        Rub = " Error in copy File " + Chr(13) + frompath & Trim(FileListBox1.Text) + "  to  " & NetPath & Trim(FileListBox1.Text) + Chr(13) + Err.Description
        If MsgBox(Rub, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            GoTo THEEND
        End If
        Resume Next
    End Sub

    Private Sub BrowseBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseBut.Click
        Dim Rub As String

        ' Saves the current directory so ChDir can restore it after the dialog, which may change
        ' it.
        Rub = CurDir() & "\"
        OpenFileDialog1.InitialDirectory = Mid(CurDir(), 1, 2) & "\"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "DAT Files (*.dat)|*.dat|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' This keeps the folder of the chosen file, including the trailing separator.
            frompath = Trim(OpenFileDialog1.FileName.Substring(0, OpenFileDialog1.FileName.LastIndexOfAny("\/") + 1))
            FPathbox.Text = frompath
        End If
        ChDir(Rub)
        ' Runs even when the dialog is cancelled, reapplying frompath's current value.
        FileListBox1.Path = frompath
    End Sub

    Private Sub exitbut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub

    Private Sub oldverBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oldverBut.Click
        ' Fixed staging folder that the old-version program is copied into and run from.
        Dim newpath As String = "C:\BW12Data\"

        Dim oldVerInProcess As System.Diagnostics.Process
        oldverBut.Enabled = False
        ' Errors are ignored from here through the copies, so a missing folder or file does not
        ' stop the setup.
        On Error Resume Next
        Directory.CreateDirectory(newpath)
        ' Empties the staging folder and its docman and pictures subfolders, so files from an
        ' earlier run do not mix with new output.
        Kill(newpath & "*.*")
        Kill(newpath & "docman\*.*")
        Kill(newpath & "pictures\*.*")
        FileCopy(CurDir() & "\garronex.dat", newpath & "GARRONEX.DAT")
        FileCopy(CurDir() & "\OldVerIn.exe", newpath & "OldVerIn.exe")
        frompath = newpath
        FileListBox1.Path = frompath
        FPathbox.Text = frompath
        Rub = newpath & "OldVerIn.exe"

        On Error GoTo noprogram
        oldVerInProcess = New System.Diagnostics.Process()
        oldVerInProcess.StartInfo.FileName = Rub
        oldVerInProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        ' Start returns without waiting for the program to finish. Dispose releases only this
        ' Process object, not the running program.
        oldVerInProcess.Start()
        oldVerInProcess.Dispose()
        Application.DoEvents()
        FileListBox1.Pattern = "GARRONEX.DAT;lhead.fil"
        Exit Sub
' Reached if the program cannot be started, and reports the path held in Rub.
noprogram:
        On Error Resume Next
        MsgBox("PROGRAM FILE COULD NOT LOAD " + Rub)
    End Sub

    Private Sub xpch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub helpBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles helpBut.Click
        'help file 
        RWmod.loadhelp("update.htm")
    End Sub

    Private Sub importForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.F1 Then
            ' F1 reuses the help button handler. SuppressKeyPress stops the key from being
            ' processed further.
            helpBut_Click(0, e)
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
