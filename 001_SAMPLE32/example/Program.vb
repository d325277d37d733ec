' Calls each declaration of the module CRYP2007 and prints what the licence library answers.
Module Program
    Sub Main()
        Console.WriteLine("GetRuns: " & CRYP2007.GetRuns())
        Console.WriteLine("GetDaysLeft: " & CRYP2007.GetDaysLeft())
        Dim cf As String = Space(20)
        Dim ci As String = Space(20)
        Console.WriteLine("Crypto: " & CRYP2007.Crypto(0, 0, 0, 0, 0, 0, cf, ci, 0))
        Console.WriteLine("cf: " & Trim(cf))
        Console.WriteLine("ci: " & Trim(ci))
        Console.WriteLine("UsersUpdate: " & CRYP2007.UsersUpdate())
        Console.WriteLine("SetTransferCode: " & CRYP2007.SetTransferCode(0))
    End Sub
End Module
