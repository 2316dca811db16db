' The values that the forms share, the records of the suite's setup files and the record lengths
' of the old and the new data files.
Module GlobalMod
    Public frompath As String
    Public NetPath As String
    Public Rub As String
    Public bizName As String
    Public computer As String
    Public taxyear As String
    Public dateyear As String
    Public firstmonth As Integer
    Public password As Integer
    Public winxP As Integer
    Public group0(5) As String

    ' Util.fil: this computer's number, the company in use, and each company's data folder and name.
    Public Structure UtilRecord
        <VBFixedString(3)> Public ComputerNum0 As String
        <VBFixedString(1)> Public CompanyNum0 As String
        <VBFixedString(100)> Public Bpath10 As String
        <VBFixedString(100)> Public Bpath20 As String
        <VBFixedString(100)> Public Bpath30 As String
        <VBFixedString(100)> Public Bpath40 As String
        <VBFixedString(100)> Public Bpath50 As String
        <VBFixedString(50)> Public Bname10 As String
        <VBFixedString(50)> Public Bname20 As String
        <VBFixedString(50)> Public Bname30 As String
        <VBFixedString(50)> Public Bname40 As String
        <VBFixedString(50)> Public Bname50 As String
        <VBFixedString(1)> Public windowsXP0 As String
    End Structure
    Public Utilfile0 As UtilRecord
    Public Const utln As Integer = 755

    ' pinSetup<computer>.fil in the company's folder.
    Public Structure PinRecord
        <VBFixedString(10)> Public pinMaster0 As String
    End Structure
    Public pinSetup0 As PinRecord
    Public Const pinsetupln As Integer = 10

    ' AllSetup.fil: the company's setup, of which the import reads the first month of the year.
    Public Structure SetupRecord
        <VBFixedString(2)> Public startmonth0 As String
    End Structure
    Public AllSetup0 As SetupRecord
    Public Const SUln As Integer = 2

    ' Each new record holds its old record or records whole.
    Public Const custln As Integer = 512
    Public Const Scustln As Integer = 512
    Public Const ledOldLn As Integer = 100
    Public Const ledln As Integer = 128
    Public Const OldCatln As Integer = 40
    Public Const lnGCode As Integer = 10
    Public Const catln As Integer = 64
    Public Const bkln As Integer = 1024
    Public Const credOldLn As Integer = 100
    Public Const credln As Integer = 128
    Public Const DocLN As Integer = 256
    Public Const IvTopLn As Integer = 2900
    Public Const Ivbot2Ln As Integer = 7168
    Public Const saleLn As Integer = 320

    ' taxyear is the year in which the financial year that holds today ends; dateyear is this year.
    Public Sub TaxYearSet()
        dateyear = Today.Year.ToString
        taxyear = dateyear
        If firstmonth > 1 And Today.Month >= firstmonth Then taxyear = (Today.Year + 1).ToString
    End Sub
End Module
