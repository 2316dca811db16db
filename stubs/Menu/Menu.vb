' Stand-in for Menu.exe, the suite's main program, which is not rebuilt here: it says it was
' started, with its arguments, and ends.
Module Menu
    Sub Main(ByVal args As String())
        System.Console.WriteLine("Menu.exe started " & String.Join(" ", args))
    End Sub
End Module
