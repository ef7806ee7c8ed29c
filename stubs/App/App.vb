' Stand-in for the application that the updater (sysactmod) updates and restarts: that program
' can't be had here. It prints the arguments it was started with and ends.
Module App
    Sub Main(ByVal args() As String)
        Console.WriteLine("App " & String.Join(" ", args))
    End Sub
End Module
