' Stand-in for Internet Explorer, a host program these machines lack. frmReg's link label
' runs it through Shell; it prints the address it was asked to open.
Module IExplore
    Sub Main(ByVal args() As String)
        Console.WriteLine("iexplore " & String.Join(" ", args))
    End Sub
End Module
