' Stand-in for OldVerIn.exe, the suite's reader of old versions' data, which is not rebuilt here:
' it says it was started, with its arguments, and ends.
Module OldVerIn
    Sub Main(ByVal args As String())
        System.Console.WriteLine("OldVerIn.exe started " & String.Join(" ", args))
    End Sub
End Module
